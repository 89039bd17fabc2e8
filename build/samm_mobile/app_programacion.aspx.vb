' Shows a month calendar of maintenance schedules on a mobile page and colours each day by the
' kinds of schedule it holds. The month's rows are loaded into the per-request table
' m_dtt_programaciones in one of three ways: by Page_Load on the first request, by the search
' button, or lazily by s_marcarDia when the calendar renders its first day cell. Page_Load is
' bound to LoadComplete, so it runs after the button's click event. Coordinators can narrow the
' list by group, position and name, and those filters travel in the query string when a day is
' picked. Other users are limited to their own schedules. Choosing a day redirects to
' programacionXdia.aspx.
Imports System.Data
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web.web

Partial Public Class mob_app_programacion
    Inherits FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Holds the rows of the visible month, with columns id, id_tipoProgramacion, ot and desde_fh,
    ''' ordered by desde_fh. It starts as Nothing on every request because the page object is
    ''' rebuilt, so each postback must refill it before the calendar renders.
    ''' </summary>
    Private m_dtt_programaciones As DataTable = Nothing


#Region "Eventos"

    ''' <summary>
    ''' Bound to LoadComplete rather than Load, so on a postback the button and calendar events have
    ''' already run. Only the first request initialises labels and loads data; postbacks rely on
    ''' btn_buscar_Click or the lazy load in s_marcarDia.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
        If Not IsPostBack Then
            Dim m_dtm_fechaBase As DateTime = Now

            If cld.VisibleDate.Year > 1900 Then
                m_dtm_fechaBase = cld.VisibleDate
            End If

            Call s_inicializarControles()
            Call s_cargarInfo()
        End If
    End Sub

    ''' <summary>
    ''' Coordinators get the filter lists bound on the first request and see every matching active technician. Other
    ''' users see only their own schedules. The window runs from day 1 to midnight after the last
    ''' day, e.g. 1 Feb to 1 Mar for February 2024, so the whole last day is included.
    ''' </summary>
    Private Sub s_cargarInfo()
        Dim m_dtm_fechaBase As DateTime = Now

        ' An unset Calendar.VisibleDate is DateTime.MinValue (year 1), so the year test falls back
        ' to today's month until the user has paged the calendar.
        If cld.VisibleDate.Year > 1900 Then
            m_dtm_fechaBase = cld.VisibleDate
        End If

        ' The role is checked on every call, so the same method serves both the filtered
        ' coordinator query and the own-schedule query.
        If Seguridad.f_bol_esCoordinador(f_int_usuarioActual) Then
            'Llena los dropdownlists.
            If Not IsPostBack Then
                Call Me.s_bindCargo()
                Call Me.s_bindGrupo(New seg_usuario(f_int_usuarioActual, -1).a_int_id_grupo)
            End If
            'Llena la tabla con las programaciones.
            Dim m_str_fecha2 As Date = New Date(m_dtm_fechaBase.Year, m_dtm_fechaBase.Month, Date.DaysInMonth(m_dtm_fechaBase.Year, m_dtm_fechaBase.Month))
            ' The dropdowns are bound just above on the first request and keep their selection on
            ' postbacks, so f_str_filtroTec reads the current filters.
            ' Rows without a work order (ot=0) are always kept. Rows with one are kept only when
            ' its state is not CER or CAN.
            m_dtt_programaciones = ort_programacion.f_dttort_programaciones(f_str_filtroTec() & " and ([id_documento.ot]=0 or doc_documento_ot_id_estadoTipodocumento in " & f_str_filtro() & ")" & _
                                                                            " and desde_fh>=" & Idae.f_str_fechaBD(New Date(m_dtm_fechaBase.Year, m_dtm_fechaBase.Month, 1)) & _
                                                                            " and desde_fh<=" & Idae.f_str_fechaBD(m_str_fecha2.AddDays(1)), "desde_fh", "id,id_tipoProgramacion,[id_documento.ot] as ot,desde_fh", f_str_empresaActual("ort_programacion"))
        Else
            'Llena la tabla con las programaciones.
            Dim m_str_fecha2 As Date = New Date(m_dtm_fechaBase.Year, m_dtm_fechaBase.Month, Date.DaysInMonth(m_dtm_fechaBase.Year, m_dtm_fechaBase.Month))
            ' Uses the same month window and state filter as the coordinator branch, but is
            ' limited to the current user's id and ignores the dropdowns.
            m_dtt_programaciones = ort_programacion.f_dttort_programaciones("id_usuario=" & f_int_usuarioActual() & " and ([id_documento.ot]=0 or doc_documento_ot_id_estadoTipodocumento in " & f_str_filtro() & ")" & _
                                                                            " and desde_fh>=" & Idae.f_str_fechaBD(New Date(m_dtm_fechaBase.Year, m_dtm_fechaBase.Month, 1)) & _
                                                                            " and desde_fh<=" & Idae.f_str_fechaBD(m_str_fecha2.AddDays(1)), "desde_fh", "id,id_tipoProgramacion,[id_documento.ot] as ot,desde_fh", f_str_empresaActual("ort_programacion"))
        End If
    End Sub

    Public Sub s_inicializarControles()
        'Inicializa las etiquetas
        Me.lnk_menu.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")

        'Asigna las etiquetas de este formulario con las traducciones.
        Me.lbl_grupo.Text = Resources.res_metadata.seg_grupo_grupo
        Me.lbl_cargo.Text = Resources.res_metadata.seg_cargo_cargo
        Me.lbl_nombre.Text = Resources.res_metadata.seg_usuario_nombre

        ' Hides the filter row for non-coordinators, whose query and day link never read those
        ' filters.
        Me.tr_coord.Visible = Seguridad.f_bol_esCoordinador(f_int_usuarioActual)
    End Sub

    ''' <summary>
    ''' Lists only technician positions (estecnico=1), sorted by name. The '-seleccione-' item with
    ''' value 0 is appended after DataBind, so it lands last, and it is then selected;
    ''' f_str_filtroTec and f_str_urlTec treat 0 as no position filter.
    ''' </summary>
    Private Sub s_bindCargo()
        'Carga los cargos de los tecnicos.
        Dim m_dtt_cargos As DataTable = seg_cargo.f_dttseg_cargos("estecnico=1", "cargo", "id,cargo", f_str_empresaActual("seg_cargo"))
        Me.drp_cargo.DataSource = m_dtt_cargos
        Me.drp_cargo.DataTextField = "cargo"
        Me.drp_cargo.DataValueField = "id"
        Me.drp_cargo.DataBind()
        drp_cargo.Items.Add(New ListItem("-seleccione-", "0"))

        drp_cargo.SelectedValue = "0"
    End Sub

    ''' <summary>
    ''' Lists every group and, on the first request, preselects the user's own group, so a
    ''' coordinator initially sees only technicians of that group. A group id of 0 or less, or a
    ''' postback, leaves '-seleccione-' (no filter) selected.
    ''' </summary>
    Private Sub s_bindGrupo(ByVal p_int_grupoUsuarioActual As Integer)
        Dim m_dtt_grupos As DataTable = seg_grupo.f_dttseg_grupos("", "", "id,grupo", f_str_empresaActual("seg_grupo"))
        Me.drp_grupo.DataSource = m_dtt_grupos
        Me.drp_grupo.DataTextField = "grupo"
        Me.drp_grupo.DataValueField = "id"
        Me.drp_grupo.DataBind()

        Me.drp_grupo.Items.Add(New ListItem("-seleccione-", "0"))

        If Not IsPostBack And p_int_grupoUsuarioActual > 0 Then
            drp_grupo.SelectedValue = CStr(p_int_grupoUsuarioActual)
        Else
            drp_grupo.SelectedValue = "0"
        End If
    End Sub
    ''' <summary>
    ''' Builds a subquery that restricts schedules to active users matching the chosen group,
    ''' position and name; empty or 0 selections add nothing. Example: group 3 with name O'Neil
    ''' gives id_usuario in (select id from seg_usuario where active=1  and id_grupo=3 and nombre
    ''' like '%O''Neil%'). Single quotes in the name are doubled so the literal stays closed.
    ''' </summary>
    Private Function f_str_filtroTec() As String
        Dim m_str_filtro As String = "id_usuario in (select id from seg_usuario where active=1 "

        'Estable las condiciones del filtro en la consulta.
        If drp_grupo.SelectedValue <> "" AndAlso CInt(drp_grupo.SelectedValue) > 0 Then
            m_str_filtro &= " and id_grupo=" & drp_grupo.SelectedValue
        End If
        If drp_cargo.SelectedValue <> "" AndAlso CInt(drp_cargo.SelectedValue) > 0 Then
            m_str_filtro &= " and id_cargo=" & drp_cargo.SelectedValue
        End If
        If txt_nombre.Text <> "" Then
            m_str_filtro &= " and nombre like '%" & txt_nombre.Text.Replace("'", "''") & "%'"
        End If

        Return m_str_filtro & ")"
    End Function
    ''' <summary>
    ''' Mirrors f_str_filtroTec as query-string pairs gr, ca and no. Each pair starts with &amp; so
    ''' it can follow fec=, and the name is URL-encoded. Example: group 3 with position 2 gives
    ''' &amp;gr=3&amp;ca=2.
    ''' </summary>
    Private Function f_str_urlTec() As String
        Dim m_str_filtro As String = ""

        'Estable las condiciones del filtro en la consulta.
        If drp_grupo.SelectedValue <> "" AndAlso CInt(drp_grupo.SelectedValue) > 0 Then
            m_str_filtro &= "&gr=" & drp_grupo.SelectedValue
        End If
        If drp_cargo.SelectedValue <> "" AndAlso CInt(drp_cargo.SelectedValue) > 0 Then
            m_str_filtro &= "&ca=" & drp_cargo.SelectedValue
        End If
        If txt_nombre.Text <> "" Then
            m_str_filtro &= "&no=" & Server.UrlEncode(txt_nombre.Text)
        End If

        Return m_str_filtro
    End Function
    ''' <summary>
    ''' Returns a subquery of active document states whose code is neither CER nor CAN. Callers keep
    ''' a row that has a work order only when the order's state is in this list.
    ''' </summary>
    Private Function f_str_filtro() As String
        Return "(select id from doc_estadoTipoDocumento where estadotipodocumento_codigo<>'CER' and estadotipodocumento_codigo<>'CAN' and active=1)"
    End Function

    Protected Sub cld_DayRender(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DayRenderEventArgs) Handles cld.DayRender
        Call s_marcarDia(e)
    End Sub

    Protected Sub cld_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cld.SelectionChanged
        'Recogo la fecha efectiva para la consulta.
        If Seguridad.f_bol_esCoordinador(f_int_usuarioActual) Then
            ' SelectedDate becomes text through string concatenation, which uses the current
            ' culture's date format. Coordinators also pass their current filters.
            Me.Response.Redirect("programacionXdia.aspx?fec=" & Me.cld.SelectedDate & f_str_urlTec())
        Else
            Me.Response.Redirect("programacionXdia.aspx?fec=" & Me.cld.SelectedDate)
        End If
    End Sub
    ''' <summary>
    ''' Runs once per rendered day cell. The first call on a request with no data triggers
    ''' s_cargarInfo, and later cells reuse the same table.
    ''' </summary>
    Private Sub s_marcarDia(ByVal e As System.Web.UI.WebControls.DayRenderEventArgs)
        If m_dtt_programaciones Is Nothing Then s_cargarInfo()

        'Aquí debo marcar las fechas que tienen programaciones.
        If Not m_dtt_programaciones Is Nothing Then
            With m_dtt_programaciones
                ' Takes the rows from midnight of this day up to, but not including, midnight of
                ' the next. The #MM/dd/yyyy# form is the invariant date literal that
                ' DataTable.Select expects. Shown days of other months find no rows and keep their
                ' default style.
                Dim m_row_datos() As DataRow = .Select("desde_fh>=#" & Format(e.Day.Date, "MM/dd/yyyy") & "# and desde_fh<#" & Format(e.Day.Date.AddDays(1), "MM/dd/yyyy") & "#")

                If m_row_datos.Length > 0 Then
                    ' Collects distinct work-order numbers for ot and planificacion rows and
                    ' distinct schedule ids for inspeccion rows, so duplicates on one day count
                    ' once.
                    Dim m_arl_ot As ArrayList = New ArrayList
                    Dim m_arl_pd As ArrayList = New ArrayList
                    Dim m_arl_in As ArrayList = New ArrayList
                    For Each lbl_row As DataRow In m_row_datos

                        If lbl_row.Item("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.ot AndAlso Not m_arl_ot.Contains(lbl_row.Item("ot")) Then
                            m_arl_ot.Add(lbl_row.Item("ot"))
                        End If
                        If lbl_row.Item("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.planificacion AndAlso Not m_arl_pd.Contains(lbl_row.Item("ot")) Then
                            m_arl_pd.Add(lbl_row.Item("ot"))
                        End If
                        If lbl_row.Item("id_tipoProgramacion") = samm_logica.enu_tipoProgramacion.inspeccion AndAlso Not m_arl_in.Contains(lbl_row.Item("id")) Then
                            m_arl_in.Add(lbl_row.Item("id"))
                        End If
                    Next

                    ' With no ot rows, a day gets naranjaClaro if it has planning, else morado if
                    ' it has an inspection, else no class. With ot rows, it gets verdeClaro when
                    ' nothing is planned, naranjaClaro when the two counts are equal, and
                    ' otherwise azulClaro. Only counts are compared: ot rows for orders 5 and 7
                    ' plus planning for 5 give 2 against 1, so azulClaro.
                    If m_arl_ot.Count = 0 Then
                        If m_arl_pd.Count <> 0 Then
                            e.Cell.CssClass = "cronoPeque_" & samm_web.web.enu_coloresCalendario.naranjaClaro.ToString

                        ElseIf m_arl_in.Count > 0 Then
                            e.Cell.CssClass = "cronoPeque_" & samm_web.web.enu_coloresCalendario.morado.ToString
                        End If
                    ElseIf m_arl_pd.Count = 0 Then
                        e.Cell.CssClass = "cronoPeque_" & samm_web.web.enu_coloresCalendario.verdeClaro.ToString
                    ElseIf m_arl_pd.Count = m_arl_ot.Count Then
                        e.Cell.CssClass = "cronoPeque_" & samm_web.web.enu_coloresCalendario.naranjaClaro.ToString
                    Else
                        e.Cell.CssClass = "cronoPeque_" & samm_web.web.enu_coloresCalendario.azulClaro.ToString
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Runs before the LoadComplete handler and fills m_dtt_programaciones with the current
    ''' filters, so the lazy load in s_marcarDia is skipped on this request. Unlike s_cargarInfo, it
    ''' uses the technician filter without checking the role.
    ''' </summary>
    Protected Sub btn_buscar_Click(sender As Object, e As EventArgs) Handles btn_buscar.Click
        Dim m_dtm_fechaBase As DateTime = Now

        If cld.VisibleDate.Year > 1900 Then
            m_dtm_fechaBase = cld.VisibleDate
        End If

        'Llena la tabla con las programaciones.
        Dim m_str_fecha2 As Date = New Date(m_dtm_fechaBase.Year, m_dtm_fechaBase.Month, Date.DaysInMonth(m_dtm_fechaBase.Year, m_dtm_fechaBase.Month))
        m_dtt_programaciones = ort_programacion.f_dttort_programaciones(f_str_filtroTec() & " and ([id_documento.ot]=0 or doc_documento_ot_id_estadoTipodocumento in " & f_str_filtro() & ")" & _
                                                                        " and desde_fh>=" & Idae.f_str_fechaBD(New Date(m_dtm_fechaBase.Year, m_dtm_fechaBase.Month, 1)) & _
                                                                        " and desde_fh<=" & Idae.f_str_fechaBD(m_str_fecha2.AddDays(1)), "desde_fh", "id,id_tipoProgramacion,[id_documento.ot] as ot,desde_fh", f_str_empresaActual("ort_programacion"))
    End Sub

#End Region


End Class
