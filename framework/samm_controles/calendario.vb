''' <summary>
''' Calendario de cuatro meses seguidos (cld_1 … cld_4) desde a_dat_fechaMostrada. Pinta cada día de
''' a_dtt_fechas (columnas fecha, estilo y, si la trae, diaFestivo) con el color de su estilo, marca los
''' festivos de gen_diaFestivo si a_bol_mostrarFestivos, pone como ayuda el texto de a_strV_ToolTipXDia
''' del día que está en a_datV_fechasToolTip y, al elegir un día (o su semana), avisa con seleccionarFecha.
''' </summary>
Public Class controles_general_calendario
    Inherits UserControl

    ''' <summary>
    ''' The four calendars are always read through a_cldV, whose order makes calendar i show the
    ''' month a_dat_fechaMostrada plus i months.
    ''' </summary>
    Protected WithEvents cld_1 As Calendar
    Protected WithEvents cld_2 As Calendar
    Protected WithEvents cld_3 As Calendar
    Protected WithEvents cld_4 As Calendar
    ''' <summary>
    ''' These links only shift a_dat_fechaMostrada by one month; OnPreRender then sets VisibleDate
    ''' on every calendar, so the shift shows in the same response.
    ''' </summary>
    Protected WithEvents lnk_anterior As LinkButton
    Protected WithEvents lnk_siguiente As LinkButton

    ''' <summary>Colores de los estilos 0 a 10 (blanco, gris, naranja, amarillo verdoso, amarillo, verde, rojo, naranja claro, morado, verde claro, azul claro).</summary>
    Public Shared ReadOnly m_strV_colores As String() = {"#ffffff", "#c8c8c8", "#ff9933", "#ccff66", "#ffff66", "#66cc66", "#ff6666", "#ffcc99", "#cc99ff", "#ccffcc", "#99ccff"}

    ''' <summary>
    ''' Raised after a click on a day or week has stored its first date in a_dat_fechaSeleccionada.
    ''' </summary>
    Public Event seleccionarFecha(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Holidays of the four shown months. They are loaded in OnPreRender only when
    ''' a_bol_mostrarFestivos is set, and they are not kept in ViewState, so each request that
    ''' renders them queries again.
    ''' </summary>
    Private m_dtt_festivos As DataTable

    ''' <summary>
    ''' ViewState gives Nothing for a key never set, so each property returns its default until it
    ''' is assigned.
    ''' </summary>
    Private Function f_obj_estado(ByVal p_str_clave As String, ByVal p_obj_defecto As Object) As Object
        Return If(ViewState(p_str_clave), p_obj_defecto)
    End Function

    Public Property a_dat_fechaSeleccionada As Date
        Get
            Return CDate(f_obj_estado("fechaSeleccionada", Date.Today))
        End Get
        Set(ByVal value As Date)
            ViewState("fechaSeleccionada") = value
        End Set
    End Property

    ''' <summary>Primer día del primer mes que se muestra.</summary>
    Public Property a_dat_fechaMostrada As Date
        Get
            ' Read and write both move the date to day 1 (the 17th of a month becomes the 1st), so
            ' AddMonths in the navigation and in the month loops always starts a month.
            Dim l_dat As Date = CDate(f_obj_estado("fechaMostrada", Date.Today))
            Return New Date(l_dat.Year, l_dat.Month, 1)
        End Get
        Set(ByVal value As Date)
            ViewState("fechaMostrada") = New Date(value.Year, value.Month, 1)
        End Set
    End Property

    Public Property a_bln_seleccionarSemana As Boolean
        Get
            Return CBool(f_obj_estado("seleccionarSemana", False))
        End Get
        Set(ByVal value As Boolean)
            ViewState("seleccionarSemana") = value
        End Set
    End Property

    Public Property a_dtt_fechas As DataTable
        Get
            Return CType(f_obj_estado("fechas", Nothing), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ' A table with no name is stored as "fechas"; a named table keeps its own name.
            If value IsNot Nothing AndAlso value.TableName = "" Then value.TableName = "fechas"
            ViewState("fechas") = value
        End Set
    End Property

    Public Property a_bol_mostrarFestivos As Boolean
        Get
            Return CBool(f_obj_estado("mostrarFestivos", False))
        End Get
        Set(ByVal value As Boolean)
            ViewState("mostrarFestivos") = value
        End Set
    End Property

    Public Property a_bol_mostrarToolTip As Boolean
        Get
            Return CBool(f_obj_estado("mostrarToolTip", False))
        End Get
        Set(ByVal value As Boolean)
            ViewState("mostrarToolTip") = value
        End Set
    End Property

    ''' <summary>Días con ayuda; el texto de cada uno está en la misma posición de a_strV_ToolTipXDia.</summary>
    Public Property a_datV_fechasToolTip As IList
        Get
            ' When the key is unset, each read returns a new empty ArrayList that is not stored,
            ' so items added to it are lost; assign a list instead.
            Return CType(f_obj_estado("fechasToolTip", New ArrayList), IList)
        End Get
        Set(ByVal value As IList)
            ' The values are copied into a new ArrayList, so later changes to the caller's list do
            ' not reach the control.
            ViewState("fechasToolTip") = New ArrayList(value)
        End Set
    End Property

    Public Property a_strV_ToolTipXDia As IList
        Get
            Return CType(f_obj_estado("toolTipXDia", New ArrayList), IList)
        End Get
        Set(ByVal value As IList)
            ViewState("toolTipXDia") = New ArrayList(value)
        End Set
    End Property

    Private ReadOnly Property a_cldV As Calendar()
        Get
            Return {cld_1, cld_2, cld_3, cld_4}
        End Get
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' The months are set before the base OnLoad raises Load, so Load handlers see the
        ' calendars on the stored months; clicks handled later are applied again in OnPreRender.
        For l_int_i As Integer = 0 To 3
            a_cldV(l_int_i).VisibleDate = a_dat_fechaMostrada.AddMonths(l_int_i)
        Next
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        MyBase.OnPreRender(e)
        If a_bol_mostrarFestivos AndAlso m_dtt_festivos Is Nothing Then
            Try
                ' The upper bound is exclusive and four months ahead, so the query covers exactly
                ' the shown calendars: a first month of March covers March to June and stops
                ' before the 1st of July.
                m_dtt_festivos = capadatos.Idae.f_dtt_consultar("select fecha, diaFestivo from view_gen_diaFestivo where active = 1 and fecha >= @p0 and fecha < @p1", a_dat_fechaMostrada, a_dat_fechaMostrada.AddMonths(4))
            Catch ex As Exception
                ' An empty table has no "fecha" column, so s_dia marks no holidays, and because it
                ' is not Nothing the query is not retried in this request.
                m_dtt_festivos = New DataTable
            End Try
        End If
        For l_int_i As Integer = 0 To 3
            With a_cldV(l_int_i)
                .VisibleDate = a_dat_fechaMostrada.AddMonths(l_int_i)
                .ShowNextPrevMonth = False
                .SelectionMode = If(a_bln_seleccionarSemana, CalendarSelectionMode.DayWeek, CalendarSelectionMode.Day)
                .SelectedDates.Clear()
                If a_bln_seleccionarSemana Then
                    ' DayOfWeek counts from Sunday as 0, so a Wednesday (3) goes back three days
                    ' and the week runs from Sunday to Saturday. The same range is applied to all
                    ' four calendars, so a week that crosses into the next month shows in both.
                    Dim l_dat As Date = a_dat_fechaSeleccionada.AddDays(-CInt(a_dat_fechaSeleccionada.DayOfWeek))
                    .SelectedDates.SelectRange(l_dat, l_dat.AddDays(6))
                Else
                    .SelectedDate = a_dat_fechaSeleccionada
                End If
            End With
        Next
    End Sub

    Private Sub s_dia(ByVal sender As Object, ByVal e As DayRenderEventArgs) Handles cld_1.DayRender, cld_2.DayRender, cld_3.DayRender, cld_4.DayRender
        ' Days of neighbouring months are blanked, so each date appears in only one calendar.
        If e.Day.IsOtherMonth Then
            e.Cell.Text = ""
            Return
        End If
        Dim l_dat As Date = e.Day.Date
        If a_dtt_fechas IsNot Nothing AndAlso a_dtt_fechas.Columns.Contains("fecha") Then
            For Each l_row As DataRow In a_dtt_fechas.Rows
                If IsDBNull(l_row("fecha")) OrElse CDate(l_row("fecha")).Date <> l_dat Then Continue For
                Dim l_int As Integer
                ' Only an integer from 0 to 10 picks a colour. For example, estilo 6 gives
                ' "#ff6666" and the class cld_estilo6. If several rows share a day, the last one
                ' wins.
                If a_dtt_fechas.Columns.Contains("estilo") AndAlso Integer.TryParse(Convert.ToString(l_row("estilo")), l_int) AndAlso l_int >= 0 AndAlso l_int < m_strV_colores.Length Then
                    e.Cell.BackColor = Drawing.ColorTranslator.FromHtml(m_strV_colores(l_int))
                    e.Cell.CssClass = "cld_estilo" & l_int
                End If
                If a_dtt_fechas.Columns.Contains("diaFestivo") AndAlso Convert.ToString(l_row("diaFestivo")) <> "" Then e.Cell.ToolTip = Convert.ToString(l_row("diaFestivo"))
            Next
        End If
        ' Holidays run after a_dtt_fechas, so their text replaces its diaFestivo tooltip. The
        ' class is appended, so the style colour stays and the red text is added on top.
        If m_dtt_festivos IsNot Nothing AndAlso m_dtt_festivos.Columns.Contains("fecha") Then
            For Each l_row As DataRow In m_dtt_festivos.Rows
                If Not IsDBNull(l_row("fecha")) AndAlso CDate(l_row("fecha")).Date = l_dat Then
                    e.Cell.CssClass &= " cld_festivo"
                    e.Cell.ForeColor = Drawing.Color.Red
                    e.Cell.ToolTip = Convert.ToString(l_row("diaFestivo"))
                End If
            Next
        End If
        ' This step runs last, so its text overrides both holiday texts; a date with no text at
        ' the same position gets none.
        If a_bol_mostrarToolTip Then
            Dim l_lst As IList = a_datV_fechasToolTip
            For l_int_i As Integer = 0 To l_lst.Count - 1
                If CDate(l_lst(l_int_i)).Date = l_dat AndAlso l_int_i < a_strV_ToolTipXDia.Count Then e.Cell.ToolTip = Convert.ToString(a_strV_ToolTipXDia(l_int_i))
            Next
        End If
    End Sub

    Private Sub s_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles cld_1.SelectionChanged, cld_2.SelectionChanged, cld_3.SelectionChanged, cld_4.SelectionChanged
        Dim l_cld As Calendar = CType(sender, Calendar)
        ' In week mode SelectedDates(0) is the first day of the clicked week, and OnPreRender
        ' rebuilds that same week from it.
        a_dat_fechaSeleccionada = If(l_cld.SelectedDates.Count > 0, l_cld.SelectedDates(0), l_cld.SelectedDate)
        RaiseEvent seleccionarFecha(Me, e)
    End Sub

    Private Sub lnk_anterior_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnk_anterior.Click
        a_dat_fechaMostrada = a_dat_fechaMostrada.AddMonths(-1)
    End Sub

    Private Sub lnk_siguiente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnk_siguiente.Click
        a_dat_fechaMostrada = a_dat_fechaMostrada.AddMonths(1)
    End Sub
End Class
