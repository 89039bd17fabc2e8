' A popup control that creates a group of technician programmings or edits an existing one, and
' shows any time conflicts. s_establecerParametro fills the form from its parameter. A numeric
' value loads an existing programming. Any other value uses company configuration, an optional
' "ot" query string and, when present, a slot encoded with underscores. On accept, the existing
' group is deactivated and Programacion.f_dtt_generarGrupoProgramacion builds the new one.
' Returned conflicts are bound to grd_cruces, and a non-empty lblMensaje causes the old group to
' be reactivated. Role permissions decide whether the accept and remove buttons are enabled.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Web
Imports samm_web.web
Imports capadatos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports samm_logica

Partial Class controles_ort_pop_generaDisponibilidad
    Inherits Componente

#Region "PROPIEDADES"
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. It stays Nothing until s_establecerParametro
    ''' sets it to "inicio", and Page_Load reads it so the form is filled only once and user edits
    ''' are not overwritten on later postbacks.
    ''' </summary>
    Property m_str_iniciado() As String
        Get
            Return ViewState("m_str_iniciado")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_iniciado") = value
        End Set
    End Property

#End Region


    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' Set first so that a later Page_Load in the same view state does not run this setup
        ' again.
        m_str_iniciado = "inicio"

        Dim dblHoraAct As Double = 0

        a_obj_pop.a_str_parametro = p_str
        If IsNumeric(p_str) Then
            Dim objProgramacion As New capadatos.samm_datos.ort_programacion(CInt(p_str), f_int_usuarioActual)

            ' A child row points to its head through a_int_id_programacion, so the group is always
            ' handled through the head. For example, parameter 57 whose row has id_programacion 50
            ' gives a_int_idRegistro 50, and the head is reloaded below.
            If objProgramacion.a_int_id_programacion > 0 Then
                a_int_idRegistro = objProgramacion.a_int_id_programacion
            Else
                a_int_idRegistro = CInt(p_str)
            End If
            If a_int_idRegistro <> CInt(p_str) Then
                objProgramacion = New capadatos.samm_datos.ort_programacion(a_int_idRegistro, f_int_usuarioActual)
            End If


            fecFechaIni.FechaSeleccionada = objProgramacion.a_dat_desde_fh
            fecHoraIni.FechaSeleccionada = objProgramacion.a_dat_desde_fh

            ' The end date is the latest start date found in the whole group, not a stored field.
            fecFechaFin.FechaSeleccionada = f_dat_encontrarFechaFin(objProgramacion)
            ' The end hour is the start plus the duration in hours, so 08:00 with a duration of
            ' 2.5 gives 10:30.
            fecHoraFin.FechaSeleccionada = objProgramacion.a_dat_desde_fh.AddHours(objProgramacion.a_dbl_duracion)

            busTecnicos.a_str_filtros = " habilitado=1 and id_cargo in (select id from seg_cargo where estecnico=1)"
            ' Preselects every distinct technician that has a row in the group, as a
            ' comma-separated list.
            busTecnicos.ValorSeleccionado = f_str_tecnicosEnGrupo(objProgramacion)

            txt_motivo.Text = objProgramacion.a_str_programacion

            btiQuitar.Visible = True

            ''se deshabilita la opcion de OT si se esta editando una programacion
            rblTipo.Items(2).Enabled = False
            ' Item 2 is the work order option, which cannot be changed while editing. It stays
            ' selected for a programming of a work order (type 3).
            rblTipo.Items(2).Selected = (objProgramacion.a_int_id_tipoProgramacion = 3)

            'se marcan los tipos de la programacion: a la disposición o la OT
            rblTipo.Items(0).Selected = (objProgramacion.a_int_id_tipoProgramacion = 1)
            rblTipo.Items(1).Selected = (objProgramacion.a_int_id_tipoProgramacion = 2)

            ' Loads the activity list of the programming's work order, which may also show or hide
            ' the activity selector.
            s_cargarActividades(objProgramacion.a_int_id_documento_ot)

            ' Accepting while editing requires the "editar" permission. Creating requires "crear".
            ' A programming of another type (none selected) cannot be regenerated here.
            imbAceptar.Enabled = f_programacionEditable("editar") AndAlso rblTipo.SelectedValue <> ""

        Else
            btiQuitar.Visible = False

            txt_comentario.Text = ""
            txt_motivo.Text = ""

            'Se consultan las configuraciones de horario laboral y de duración sugerida
            Dim dttConfiguraciones As DataTable = capadatos.samm_datos.gen_config.f_dttgen_configes("config='" & enu_config.horaInicioLaboral.ToString & "' or config='" & enu_config.horaFinalLaboral.ToString & "' or config='" & enu_config.duracionSugeridaProgramacion.ToString & "' ", "", "config,valor", f_str_empresaActual("gen_config"))
            Dim dhr_horafinLaboral As Date
            Dim dhr_horaInicio As Date
            If dttConfiguraciones.Rows.Count > 0 Then
                If dttConfiguraciones.Select("config='" & enu_config.horaInicioLaboral.ToString & "'").Length > 0 Then
                    dhr_horaInicio = CDate(dttConfiguraciones.Select("config='" & enu_config.horaInicioLaboral.ToString & "'")(0).Item("valor"))
                End If
                If dttConfiguraciones.Select("config='" & enu_config.horaFinalLaboral.ToString & "'").Length > 0 Then
                    dhr_horafinLaboral = CDate(dttConfiguraciones.Select("config='" & enu_config.horaFinalLaboral.ToString & "'")(0).Item("valor"))
                End If

                ' When a suggested duration is configured, it replaces the configured end of the
                ' working day. For example, a start of 07:00 with a duration of 3 gives an end of
                ' 10:00. dblHoraAct is also reused below for the end hour of a slot.
                If dttConfiguraciones.Select("config='" & enu_config.duracionSugeridaProgramacion.ToString & "'").Length > 0 Then
                    dblHoraAct = CDbl(dttConfiguraciones.Select("config='" & enu_config.duracionSugeridaProgramacion.ToString & "'")(0).Item("valor"))
                    dhr_horafinLaboral = dhr_horaInicio.AddHours(dblHoraAct)
                End If

                fecHoraIni.FechaSeleccionada = dhr_horaInicio
                fecHoraFin.FechaSeleccionada = dhr_horafinLaboral
            Else
                ' With none of the three keys configured, the hours default to now and two hours
                ' later.
                fecHoraIni.FechaSeleccionada = Now
                fecHoraFin.FechaSeleccionada = Now.AddHours(2)
            End If

            busTecnicos.a_str_filtros = "habilitado=1 and id_cargo in (select id from seg_cargo where estecnico=1)"

            ' An "ot" query string means the programming is for that work order. Option 2 is
            ' enabled, selected and labelled with the order's prefix and number.
            If Request.QueryString("ot") <> "" Then
                rblTipo.Items(2).Enabled = True
                rblTipo.Items(2).Selected = True

                Dim objOt As New capadatos.samm_datos.doc_documento_ot(CInt(Request.QueryString("ot")), f_int_usuarioActual)

                rblTipo.Items(2).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "programarOT") & objOt.a_str_prefijo & " - " & objOt.a_int_documento_numero
                txt_comentario.Text = objOt.a_str_motivoServicio
                ' The client click script toggles the motive row, which starts hidden because a
                ' work order supplies its own comment.
                rblTipo.Attributes("onclick") = "javascript:mostrarMotivoRBL('" & rblTipo.ClientID & "','" & tr_motivo.ClientID & "');"
                tr_motivo.Style("display") = "none"

                s_cargarActividades(objOt.a_int_id)

                ' A suggested date before the limit gives a range from suggested to limit.
                ' Otherwise a suggested date of 1/1/1900 is treated as no date (today to
                ' tomorrow), and any other suggested date is used for both ends.
                If objOt.a_dat_fechaSugerida_fh < objOt.a_dat_fechaLimite_fh Then
                    fecFechaIni.FechaSeleccionada = objOt.a_dat_fechaSugerida_fh
                    fecFechaFin.FechaSeleccionada = objOt.a_dat_fechaLimite_fh
                Else
                    If objOt.a_dat_fechaSugerida_fh.Date = #1/1/1900# Then
                        fecFechaIni.FechaSeleccionada = Now
                        fecFechaFin.FechaSeleccionada = Now.AddDays(1)
                    Else
                        fecFechaIni.FechaSeleccionada = objOt.a_dat_fechaSugerida_fh
                        fecFechaFin.FechaSeleccionada = objOt.a_dat_fechaSugerida_fh
                    End If
                End If

            Else
                fecFechaIni.FechaSeleccionada = Now
                fecFechaFin.FechaSeleccionada = Now.AddDays(1)

                ' Without a work order, option 2 is disabled, unlabelled and unselected, and the
                ' activity selector is hidden.
                rblTipo.Items(2).Enabled = False
                rblTipo.Items(2).Text = ""
                rblTipo.Items(2).Selected = False
                ort_activida.Visible = False
            End If


            ' A parameter with "_" and "/" carries a slot, in one of two layouts. If field 3 holds
            ' the date, the hour and minute are fields 1 and 2, the technician is field 4, and
            ' field 0 is added to the date as days. Otherwise the date is field 2, the hour and
            ' minute are fields 0 and 1, and the technician is field 3.
            If p_str.Contains("_") And p_str.Contains("/") Then

                If (p_str.Split("_")(3).Contains("/")) Then
                    fecFechaIni.FechaSeleccionada = CDate(p_str.Split("_")(3))
                    ' For example, with field 0 equal to 2, the start date becomes two days after
                    ' the date in field 3.
                    fecFechaIni.FechaSeleccionada = fecFechaIni.FechaSeleccionada.AddDays(p_str.Split("_")(0))
                Else
                    fecFechaIni.FechaSeleccionada = CDate(p_str.Split("_")(2))
                End If

                ' A slot covers a single day, so the end date is the same as the start date.
                fecFechaFin.FechaSeleccionada = fecFechaIni.FechaSeleccionada
                ' When fields 1 and 2 are both "0", the start hour is set to DateTime.MinValue and
                ' the end hour keeps the value set earlier.
                If p_str.Split("_")(1) = "0" And p_str.Split("_")(2) = "0" Then
                    fecHoraIni.FechaSeleccionada = System.DateTime.MinValue
                Else
                    If (p_str.Split("_")(3).Contains("/")) Then

                        fecHoraIni.FechaSeleccionada = CDate(p_str.Split("_")(1) & ":" & p_str.Split("_")(2))
                        ' The end hour is the start plus the configured suggested duration.
                        ' Without that setting dblHoraAct is 0, so the end hour equals the start
                        ' hour.
                        fecHoraFin.FechaSeleccionada = fecHoraIni.FechaSeleccionada.AddHours(dblHoraAct)
                    Else
                        fecHoraIni.FechaSeleccionada = CDate(p_str.Split("_")(0) & ":" & p_str.Split("_")(1))
                        fecHoraFin.FechaSeleccionada = fecHoraIni.FechaSeleccionada.AddHours(dblHoraAct)
                    End If
                End If


                If (p_str.Split("_")(3).Contains("/")) Then
                    busTecnicos.ValorSeleccionado = p_str.Split("_")(4)
                Else
                    busTecnicos.ValorSeleccionado = p_str.Split("_")(3)
                End If

            End If

            ' Creating a group requires the "crear" permission.
            imbAceptar.Enabled = f_programacionEditable("crear")
        End If

        ' Rebinding the days checks all of them again, so every weekday is selected after each
        ' setup.
        s_enlazarDias()
        busTecnicos.s_enlazar()

        ' The keypress filter on the period box receives the current culture's decimal separator,
        ' so the client check matches server-side parsing.
        txtPeriodo.Attributes("onkeypress") = "javascript: return pulsaNumero(event,this.id,false,true,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "')"

        ' The validator text includes its own minimum and maximum, so the message shows whatever
        ' range the validator is set to.
        RangeValidator1.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "duracionNoValida") & " (" & RangeValidator1.MinimumValue & "-" & RangeValidator1.MaximumValue & ")"

        ' Removing a group requires the "eliminar" permission, in both the edit and create paths.
        btiQuitar.Enabled = f_programacionEditable("eliminar")
    End Sub

#Region "PROGRAMACION"
    ' The rows of the group that s_quitarProgramacionesAsociadas deactivated in this request.
    Private m_dtt_grupoQuitado As DataTable

    Public Sub s_quitarProgramacionesAsociadas(Optional ByVal p_bol_activo As Boolean = False)
        ' The group is the head row plus every row whose id_programacion points to it. The active
        ' rows are deactivated, not deleted, and one object is reused for each row. With
        ' p_bol_activo only the rows deactivated before in this request are reactivated.
        Dim dttData As DataTable = If(p_bol_activo, m_dtt_grupoQuitado, capadatos.samm_datos.ort_programacion.f_dttort_programaciones("active=1 and (id=" & a_int_idRegistro & " or id_programacion=" & a_int_idRegistro & ")", "", "id", f_str_empresaActual("ort_programacion")))
        ' The rows are kept so that a later call with p_bol_activo = True in this request
        ' reactivates exactly these rows. On that call the same table is assigned back.
        m_dtt_grupoQuitado = dttData
        Dim objProg As New capadatos.samm_datos.ort_programacion(f_int_usuarioActual)

        For Each drw As DataRow In dttData.Rows
            ' One object is reused for every row. Only its id and active flag are changed before
            ' each f_strActivar call.
            objProg.a_int_id = CInt(drw("id"))
            objProg.a_bol_active = p_bol_activo
            objProg.f_strActivar(Nothing)
        Next
    End Sub


    ''' <summary>
    ''' Checks the date range, derives the daily duration from the two hours, and generates the
    ''' group. A non-empty lblMensaje afterwards tells the caller that nothing should be treated as
    ''' saved.
    ''' </summary>
    Public Sub s_crearNuevoGrupoProgramaciones()

        lblMensaje.Text = ""
        Dim dblHoraAct As Double = 0

        If fecFechaIni.FechaSeleccionada <= fecFechaFin.FechaSeleccionada Then
            ' An end hour earlier than the start is taken to cross midnight. For example, 22:00 to
            ' 02:00 moves the end one day forward, giving 4 hours instead of -20.
            If fecHoraFin.FechaSeleccionada < fecHoraIni.FechaSeleccionada Then
                dblHoraAct = (fecHoraFin.FechaSeleccionada.AddDays(1) - fecHoraIni.FechaSeleccionada).TotalHours
            Else
                dblHoraAct = (fecHoraFin.FechaSeleccionada - fecHoraIni.FechaSeleccionada).TotalHours
            End If

            ' Selected activities are passed only when the activity list is shown and the type is
            ' 3. Otherwise an empty string is sent. An edited group keeps its own work order.
            grd_cruces.DataSource = Programacion.f_dtt_generarGrupoProgramacion(fecFechaIni.FechaSeleccionada, fecFechaFin.FechaSeleccionada, fecHoraIni.FechaSeleccionada, fecHoraFin.FechaSeleccionada, CInt(txtPeriodo.Text), busTecnicos.ValorSeleccionado, f_intV_diasSeleccionados, CType(rblTipo.SelectedValue, samm_logica.enu_tipoProgramacion), txt_comentario.Text, txt_motivo.Text, If(a_int_idRegistro > 0, New capadatos.samm_datos.ort_programacion(a_int_idRegistro, f_int_usuarioActual).a_int_id_documento_ot, CInt(Request.QueryString("ot"))), HttpContext.Current.Server.MapPath("../../archivos/temp/"), f_int_usuarioActual, f_str_licencia(True), f_str_empresaActual("ort_programacion"), CStr(IIf(ort_activida.Visible And CDbl(rblTipo.SelectedValue) = 3, ort_activida.valorSeleccionado, "")), dblHoraAct)
            grd_cruces.Columns(0).HeaderText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnico")
            grd_cruces.DataBind()

            ' Every returned row is a conflict. A message is set whenever any conflict exists, and
            ' imbAceptar_Click reads that message as failure.
            If CType(grd_cruces.DataSource, DataTable).Rows.Count > 0 Then
                lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tiemposCruzados")
            End If
        Else
            ' A start date after the end date generates nothing and only sets the message.
            lblMensaje.Text = Resources.res_mensajes.rangoInvalido
        End If

    End Sub

    ''' <summary>
    ''' Returns the checked days as DayOfWeek values, so each item's Value must be a day number. If
    ''' no day is checked, the array is empty.
    ''' </summary>
    Private Function f_intV_diasSeleccionados() As Array
        Dim lt_dow As New ArrayList
        For Each litDia As ListItem In cblDiasSemana.Items
            If litDia.Selected = True Then
                lt_dow.Add(CType(litDia.Value, DayOfWeek))
            End If
        Next
        Return lt_dow.ToArray()
    End Function


    ''' <summary>
    ''' Called both during setup and on the first non-postback load. Both calls check every day by
    ''' default.
    ''' </summary>
    Public Sub s_enlazarDias()
        With cblDiasSemana
            .DataSource = samm_logica.Miscelanea.f_dtt_diasSemana(0)
            .DataValueField = "dia"
            .DataTextField = "textoDia"
            .DataBind()
            For Each litMonth As ListItem In .Items
                litMonth.Selected = True
            Next
        End With
    End Sub

    ''' <summary>
    ''' Acts only on an existing group. It deactivates the head and all its children, then raises
    ''' OnAceptar with the head id after setting m_bln_cerrarAlAceptar.
    ''' </summary>
    Protected Sub btiQuitar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiQuitar.Click
        If a_int_idRegistro > 0 Then
            'Se deben quitar las programaciones y todas las que tienen que ver con el asociadas
            s_quitarProgramacionesAsociadas()

            m_bln_cerrarAlAceptar = True
            MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("disponobilidades", a_int_idRegistro))
        End If
    End Sub
    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        'Si la hora inicial es igual a la final entonces debe notificar
        If Me.fecHoraFin.Texto = Me.fecHoraIni.Texto Then
            lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "slider_horanovalida")
        Else
            ' A technician must be chosen before anything is deactivated or generated.
            If Not busTecnicos.ValorSeleccionado = "" Then

                ' The existing group is deactivated before the new one is generated, so that it
                ' does not conflict with itself. If generation saves nothing (conflicts or an
                ' invalid range), it is reactivated.
                If a_int_idRegistro > 0 Then
                    'Se deben quitar las programaciones y todas las que tienen que ver con el asociadas
                    s_quitarProgramacionesAsociadas()
                End If

                s_crearNuevoGrupoProgramaciones()

                ' An empty message means the range was valid and no conflicts were returned.
                If lblMensaje.Text = "" Then
                    m_bln_cerrarAlAceptar = True
                    MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("disponobilidades", a_int_idRegistro))
                ElseIf a_int_idRegistro > 0 Then
                    ' Restores exactly the rows deactivated above, using the table stored in
                    ' m_dtt_grupoQuitado.
                    s_quitarProgramacionesAsociadas(True)
                End If
            Else
                lblMensaje.Text = Resources.res_etiquetas_ort.seleccioneTecnico
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds an HTML description of one programming, with lines separated by &lt;br/&gt;:
    ''' technician name, time range, the head's text for a child row, the work done, and the
    ''' document number when there is one. Related records are loaded with user 0.
    ''' </summary>
    Private Function f_str_MensajeCruceProgramacion(ByVal p_int_idProg As Integer) As String
        Dim objDoc As capadatos.samm_datos.doc_documento
        Dim objProg As capadatos.samm_datos.ort_programacion
        Dim objReporte As capadatos.samm_datos.ort_reporteTecnico
        Dim objUsuario As capadatos.samm_datos.seg_usuario
        Dim strMensaje As String = ""
        Dim intID As Integer = p_int_idProg

        objProg = New capadatos.samm_datos.ort_programacion(intID, 0)
        objUsuario = New capadatos.samm_datos.seg_usuario(objProg.a_int_id_usuario, 0)
        objReporte = New capadatos.samm_datos.ort_reporteTecnico(objProg.a_int_id_reporteTecnico, 0)
        objDoc = New capadatos.samm_datos.doc_documento(objProg.a_int_id_documento_ot, 0)

        strMensaje += Resources.res_mensajes.cruzaHorarioTecnico & "<br/>"
        strMensaje += Resources.res_metadata.seg_usuario_nombre & ": " & objUsuario.a_str_nombre & "<br/>"
        strMensaje += Resources.res_metadata.ort_programacion_desde_fh & ": " & objProg.a_dat_desde_fh & " - " & objProg.a_dat_desde_fh.AddHours(objProg.a_dbl_duracion) & "<br/>"
        If objProg.a_int_id_programacion > 0 Then
            Dim objProgRep As New capadatos.samm_datos.ort_programacion(objProg.a_int_id_programacion, 0)
            strMensaje += f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "motivoDisponibilidad") & objProgRep.a_str_programacion & "<br/>"
        End If
        ' For type 6 the work text comes from the linked technical report. For every other type it
        ' is the programming's own text.
        If objProg.a_int_id_tipoProgramacion = 6 Then
            strMensaje += Resources.res_metadata.ort_reportetecnico_trabajos & ": " & objReporte.a_str_trabajos & "<br/>"
        Else
            strMensaje += Resources.res_metadata.ort_reportetecnico_trabajos & ": " & objProg.a_str_programacion & "<br/>"
        End If

        If objProg.a_int_id_documento_ot > 0 Then
            strMensaje += Resources.res_metadata.doc_documento_documento & ": " & objDoc.a_str_prefijo & " - " & objDoc.a_int_documento_numero & "<br/>"
        End If

        Return strMensaje

    End Function
    ''' <summary>
    ''' Sorts the head and its children by start date in descending order and takes the top row.
    ''' Now() is returned when no row matches.
    ''' </summary>
    Private Function f_dat_encontrarFechaFin(ByRef p_obj As capadatos.samm_datos.ort_programacion) As Date
        Dim dtt As DataTable
        dtt = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id=" & p_obj.a_int_id & " or id_programacion=" & p_obj.a_int_id, "desde_fh desc", "top 1 desde_fh", f_str_empresaActual("ort_programacion"))
        If dtt.Rows.Count > 0 Then
            Return CDate(dtt.Rows(0)("desde_fh"))
        Else
            Return Now()
        End If
    End Function
    ''' <summary>
    ''' Returns the distinct technician ids of the head and its children, joined with commas, for
    ''' example "4,9".
    ''' </summary>
    Private Function f_str_tecnicosEnGrupo(ByRef p_obj As capadatos.samm_datos.ort_programacion) As String
        Dim dtt As DataTable
        dtt = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id=" & p_obj.a_int_id & " or id_programacion=" & p_obj.a_int_id, "id_usuario", "distinct id_usuario", f_str_empresaActual("ort_programacion"))
        Return samm_logica.Miscelanea.f_str_campoToComas(dtt, "id_usuario", ",")
    End Function


#End Region

    ''' <summary>
    ''' The setup runs only while m_str_iniciado is still Nothing, using the parameter stored in the
    ''' popup object. The weekday list is bound again only on the first request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If m_str_iniciado Is Nothing Then
            Me.s_establecerParametro(a_obj_pop.a_str_parametro)
        End If

        If Not IsPostBack Then
            s_enlazarDias()
        End If
    End Sub

#Region "OT"
    Protected Sub ort_activida_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles ort_activida.Seleccionar
        Dim dblTiempoSugerido As Double
        'Se carga el tiempo de duracion de la actividades seleccionadas
        Dim strActividades As String = ort_activida.valorSeleccionado
        For Each p_str As String In strActividades.Split("|"c)
            dblTiempoSugerido += CDbl(p_str.Split("@"c)(1))
        Next

        If dblTiempoSugerido = 0 Then
            Dim dttDuracion As DataTable = samm_datos.gen_config.f_dttgen_configes("config='duracionSugeridaProgramacion'", "", "valor", f_str_empresaActual)
            If dttDuracion.Rows.Count > 0 Then
                dblTiempoSugerido = CDbl(dttDuracion.Rows(0)("valor"))
            End If
            dttDuracion = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Loads the work order document and its subtype with user -1. The subtype's
    ''' a_bol_programarPlaneadas decides whether the activity selector is shown, and when it is true
    ''' the control itself is also made visible. The selector is bound to the order either way.
    ''' </summary>
    Private Sub s_cargarActividades(ByVal p_int_ot As Integer)

        Dim obj_ot As New samm_datos.doc_documento(p_int_ot, -1)
        Dim obj_subtipo As New samm_datos.doc_subtipoDocumento(obj_ot.a_int_id_subtipoDocumento, -1)

        Dim bln_planeadas As Boolean = obj_subtipo.a_bol_programarPlaneadas
        If bln_planeadas = True Then
            Me.Visible = True
        End If
        ort_activida.Visible = bln_planeadas


        ort_activida.a_int_idOt = p_int_ot
        ort_activida.s_enlazar(p_int_ot)

    End Sub

    ''' <summary>
    ''' Loads the permissions of the current role, converted to an integer, and checks the given
    ''' command on "ort_programacion". The result enables or disables the buttons.
    ''' </summary>
    Private Function f_programacionEditable(ByVal p_str_comando As String) As Boolean
        Dim bln_retorno As Boolean

        Dim obj_seg As New Seguridad
        obj_seg.s_setPermisos(CInt(f_str_rolActual))
        bln_retorno = obj_seg.f_bln_tienePermiso("ort_programacion", p_str_comando)

        Return bln_retorno

    End Function


#End Region

End Class
