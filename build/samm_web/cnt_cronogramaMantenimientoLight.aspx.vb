' Shows and manages the schedule of fixed maintenance visits: a four-month calendar colored per
' day, plus either a week grid or a day grid of visits loaded through
' Contrato.f_dtt_visitasCronograma with a filter built from the lookup controls. The filter, the
' loaded visit table, the detail preference and a date flag live in ViewState, so each postback
' works on the visits loaded by the last request. On the first request Page_Load sets texts,
' permissions, tercero restrictions and query-string selections and then loads visits. On every
' request LoadComplete rebuilds the dynamic visit tables, calendar colors and tooltips. Day-grid
' buttons shift visits, schedule or assign technicians, or adjust the schedule, and each of these
' reloads the visits afterwards.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports samm_controles
Imports controles
Imports System.Data
Partial Class forms_cnt_cronogramaMantenimientoLight
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

#Region "Campos"
    ''' <summary>
    ''' Integer codes that s_crearFechasCalendario stores as the "estilo" of each date handed to
    ''' Calendario4meses1. The values 2, 4, 5 and 6 are the same numbers that f_str_estiloVisita
    ''' returns for a single visit.
    ''' </summary>
    Private Enum enu_coloresCalendario
        t_str_blanco = 0
        t_str_gris = 1
        t_str_naranja = 2
        t_str_amaVerde = 3
        t_str_amarillo = 4
        t_str_verde = 5
        t_str_rojo = 6
    End Enum
    ''' <summary>
    ''' WHERE fragment with no leading "and", built by s_ejecutarFiltro and extended by
    ''' s_cargarVisitas for an authenticated client. Every call to f_dtt_visitasCronograma on this
    ''' page receives it, including the calendar color and tooltip queries. Because it sits in
    ''' ViewState, it survives postbacks until the filter runs again.
    ''' </summary>
    Private Property m_str_filtro() As String
        Get
            Return ViewState("m_str_filtro")
        End Get
        Set(ByVal value As String)
            ViewState("m_str_filtro") = value
        End Set
    End Property
    ''' <summary>
    ''' Pipe-separated list of detail codes, read from the user's preference on every Page_Load.
    ''' f_tbl_visita uses it to choose which lines a visit box shows; an empty value shows every
    ''' line.
    ''' </summary>
    Private Property a_str_Detalles() As String
        Get
            Return ViewState("a_str_Detalles")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_Detalles") = value
        End Set
    End Property

    ''' <summary>
    ''' Visits loaded by the most recent s_cargarVisitas call. Keeping them in ViewState lets
    ''' s_mostrarVisitas, the shift check and the schedule adjustment use the same rows on later
    ''' postbacks without running the query again. In day mode, s_cargarDia adds three columns to
    ''' this table.
    ''' </summary>
    Private Property m_dtt_visitas() As DataTable
        Get
            Return ViewState("m_dtt_visitas")
        End Get
        Set(ByVal value As DataTable)
            ViewState("m_dtt_visitas") = value
        End Set
    End Property

    ''' <summary>
    ''' One-shot flag. imbGuardarFiltro sets it to 1, so the next s_cargarDia copies the filter
    ''' range into fecFechaIni and fecFechaFin and then resets it to 0. Before the first set,
    ''' ViewState holds nothing, which converts to 0.
    ''' </summary>
    Private Property t_int_fecha() As Integer
        Get
            Return ViewState("t_int_fecha")
        End Get
        Set(ByVal value As Integer)
            ViewState("t_int_fecha") = value
        End Set
    End Property

#End Region

#Region "Eventos Pagina Padre"
    ''' <summary>
    ''' The browser confirm attached in Page_Load runs before this postback; cancelling it stops the
    ''' postback, so the handler never runs.
    ''' </summary>
    Protected Sub imb_AceptarPro_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_AceptarPro.Click
        s_crearProgramaciones()
    End Sub
    ''' <summary>
    ''' Runs the adjustment and then always shows the success alert. s_ajustaCronograma reports no
    ''' result back to this handler.
    ''' </summary>
    Protected Sub bti_ajustarcronograma_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_ajustarcronograma.Click
        s_ajustaCronograma()
        ' The empty script key is passed as it stands. The message comes from the resource file
        ' and is placed inside a single-quoted JavaScript string.
        ScriptManager.RegisterStartupScript(Page, GetType(Page), "", "alert('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria") & "')", True)
    End Sub
    ''' <summary>
    ''' Copies the picked day into both filter dates, so that in day mode s_cargarVisitas takes its
    ''' range branch and loads exactly that day. Page_Load also calls this handler directly with
    ''' Nothing arguments. Finally the print button is pointed at the week of that day.
    ''' </summary>
    Protected Sub Calendario4meses1_seleccionarFecha(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calendario4meses1.seleccionarFecha
        ff_fechaFiltroDesde.FechaSeleccionada = Calendario4meses1.a_dat_fechaSeleccionada
        ff_fechaFiltroHasta.FechaSeleccionada = Calendario4meses1.a_dat_fechaSeleccionada
        s_cargarVisitas()
        s_establecerFiltroReporteSemana(Calendario4meses1.a_dat_fechaSeleccionada)
    End Sub
    Protected Sub lnkSeleccionarVisita_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSeleccionarVisita.Click
        ' hddIdVisita holds the ids of the clicked visit box, joined by "|". The client onclick
        ' built in f_tbl_visita or s_mostrarVisitas fills it before posting back through this
        ' link.
        s_mostarPOPUP("cnt/pop_detalleVisita.ascx", hddIdVisita.Value, f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "pop_detalleVisita"))
    End Sub
    ''' <summary>
    ''' The popup is assigned to the base class in Init, so it is in place before any Load or
    ''' control event can call s_mostarPOPUP.
    ''' </summary>
    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        MyBase.popup = popInterno
        ' The API URL and auth globals are registered on every request, including postbacks.
        s_cargarDataJS()
    End Sub
    ''' <summary>
    ''' LoadComplete runs after every control event, so the rebuilding here sees the m_dtt_visitas
    ''' and filter left by whichever handler ran. The week grid's visit tables are controls created
    ''' in code and are not kept across postbacks, so they must be added again on each request.
    ''' </summary>
    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
        s_mostrarVisitas()
        s_crearFechasCalendario()
        s_establecerToolTipEnCalendario()
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "contrato", "../../js/Contrato/contrato.js?" & Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "formulario", "../../js/Interfaz/formularios.js?" & Aplicacion.f_str_version())
            ' Only on the first request does a "v" query value open the detail popup for that
            ' visit.
            s_parametroURL()
        End If
        lbl_tercero_equipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_equipo")
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_ejecutarFiltro()
    End Sub
    Protected Sub bus_tercero_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero.seleccionar
        s_tercero(bus_tercero.ValorSeleccionado)
    End Sub
    ''' <summary>
    ''' Restricts the sucursal lookup to the chosen terceros, keeping only their numeric ids. An
    ''' empty selection removes the restriction. The lookup is rebound either way, so its list
    ''' changes at once.
    ''' </summary>
    Private Sub s_tercero(ByVal p_str_idTercero As String)
        'se toma el proveedor 
        If p_str_idTercero <> "" Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero in(" & f_str_idsValidos(p_str_idTercero) & ")"
        Else
            bus_sucursal.a_str_filtroTemporal = ""
        End If
        bus_sucursal.s_enlazar()
    End Sub

#End Region

#Region "Eventos Controles"

    ''' <summary>
    ''' The shift is applied first, then the visits are reloaded so the grid shows the moved dates.
    ''' </summary>
    Protected Sub bti_corrimiento_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_corrimiento.Click
        s_ejecutarCorrimiento()
        s_cargarVisitas()
    End Sub
#End Region

#Region "Eventos Grilla"
    ''' <summary>
    ''' f_dtt_crearDia names each week column "&lt;weekday&gt;$&lt;day&gt;$&lt;count&gt;". For
    ''' example, a column named "&lt;weekday&gt;$5$3" shows "&lt;weekday&gt; 5", a line break, then
    ''' the visits label and ": 3". The header cells hold LinkButtons because sorting is enabled;
    ''' the onclick "return false" and the default cursor make them inert.
    ''' </summary>
    Protected Sub grd_visitas_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_visitas.RowDataBound
        If e.Row.RowType = DataControlRowType.Header Then
            For i As Integer = 0 To e.Row.Cells.Count - 1
                Dim objCtrl As System.Web.UI.Control
                For Each objCtrl In e.Row.Cells(i).Controls
                    If TypeOf (objCtrl) Is LinkButton Then
                        Dim lnk As LinkButton = CType(objCtrl, LinkButton)
                        With lnk
                            ' Split("$") must give at least three parts. The column names built by
                            ' f_dtt_crearDia always contain two "$" separators.
                            .Text = lnk.Text.Split("$"c)(0) & " " & lnk.Text.Split("$"c)(1) & "<br/>" & _
                                Resources.res_etiquetas_cnt.visitas & ": " & lnk.Text.Split("$"c)(2)
                            lnk.Attributes("onclick") = "return false;"
                            lnk.Style("backgroundColor") = "#28679d"
                            lnk.Style("cursor") = "default"
                            lnk.CssClass = ""
                        End With
                    End If
                Next
            Next
        End If
    End Sub
    Protected Sub popInterno_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popInterno.aceptar
        ' Only the popup's "corrimiento" and "eliminar" commands change visits, so only they force
        ' a reload. Any non-null e is cast to CommandEventArgs.
        If Not (e Is Nothing) AndAlso (CType(e, CommandEventArgs).CommandName = "corrimiento" Or CType(e, CommandEventArgs).CommandName = "eliminar") Then
            s_cargarVisitas()
        End If
    End Sub
#End Region


    ''' <summary>
    ''' The detail preference is read on every request, so f_tbl_visita follows changes made without
    ''' leaving the page.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        a_str_Detalles = f_str_leerPreferencia(enu_preferencias.preferenciaCargaCronogramas.ToString)
        lbl_mensajeError.Visible = False
        If Not IsPostBack Then
            ' cargo is the tercero id tied to the logged-in user. When it is above zero and the
            ' role is client or provider, the lookups below are locked to that tercero.
            Dim cargo As Integer = Perfil.f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual())
            Dim bln_esCliente As Boolean = Perfil.f_bool_esCliente(CType(f_str_rolActual(), Integer), f_str_empresaActual())
            Dim bln_esProveedor As Boolean = Perfil.f_bool_esProveedor(CType(f_str_rolActual(), Integer), f_str_empresaActual())
            Dim seg As New Seguridad
            ' Permissions are loaded for the current role before the ajustarCronograma button is
            ' enabled or disabled below.
            seg.s_setPermisos(CType(f_str_rolActual(), Integer))
            lbl_mensajeError.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tipoProyeccion")
            lbl_fecha_filtroDesde.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
            lbl_fecha_filtroHasta.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")
            pnl_programar.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "crearProgramacion")
            pnl_programarUsuario.GroupingText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "crearTecnico")
            lbl_inicio.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
            lbl_final.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")
            lbl_hinicio.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horaInicial")
            lbl_hfin.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horaFinal")
            lbl_dia.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "diasSemana")
            lbl_comentario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_comentario")
            lbl_tecnicos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
            lbl_tecnicosUsuarios.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
            busTecnicos.s_enlazar()
            lbl_tecnicos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
            ' This filter applies from the next binding of busTecnicos. s_cargarVisitas and
            ' s_cargarDia rebind it, which limits it to enabled users whose cargo is marked as
            ' technician.
            busTecnicos.a_str_filtros = " habilitado= 1 and id_cargo in (select id from seg_cargo where estecnico=1)"

            ' The confirm returns false on cancel, which stops the image button from posting back.
            bti_ajustarcronograma.Attributes.Add("onclick", "javascript:if(!confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "deseaContinuar") & "')){return false;};")
            imb_AceptarPro.Attributes.Add("onclick", "javascript:if(!confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "deseaContinuar") & "')){return false;};")
            bti_ajustarcronograma.Enabled = seg.f_bln_tienePermiso("cnt_visitaFija", "ajustarCronograma")

            Dim bln_cargarCronograma As Boolean = False
            ' The page starts in day mode on today with the time stripped. Calling the handler
            ' loads today's visits before any query-string override.
            Calendario4meses1.a_bln_seleccionarSemana = False
            Calendario4meses1.a_dat_fechaSeleccionada = New Date(Now.Year, Now.Month, Now.Day)
            Calendario4meses1_seleccionarFecha(Nothing, Nothing)
            lbl_terceroComprador.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_comprador")
            lbl_terceroProveedor.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_proveedor")

            chk_parciales.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "permitirProgramacionParcial")
            chk_otsParaTodos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "otsParaTodos")
            ' A client or provider user linked to a tercero sees only that tercero: the tercero,
            ' contract and equipment lookups are fixed to it, and the schedule loads at once.
            If (bln_esCliente Or bln_esProveedor) AndAlso cargo > 0 Then
                bus_tercero.ValorSeleccionado = cargo
                s_tercero(bus_tercero.ValorSeleccionado)
                bus_contrato.a_str_filtros = "id_tercero=" & cargo
                bus_equipo.a_str_filtros = "id_tercero=" & cargo
                bln_cargarCronograma = True
            End If
            ' Tercero-linked client or provider users may only assign coordinators or technicians
            ' who are contacts of their own tercero. Users with no linked tercero get every
            ' enabled coordinator or technician.
            If cargo > 0 Then
                If bln_esCliente Or bln_esProveedor Then
                    busTecnicosUsuarios.a_str_filtros = "id in (select id_usuario from view_ter_contacto where id_tercero=" & cargo & ") and (seg_cargo_esCoordinador = 1 or seg_cargo_esTecnico = 1) and habilitado=1"
                End If
                busTecnicosUsuarios.s_enlazar()
            Else
                busTecnicosUsuarios.a_str_filtros = "(seg_cargo_esCoordinador=1 or seg_cargo_esTecnico=1) and habilitado=1"
                busTecnicosUsuarios.s_enlazar()
            End If

            ' "t" preselects the tercero, using the part before any "&". When "f" contains "=",
            ' the date is taken from the second "&" segment, after its "=". For example, f =
            ' "a&d=<date>" selects <date>.
            If Request.QueryString("t") <> "" Then
                bus_tercero.ValorSeleccionado = Request.QueryString("t").Split("&")(0)
                If (Request.QueryString("f") & "").Contains("=") Then Calendario4meses1.a_dat_fechaSeleccionada = CDate(Request.QueryString("f").Split("&")(1).Split("=")(1))
                bln_cargarCronograma = True
            End If

            If Request.QueryString("z") <> "" Then
                bus_zona.ValorSeleccionado = Request.QueryString("z")
                bln_cargarCronograma = True
            End If

            If Request.QueryString("te") <> "" Then
                bus_tercero.ValorSeleccionado = Request.QueryString("te")
                bln_cargarCronograma = True
            End If

            If Request.QueryString("tc") <> "" Then
                bus_tipocontrato.ValorSeleccionado = CInt(Request.QueryString("tc"))
                bln_cargarCronograma = True
            End If

            ' Any "f" value switches the calendar to week mode. An eight-digit value such as
            ' yyyyMMdd gets "/" inserted at index 4 and then at index 7, giving yyyy/MM/dd before
            ' CDate. A value that already contains "/" is parsed as it is.
            If Request.QueryString("f") <> "" Then
                Calendario4meses1.a_bln_seleccionarSemana = True

                If Request.QueryString("f").Split("/").Length = 1 Then
                    Calendario4meses1.a_dat_fechaSeleccionada = CDate(Request.QueryString("f").Insert(4, "/").Insert(7, "/"))
                    bln_cargarCronograma = True
                Else
                    Calendario4meses1.a_dat_fechaSeleccionada = CDate(Request.QueryString("f"))
                    bln_cargarCronograma = True
                End If
            End If

            ' If any query value or tercero restriction applied, the visits are loaded once for
            ' the selected date and then again by s_ejecutarFiltro with the lookup filters.
            If bln_cargarCronograma Then
                Calendario4meses1_seleccionarFecha(Nothing, Nothing)
                s_ejecutarFiltro()
            End If
            chb_corrimientoSiguientesVisitas.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "corrimientoSiguientesVisitas")
            ' The print button is set from the final selected date, which may come from a query
            ' value.
            s_establecerFiltroReporteSemana(Calendario4meses1.a_dat_fechaSeleccionada)
            lbl_mensajeProgramacion.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Loads m_dtt_visitas for the current mode and switches which grid and panels are visible. The
    ''' authenticated client id is always ANDed onto the stored filter.
    ''' </summary>
    Public Sub s_cargarVisitas()
        If f_int_clienteAutenticado() <> 0 Then
            If m_str_filtro = "" Then
                m_str_filtro = "ter.id =" & f_int_clienteAutenticado()
            Else
                m_str_filtro = m_str_filtro & " and ter.id=" & f_int_clienteAutenticado()
            End If
        End If

        ' Week mode queries seven days starting at the selected date. It hides the day grid and
        ' both programming panels, then builds the week table.
        If Calendario4meses1.a_bln_seleccionarSemana Then
            m_dtt_visitas = Contrato.f_dtt_visitasCronograma(Calendario4meses1.a_dat_fechaSeleccionada, Calendario4meses1.a_dat_fechaSeleccionada.AddDays(7), m_str_filtro, f_str_empresaActual("cnt_visitaFija"))
            grd_visitas.Visible = True
            pnl_programar.Visible = False
            pnl_programarUsuario.Visible = False
            grd_visitas_dia.Visible = False
            s_cargarSemana()
        Else
            ' The default Date value means "not chosen". Day mode uses the filter range only when
            ' both ends are set; otherwise it loads just the calendar's selected day.
            If ff_fechaFiltroDesde.FechaSeleccionada <> CDate("00:00:00") And ff_fechaFiltroHasta.FechaSeleccionada <> CDate("00:00:00") Then
                m_dtt_visitas = Contrato.f_dtt_visitasCronograma(ff_fechaFiltroDesde.FechaSeleccionada, ff_fechaFiltroHasta.FechaSeleccionada, m_str_filtro, f_str_empresaActual("cnt_visitaFija"))
            Else
                m_dtt_visitas = Contrato.f_dtt_visitasCronograma(Calendario4meses1.a_dat_fechaSeleccionada, Calendario4meses1.a_dat_fechaSeleccionada, m_str_filtro, f_str_empresaActual("cnt_visitaFija"))
            End If

            grd_visitas_dia.Visible = True
            s_limpiarPanelProgramar()
            ' The programming panels appear only if at least one loaded visit already has an OT.
            ' Scheduling and technician assignment work only on OT ids.
            Dim temp As DataView = m_dtt_visitas.DefaultView
            temp.RowFilter = "[id_documento.ot] >0"
            If temp.ToTable.Rows.Count > 0 Then
                pnl_programarUsuario.Visible = True
                pnl_programar.Visible = True
                busTecnicos.s_enlazar()
            Else
                pnl_programarUsuario.Visible = False
                pnl_programar.Visible = False
            End If
            ' DefaultView is shared with later binding, so its filter is cleared here. Without
            ' this, the day grid would bind only the visits that have an OT.
            temp.RowFilter = ""
            temp = Nothing
            grd_visitas.Visible = False
            s_cargarDia()
        End If
        ' The OT date table is shown only for a single-day range, or when no range is set, and
        ' then only while the day grid is visible.
        If ff_fechaFiltroDesde.FechaSeleccionada <> CDate("00:00:00") And ff_fechaFiltroHasta.FechaSeleccionada <> CDate("00:00:00") Then
            If ff_fechaFiltroDesde.FechaSeleccionada <> ff_fechaFiltroHasta.FechaSeleccionada Then
                tbl_fechaOT.Visible = False
            Else
                tbl_fechaOT.Visible = grd_visitas_dia.Visible
            End If
        Else
            tbl_fechaOT.Visible = grd_visitas_dia.Visible
        End If
        tbl_nuevaOT.Visible = grd_visitas_dia.Visible
        tbl_filtroFechas.Visible = grd_visitas_dia.Visible
    End Sub

    ''' <summary>
    ''' Emits two client globals: uApi, taken from the "urlAPI" app setting, and auth, a "Basic "
    ''' header value whose Base64 body is a fixed prefix joined to the current session id. The bytes
    ''' use Encoding.Default.
    ''' </summary>
    Private Sub s_cargarDataJS()
        Dim authToken As String = "Basic " & Convert.ToBase64String(System.Text.Encoding.Default.GetBytes("token@cronograma:" & Me.Session.SessionID))
        Dim settingReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
        Dim urlAPi As String = settingReader.GetValue("urlAPI", GetType(String))
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "dataJS", "var uApi = '" + urlAPi + "';var auth = '" + authToken + "';", True)
    End Sub

    ''' <summary>
    ''' Builds a seven-column table from the selected date, one column per day from f_dtt_crearDia,
    ''' filling rows from the top. Example: day 1 with 2 entries and day 2 with 3 entries give 3
    ''' rows, and day 1's third cell stays DBNull. Each filled cell holds "ids|fechaIngles", which
    ''' s_mostrarVisitas turns into a visit box.
    ''' </summary>
    Private Sub s_cargarSemana()
        Dim t_fecha_temp As Date = Calendario4meses1.a_dat_fechaSeleccionada
        Dim t_dtt_dia_temp As DataTable
        Dim t_dtt_temp As New DataTable, t_byte_contcolumnas As Byte = 0, t_int_contfilas As Integer = 0
        While t_byte_contcolumnas < 7
            t_dtt_dia_temp = f_dtt_crearDia(t_fecha_temp.AddDays(t_byte_contcolumnas))
            t_dtt_temp.Columns.Add(t_dtt_dia_temp.Columns(0).ColumnName)
            t_int_contfilas = 0
            While t_int_contfilas < t_dtt_dia_temp.Rows.Count
                ' When an earlier day already created this row, the cell is set in place;
                ' otherwise a new row is appended.
                If t_dtt_temp.Rows.Count > t_int_contfilas Then
                    t_dtt_temp.Rows(t_int_contfilas)(t_dtt_dia_temp.Columns(0).ColumnName) = t_dtt_dia_temp.Rows(t_int_contfilas)(0)
                Else
                    Dim t_dtr_temp As DataRow = t_dtt_temp.NewRow
                    t_dtr_temp(t_dtt_dia_temp.Columns(0).ColumnName) = t_dtt_dia_temp.Rows(t_int_contfilas)(0)
                    t_dtt_temp.Rows.Add(t_dtr_temp)
                End If
                t_int_contfilas = t_int_contfilas + 1
            End While
            t_byte_contcolumnas = t_byte_contcolumnas + 1
        End While
        grd_visitas.AllowSorting = True
        ' Columns are generated from the table's column names, and grd_visitas_RowDataBound then
        ' reformats their headers.
        grd_visitas.AutoGenerateColumns = True
        grd_visitas.DataSource = t_dtt_temp
        grd_visitas.DataBind()
        lbl_fechaSel.Text = ""
    End Sub

    ''' <summary>
    ''' Prepares the day grid: programming defaults, the weekday list, per-visit flags and styles,
    ''' select-all scripting and OT tooltips. It runs only from s_cargarVisitas, right after
    ''' m_dtt_visitas is reloaded.
    ''' </summary>
    Private Sub s_cargarDia()
        Dim m_str_programaciones As String = ""

        Dim t_fecha As Date = Calendario4meses1.a_dat_fechaSeleccionada
        ' Loads catalog rows for all fixed visits, grouped by id_visitaFija. Each visit is later
        ' flagged by whether any row exists for its id.
        Dim m_dtv_catalogos As DataView = _
                        New DataView(capadatos.samm_datos.cnt_visitaFija_catalogo.f_dttcnt_visitaFija_catalogos("1=1) group by (id_visitaFija", _
                        "1", "id_visitaFija", f_str_empresaActual("cnt_visitaFija")), "", "", DataViewRowState.CurrentRows)
        ' The workday start and end hours are general parameters in the "ots" group. Either may be
        ' empty.
        Dim t_str_horaIngreso As String = Aplicacion.f_str_parametroGeneral(enu_config.horaInicioJornada.ToString, "ots", f_str_empresaActual)
        Dim t_str_horaSalida As String = Aplicacion.f_str_parametroGeneral(enu_config.horaFinJornada.ToString, "ots", f_str_empresaActual)

        Dim dtr_temp As DataRow
        ' The shift button is enabled only when the role has "editar" permission on
        ' cnt_visitaFija.
        bti_corrimiento.Enabled = Contrato.f_bol_permisoCronograma(CType(f_str_rolActual(), Integer), "cnt_visitaFija", "editar")
        ' After imbGuardarFiltro, the programming range copies the filter range once; otherwise it
        ' starts and ends on the selected day at the workday start hour.
        If t_int_fecha = 1 Then
            fecFechaIni.FechaSeleccionada = ff_fechaFiltroDesde.FechaSeleccionada
            fecFechaFin.FechaSeleccionada = ff_fechaFiltroHasta.FechaSeleccionada
            t_int_fecha = 0
        Else
            ' horaInicioJornada is read as "H:mm", and its part before ":" becomes the start hour.
            ' An empty parameter gives hour 0.
            fecFechaIni.FechaSeleccionada = New DateTime(t_fecha.Year, t_fecha.Month, t_fecha.Day, CInt(Val(t_str_horaIngreso.Split(CType(":", Char))(0))), 0, 0)
            fecFechaFin.FechaSeleccionada = fecFechaIni.FechaSeleccionada
        End If

        'Para que salga la hora fin por defecto
        If t_str_horaIngreso <> "" Then
            fecHoraIni.FechaSeleccionada = CDate(t_str_horaIngreso)
        End If

        If t_str_horaSalida <> "" Then
            fecHoraFin.FechaSeleccionada = CDate(t_str_horaSalida)
        End If

        busTecnicos.s_enlazar()

        ' Rebinding the weekday list on every load resets the selection to Monday through Friday.
        s_enlazarDias()
        'Para poder hacer el rowfilter 'en el m_dtv_visita
        m_dtt_visitas.Columns.Add("estilo")
        ' m_dtt_visitas is freshly reloaded before each call, so adding these columns does not
        ' collide with earlier ones.
        m_dtt_visitas.Columns.Add("catalogo", GetType(Boolean))
        m_dtt_visitas.Columns.Add("id_documento_ot", GetType(Integer))
        For Each dtr_temp In m_dtt_visitas.Rows
            m_dtv_catalogos.RowFilter = "id_visitaFija=" & dtr_temp("id")
            If m_dtv_catalogos.ToTable.Rows.Count > 0 Then
                dtr_temp("catalogo") = True
            Else
                dtr_temp("catalogo") = False
            End If
            ' estilo uses the same 2/4/5/6 codes as the week boxes. id_documento_ot copies the
            ' dotted column under a name with no dot.
            dtr_temp("estilo") = f_str_estiloVisita(dtr_temp)
            dtr_temp("id_documento_ot") = dtr_temp("id_documento.ot")
        Next

        grd_visitas_dia.DataSource = m_dtt_visitas

        grd_visitas_dia.DataBind()
        Dim t_chk_todas As CheckBox
        If grd_visitas_dia.Rows.Count > 0 Then
            t_chk_todas = grd_visitas_dia.HeaderRow.FindControl("chb_seleccionar")
            ' The header checkbox passes the row count to s_guardarcheckTodo.
            t_chk_todas.Attributes("onclick") = "s_guardarcheckTodo(this," & grd_visitas_dia.Rows.Count & ");"
            'Se hace esta validacion para verificar que en la Columna NumeroOT del DataView m_dtt_visitas solo contenga el id de la OT y no un numero plano
            Dim t_str_ids As String = ""
            For Each t_dtr_fila As GridViewRow In grd_visitas_dia.Rows
                Dim t_lbl_label As Label = t_dtr_fila.FindControl("lbl_id")
                Dim t_hyp_hiper As HyperLink = t_dtr_fila.FindControl("hyp_ot")
                ' The OT link's URL ends in "?id=N". N above zero means the visit already has an
                ' OT, so the link gets a programming tooltip. Otherwise the visit id goes into the
                ' select-all list and its checkbox gets s_guardarCheck.
                If t_hyp_hiper.NavigateUrl.Split("=")(1) > 0 Then
                    m_str_programaciones = f_str_programaciones(t_hyp_hiper.NavigateUrl.Split("=")(1), f_str_empresaActual)
                    If m_str_programaciones <> "" Then
                        t_hyp_hiper.Attributes("onmouseover") = "javascript:s_mostrarBocadillo(event, '" & m_str_programaciones & "') ;"
                        t_hyp_hiper.Attributes("onmouseout") = "javascript:ocultar_bocadillo();"
                    End If
                Else
                    t_str_ids &= t_lbl_label.Text & ","
                    Dim t_chk_chek As CheckBox = t_dtr_fila.FindControl("chb_seleccionar")
                    t_chk_chek.Attributes("onclick") = "s_guardarCheck(" & t_lbl_label.Text & ", this);"
                    t_chk_chek = Nothing
                End If
                t_hyp_hiper = Nothing
            Next
            If t_str_ids.Length > 0 Then
                ' The trailing comma is dropped and brackets are added. For example, "12,15,"
                ' becomes "[12,15]", passed to setAllVisitas.
                t_str_ids = "[" & t_str_ids.Substring(0, t_str_ids.Length - 1) & "]"
                ' The script string carries its own script tags, so automatic tag wrapping is
                ' turned off.
                ScriptManager.RegisterStartupScript(Page, Page.GetType, "allVisits", "<script>setAllVisitas(" & t_str_ids & ");</script>", False)
            End If
        End If
        ' The label shows the uppercased day name from the current culture, followed by the number
        ' of visits loaded.
        lbl_fechaSel.Text = Format(t_fecha, "dddd dd MMMM").ToUpper & " - " & Resources.res_etiquetas_cnt.visitas & ": " & m_dtt_visitas.Rows.Count
    End Sub

    ''' <summary>
    ''' Returns the grid header text for the contract provider field from the resource file.
    ''' </summary>
    Public Function GetHeaderText() As String
        Dim cadena As String = f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cnt_contrato_proveedor")
        Return cadena
    End Function

    ''' <summary>
    ''' Builds a one-column table for a single day, with one row per equipment that has visits that
    ''' day. A row holds that equipment's visit ids joined by "$", then "|" and the visit's
    ''' fechaIngles. The column is named "&lt;weekday&gt;$&lt;day&gt;$", and the count of visits
    ''' that day is appended at the end.
    ''' </summary>
    Private Function f_dtt_crearDia(ByVal t_fecha As Date) As DataTable
        Dim t_int_cont As Integer
        Dim t_str_idVisitas As String = Format(t_fecha, "dddd") & "$" & t_fecha.Day & "$"
        Dim t_dtr_temp As DataRow
        Dim t_dtt_dia_temp As New DataTable
        t_dtt_dia_temp.Columns.Add(New DataColumn(t_str_idVisitas))
        t_int_cont = 0
        Dim t_str_idEquipos As String = ""
        For Each t_dtr_visita As DataRow In m_dtt_visitas.Rows
            ' The day window runs from midnight up to, but not including, the next midnight.
            If t_dtr_visita("fecha") >= t_fecha And t_dtr_visita("fecha") < t_fecha.AddDays(1) Then
                Dim t_dtr_equipos As DataRow()
                Dim t_dtr_filtrados As DataRow()
                ' Gathers the ids of every visit of the same equipment on the same day, so they
                ' share one box.
                t_dtr_filtrados = m_dtt_visitas.Select("IdEquipo=" & t_dtr_visita("IdEquipo"))
                Dim t_str_ids As String = ""
                For Each t_dtr_equipo As DataRow In t_dtr_filtrados
                    If t_dtr_equipo("fecha") >= t_fecha And t_dtr_equipo("fecha") < t_fecha.AddDays(1) Then
                        t_str_ids &= "," & t_dtr_equipo("id")
                    End If
                Next
                ' Substring(1) drops the leading comma. The current visit always matches its own
                ' equipment and day, so the list is never empty.
                t_dtr_equipos = m_dtt_visitas.Select("id in (" & t_str_ids.Substring(1) & ")")
                t_dtr_temp = t_dtt_dia_temp.NewRow
                For Each dtr_equ As DataRow In t_dtr_equipos
                    'Verifica que no se haya agregado al datarow
                    If Not t_str_idEquipos.Contains("|" & dtr_equ("IdEquipo") & "|") Then
                        If t_dtr_temp(t_str_idVisitas) Is DBNull.Value Then
                            t_dtr_temp(t_str_idVisitas) &= t_dtr_visita("id")
                        Else
                            t_dtr_temp(t_str_idVisitas) &= "$" & dtr_equ("id")
                        End If
                    End If
                Next
                If Not t_dtr_temp(t_str_idVisitas) Is DBNull.Value Then
                    t_dtr_temp(t_str_idVisitas) &= "|" & t_dtr_visita("fechaIngles")
                    t_dtt_dia_temp.Rows.Add(t_dtr_temp)
                End If
                t_str_idEquipos &= "|" & t_dtr_visita("IdEquipo") & "|"
                ' The count includes every visit of the day, not only the rows written, so the
                ' header reports total visits.
                t_int_cont = t_int_cont + 1
            End If

        Next
        t_dtt_dia_temp.Columns(0).ColumnName &= t_int_cont
        Return t_dtt_dia_temp
    End Function

    ''' <summary>
    ''' Builds the clickable box for one equipment's visits on one day. It can show a rental icon,
    ''' an OT link, the detail lines chosen by a_str_Detalles and one tempario line per visit.
    ''' Clicking it posts the visit ids back to open the detail popup.
    ''' </summary>
    Private Function f_tbl_visita(ByVal p_dtr_visita As DataRow()) As Table
        Dim t_tbl_temp As New Table, ckecado As Boolean, t_bol_aplica As Boolean, t_dtr_temp As DataRow
        Dim l_tblc_celda As TableCell, l_tblc_fila As TableRow = New TableRow
        Dim t_lbl_td As Label, t_hyp_hiper As HyperLink, t_str_programaciones As String, idVisitas As String, t_str_eque As String
        l_tblc_celda = New TableCell

        t_str_programaciones = ""
        ' An empty preference turns every detail check below on.
        ckecado = IIf(a_str_Detalles = "", True, False)
        t_dtr_temp = p_dtr_visita(0)

        t_hyp_hiper = New HyperLink
        idVisitas = ""
        ' f_str_obtenerDetalleAlquiler returns "rentalId|html" for an equipment that is currently
        ' rented, or "" otherwise. The id builds the link and the html becomes the hover bubble.
        t_str_eque = f_str_obtenerDetalleAlquiler(p_dtr_visita(0).Item("idequipo"))
        t_lbl_td = New Label
        If t_str_eque <> "" Then
            t_hyp_hiper.ImageUrl = "~/images/iconos/prestamo.gif"
            t_hyp_hiper.Text = "-"
            t_hyp_hiper.NavigateUrl = "../../forms/doc/doc_documento_alquiler.aspx?id=" & t_str_eque.Split("|")(0)
            t_hyp_hiper.Attributes("onmouseover") = "javascript:s_mostrarBocadillo(event, '" & t_str_eque.Split("|"c)(1) & "') ;"
            t_hyp_hiper.Attributes("onmouseout") = "javascript:ocultar_bocadillo();"
            t_hyp_hiper.Attributes("style") = "align:right;"
            l_tblc_celda.Controls().Add(t_hyp_hiper)
            t_lbl_td.Text = "</br>"
            l_tblc_celda.Controls().Add(t_lbl_td)
        End If
        t_tbl_temp.ID = "tbl_vis_" & t_dtr_temp("id")

        Dim t_lbl_ot As Label = New Label
        ' Only the first visit's OT is linked. Its tooltip lists the OT's programmings.
        If p_dtr_visita(0).Item("id_documento.ot") > 0 Then
            t_hyp_hiper = New HyperLink
            t_hyp_hiper.Target = "_blank"
            t_hyp_hiper.CssClass = "lnk"
            t_hyp_hiper.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & p_dtr_visita(0).Item("id_documento.ot")
            t_hyp_hiper.Text = p_dtr_visita(0).Item("prefijo") & "-" & p_dtr_visita(0).Item("numero")
            t_str_programaciones = f_str_programaciones(p_dtr_visita(0).Item("id_documento.ot"), f_str_empresaActual)
            If t_str_programaciones <> "" Then
                t_hyp_hiper.Attributes("onmouseover") = "javascript:s_mostrarBocadillo(event, '" & t_str_programaciones & "') ;"
                t_hyp_hiper.Attributes("onmouseout") = "javascript:ocultar_bocadillo();"
            End If
            l_tblc_celda.Controls().Add(t_hyp_hiper)
            t_lbl_ot.Text &= "</br>"
        End If

        'Principal
        l_tblc_celda.Style("white-space") = "normal"

        'Todo esto lo hice asi porque la propiedad text de un label depronto no puede asignarle directamente un valor, entonces lo tuve que asignar al final del if
        t_lbl_ot.CssClass = "lbl_textoCronograma"
        ' If the OT link was added, the label starts with a line break; otherwise it starts empty.
        t_lbl_ot.Text = IIf(t_lbl_ot.Text = "", "", "<br/>")
        t_bol_aplica = True

        'Si no hay definido un ajeste muestra todos los datos 
        ' |0 solo contrato |1 solo equipo|2 solo horometro| 3 solo tercero | 4 solo sucursal | 5 solo zona | 6 tempario | 
        ' | 7 solo equi_direccion | 8 solo equi_telefono | 9 horometroEsperado 10 equ_catazo 11 equ_serial
        If ckecado OrElse a_str_Detalles.StartsWith(0 & "|") OrElse a_str_Detalles.EndsWith("|" & 0) OrElse a_str_Detalles.Contains("|" & 0 & "|") Then
            ' t_bol_aplica is passed ByRef and flips after each line, so consecutive lines
            ' alternate between a black span and plain text.
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("contrato") & " - " & t_dtr_temp("numero_contrato"), t_bol_aplica)
        End If
        If ckecado OrElse a_str_Detalles.StartsWith(1 & "|") OrElse a_str_Detalles.EndsWith("|" & 1) OrElse a_str_Detalles.Contains("|" & 1 & "|") Then
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("equipo"), t_bol_aplica)
        End If
        If ckecado OrElse a_str_Detalles.StartsWith(10 & "|") OrElse a_str_Detalles.EndsWith("|" & 10) OrElse a_str_Detalles.Contains("|" & 10 & "|") Then
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("cat_equ"), t_bol_aplica)
        End If
        If ckecado OrElse a_str_Detalles.StartsWith(11 & "|") OrElse a_str_Detalles.EndsWith("|" & 11) OrElse a_str_Detalles.Contains("|" & 11 & "|") Then
            ' Not t_bol_aplica is an expression, so only a copy is passed ByRef. The serial line
            ' takes the opposite style, and the flag keeps its value for the next line.
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("equipo_serial"), Not t_bol_aplica)
        End If
        If ckecado OrElse a_str_Detalles.StartsWith(7 & "|") OrElse a_str_Detalles.EndsWith("|" & 7) OrElse a_str_Detalles.Contains("|" & 7 & "|") Then
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("equipo_direccion"), t_bol_aplica)
        End If
        If ckecado OrElse a_str_Detalles.StartsWith(8 & "|") OrElse a_str_Detalles.EndsWith("|" & 8) OrElse a_str_Detalles.Contains("|" & 8 & "|") Then
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("equipo_telefono"), t_bol_aplica)
        End If
        If ckecado OrElse a_str_Detalles.StartsWith(2 & "|") OrElse a_str_Detalles.EndsWith("|" & 2) OrElse a_str_Detalles.Contains("|" & 2 & "|") Then
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("horometro"), t_bol_aplica)
        End If
        If ckecado OrElse a_str_Detalles.StartsWith(3 & "|") OrElse a_str_Detalles.EndsWith("|" & 3) OrElse a_str_Detalles.Contains("|" & 3 & "|") Then
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("tercero_nombrecorto"), t_bol_aplica)
        End If
        If ckecado OrElse a_str_Detalles.StartsWith(4 & "|") OrElse a_str_Detalles.EndsWith("|" & 4) OrElse a_str_Detalles.Contains("|" & 4 & "|") Then
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("sucursal"), t_bol_aplica)
        End If
        If ckecado OrElse a_str_Detalles.StartsWith(5 & "|") OrElse a_str_Detalles.EndsWith("|" & 5) OrElse a_str_Detalles.Contains("|" & 5 & "|") Then
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("zona"), t_bol_aplica)
        End If
        If ckecado OrElse a_str_Detalles.StartsWith(9 & "|") OrElse a_str_Detalles.EndsWith("|" & 9) OrElse a_str_Detalles.Contains("|" & 9 & "|") Then
            t_lbl_ot.Text &= f_str_ajusteEstilofila(t_dtr_temp("horometroEsperado"), t_bol_aplica)
        End If

        t_lbl_ot.Text &= "</br>"
        t_lbl_ot.Style("cursor") = "pointer"
        l_tblc_celda.Controls().Add(t_lbl_ot)
        l_tblc_celda.Style("padding") = "5px"
        l_tblc_celda.HorizontalAlign = HorizontalAlign.Right
        t_tbl_temp.BorderStyle = BorderStyle.Solid
        l_tblc_fila.Controls.Add(l_tblc_celda)
        t_tbl_temp.Controls.Add(l_tblc_fila)

        t_tbl_temp.CellPadding = 0
        t_tbl_temp.CellSpacing = 0
        t_tbl_temp.CssClass = "cronograma_" & f_str_estiloVisita(t_dtr_temp)

        ' Adds a label per visit, holding its tempario when code 6 is chosen. The box's CSS class
        ' ends up as the style of the last visit. idVisitas joins all ids with "|".
        For Each t_dtr_visita As DataRow In p_dtr_visita
            t_lbl_td = New Label
            l_tblc_celda.Style("white-space") = "normal"
            t_lbl_td.CssClass = "lbl_textoCronograma"
            t_lbl_td.Text = IIf(t_lbl_td.Text = "", "", "<br/>")
            If ckecado OrElse a_str_Detalles.StartsWith(6 & "|") OrElse a_str_Detalles.EndsWith("|" & 6) OrElse a_str_Detalles.Contains("|" & 6 & "|") Then
                t_lbl_td.Text &= "<span style=""color:black"" ><b>" & t_dtr_visita("tempario") & "</b></span><br/>"
            End If
            t_lbl_td.Style("cursor") = "pointer"
            l_tblc_celda.Controls().Add(t_lbl_td)
            l_tblc_celda.Style("padding") = "5px"
            l_tblc_celda.HorizontalAlign = HorizontalAlign.Right
            t_tbl_temp.BorderStyle = BorderStyle.Solid
            l_tblc_fila.Controls.Add(l_tblc_celda)
            t_tbl_temp.Controls.Add(l_tblc_fila)

            t_tbl_temp.CellPadding = 0
            t_tbl_temp.CellSpacing = 0
            t_tbl_temp.CssClass = "cronograma_" & f_str_estiloVisita(t_dtr_visita)

            idVisitas &= IIf(idVisitas = "", t_dtr_visita("id"), "|" & t_dtr_visita("id"))
        Next

        ' The click writes the ids into hddIdVisita and fires lnkSeleccionarVisita's postback,
        ' whose handler opens the detail popup for them.
        t_tbl_temp.Attributes("onclick") = "MM_findObj('" & hddIdVisita.ClientID & "').value='" & idVisitas & "'; " & Page.ClientScript.GetPostBackClientHyperlink(lnkSeleccionarVisita, "")

        'Llena el control de visita con visita
        Return t_tbl_temp

    End Function

    ''' <summary>
    ''' Wraps the value in a black span when p_bol_aplica is true, otherwise leaves it plain. It
    ''' always adds a line break and inverts the caller's flag.
    ''' </summary>
    Private Function f_str_ajusteEstilofila(ByVal p_str_valor As String, ByRef p_bol_aplica As Boolean) As String
        Dim t_str_temp As String = ""
        If p_bol_aplica Then
            t_str_temp = "<span style=""color:black"" >" & p_str_valor & "</span><br/>"

        Else
            t_str_temp = p_str_valor & "<br/>"
        End If
        p_bol_aplica = Not p_bol_aplica
        Return t_str_temp
    End Function

    ''' <summary>
    ''' Style code of a visit: "5" for an OT in state "CER", "4" for any other OT, "2" for a future
    ''' visit without an OT, and "6" for a past visit without one. The week boxes use it as
    ''' "cronograma_N" and the day grid uses it as estilo.
    ''' </summary>
    Private Function f_str_estiloVisita(ByVal p_dtr_visita As DataRow) As String
        Dim t_str_temp As String = ""

        If p_dtr_visita("id_documento.ot") > 0 Then
            If p_dtr_visita("codigoEstadoOT") = "CER" Then
                Return t_str_temp & "5"
            End If
            Return t_str_temp & "4"
        ElseIf p_dtr_visita("fecha") > Now() Then
            Return t_str_temp & "2"
        End If

        Return t_str_temp & "6"
    End Function

    ''' <summary>
    ''' Both grids need their client behavior restored on every request. Week cells holding
    ''' "ids|date" get the visit boxes added again, and day-grid style images get the click that
    ''' opens the detail popup.
    ''' </summary>
    Private Sub s_mostrarVisitas()
        If Calendario4meses1.a_bln_seleccionarSemana Then
            For Each t_dtr_fila As GridViewRow In grd_visitas.Rows
                For t_byte_cont As Byte = 0 To t_dtr_fila.Cells.Count - 1
                    If t_dtr_fila.Cells(t_byte_cont).Text.Contains("|") Then
                        'llena el gridview con controles de visita con dt_visita que esta lleno
                        t_dtr_fila.Cells(t_byte_cont).Controls().Add(f_tbl_visita(m_dtt_visitas.Select("Id in (" & t_dtr_fila.Cells(t_byte_cont).Text.Split("|"c)(0).Replace("$", ",") & ")")))
                    End If
                Next
            Next t_dtr_fila
        Else
            Dim t_img_alquiler As Image
            Dim t_hdf_visita As HiddenField
            For Each dr_item As GridViewRow In grd_visitas_dia.Rows
                t_img_alquiler = CType(dr_item.FindControl("img_estilo"), Image)
                t_hdf_visita = CType(dr_item.FindControl("hddIdVisita"), HiddenField)
                t_img_alquiler.Attributes("onclick") = "MM_findObj('" & hddIdVisita.ClientID & "').value='" & t_hdf_visita.Value & "'; " & Page.ClientScript.GetPostBackClientHyperlink(lnkSeleccionarVisita, "")
            Next
        End If
    End Sub

    ''' <summary>
    ''' Colors each day of five months, starting at the calendar's shown month, from that day's
    ''' visits. Rows are grouped by consecutive date, so this relies on the query returning them
    ''' ordered by fecha; each group is stored when the date changes and once more after the loop.
    ''' </summary>
    Private Sub s_crearFechasCalendario()
        Dim t_int_Fechaini As Date = Calendario4meses1.a_dat_fechaMostrada
        Dim t_dtt_visitas As DataTable = Contrato.f_dtt_visitasCronograma(t_int_Fechaini, Calendario4meses1.a_dat_fechaMostrada.AddMonths(5), m_str_filtro, f_str_empresaActual("cnt_visitaFija"))
        ' t_int_controsjosCer counts visits with an OT, t_int_contverdes counts those with a "CER"
        ' OT, and t_int_controsjosSinCer counts visits without an OT.
        Dim t_dtt_colores As New DataTable, t_date_fecha As New Date, t_int_contverdes As Integer = 0, t_int_controsjosCer As Integer = 0, t_int_controsjosSinCer As Integer = 0, t_dtr_temp As DataRow
        Dim t_enm_color As enu_coloresCalendario = enu_coloresCalendario.t_str_blanco
        t_dtt_colores.Columns.Add("fecha", GetType(Date))
        t_dtt_colores.Columns.Add("estilo", GetType(Integer))
        For Each dtr_visita As DataRow In t_dtt_visitas.Rows
            If t_date_fecha <> CDate(dtr_visita("fecha")).Date Then
                ' The default date marks "no group yet", so the first visit starts a group without
                ' storing anything.
                If t_date_fecha <> CDate("00:00:00") Then
                    ' All OTs closed and no visit lacking one gives verde. For a future date: no
                    ' missing OT gives amaVerde, no OT at all gives naranja, and a mix gives
                    ' amarillo. For today or a past date: any missing OT gives rojo, and open OTs
                    ' give naranja. Example: a past day with 3 OTs, 2 of them closed, gives
                    ' naranja.
                    If (t_int_controsjosCer = t_int_contverdes And t_int_controsjosSinCer = 0) Then
                        t_enm_color = enu_coloresCalendario.t_str_verde
                    Else
                        ' The group date is midnight, so today is not later than Now and follows
                        ' the past-date rules.
                        If (t_date_fecha > Now) Then
                            If t_int_controsjosSinCer = 0 Then
                                t_enm_color = enu_coloresCalendario.t_str_amaVerde
                            Else
                                If (t_int_controsjosCer = 0) Then
                                    t_enm_color = enu_coloresCalendario.t_str_naranja
                                Else
                                    t_enm_color = enu_coloresCalendario.t_str_amarillo
                                End If
                            End If
                        Else
                            If t_int_controsjosSinCer > 0 Then
                                t_enm_color = enu_coloresCalendario.t_str_rojo
                            Else
                                If t_int_controsjosCer > t_int_contverdes Then
                                    t_enm_color = enu_coloresCalendario.t_str_naranja
                                End If
                            End If
                        End If
                    End If
                    t_dtr_temp = t_dtt_colores.NewRow
                    t_dtr_temp("fecha") = t_date_fecha
                    t_dtr_temp("estilo") = t_enm_color
                    t_dtt_colores.Rows.Add(t_dtr_temp)
                End If
                t_date_fecha = CDate(dtr_visita("fecha")).Date
                t_enm_color = enu_coloresCalendario.t_str_blanco
                t_int_contverdes = 0
                t_int_controsjosCer = 0
                t_int_controsjosSinCer = 0
            End If
            If dtr_visita("id_documento.ot") > 0 Then
                t_int_controsjosCer = t_int_controsjosCer + 1
                If dtr_visita("codigoestadoot") = "CER" Then
                    t_int_contverdes = t_int_contverdes + 1
                End If
            Else
                t_int_controsjosSinCer = t_int_controsjosSinCer + 1
            End If
        Next
        ' Stores the final group, which the loop never closes, using the same color rules.
        If t_date_fecha <> CDate("00:00:00") Then
            If (t_int_controsjosCer = t_int_contverdes And t_int_controsjosSinCer = 0) Then
                t_enm_color = enu_coloresCalendario.t_str_verde
            Else
                If (t_date_fecha > Now) Then
                    If t_int_controsjosSinCer = 0 Then
                        t_enm_color = enu_coloresCalendario.t_str_amaVerde
                    Else
                        If (t_int_controsjosCer = 0) Then
                            t_enm_color = enu_coloresCalendario.t_str_naranja
                        Else
                            t_enm_color = enu_coloresCalendario.t_str_amarillo
                        End If
                    End If
                Else
                    If t_int_controsjosSinCer > 0 Then
                        t_enm_color = enu_coloresCalendario.t_str_rojo
                    Else
                        If t_int_controsjosCer > t_int_contverdes Then
                            t_enm_color = enu_coloresCalendario.t_str_naranja
                        End If
                    End If
                End If
            End If
            t_dtr_temp = t_dtt_colores.NewRow
            t_dtr_temp("fecha") = t_date_fecha
            t_dtr_temp("estilo") = t_enm_color
            t_dtt_colores.Rows.Add(t_dtr_temp)
        End If
        Calendario4meses1.a_dtt_fechas = t_dtt_colores
    End Sub

    ''' <summary>
    ''' Splits on "." and returns the largest number of comma-separated items in any part. For
    ''' example, "1,2.3,4,5" gives 3, and an empty string gives 1.
    ''' </summary>
    Private Function f_int_tamanioVector(ByVal p_str_fechas As String) As Integer
        Dim t_int_cont As Integer = 0
        For Each t_str_temp As String In p_str_fechas.Split(".")
            If t_str_temp.Split(",").Length > t_int_cont Then
                t_int_cont = t_str_temp.Split(",").Length
            End If
        Next
        Return t_int_cont
    End Function

    ''' <summary>
    ''' Builds m_str_filtro from every lookup that has a value. Each clause starts with "and", and
    ''' the first four characters of the joined text are removed. For example, zona "3" alone
    ''' becomes "equ.id_zona in(3)". The visits are then reloaded.
    ''' </summary>
    Private Sub s_ejecutarFiltro()
        Dim t_str_filtro As String = ""
        If bus_tipocontrato.ValorSeleccionado > 0 Then
            t_str_filtro &= "and (con.id_tipocontrato=" & bus_tipocontrato.ValorSeleccionado & ")"
        End If
        If bus_contrato.ValorSeleccionado <> "" Then
            t_str_filtro &= "and CE.id_contrato in(" & f_str_idsValidos(bus_contrato.ValorSeleccionado) & ")"
        End If
        If bus_tempario.ValorSeleccionado <> "" Then
            t_str_filtro &= "and vis.[id_catalogo.tempario] in(" & f_str_idsValidos(bus_tempario.ValorSeleccionado) & ")"
        End If
        If bus_terceroProveedor.ValorSeleccionado <> "" Then
            ' In SQL, AND binds tighter than OR, so this matches rows where either configContrato
            ' is 0 and the service tercero is chosen, or the config's provider is chosen.
            t_str_filtro &= "and (vis.id_configContrato=0 and (con.id_tercero_servicio in(" & f_str_idsValidos(bus_terceroProveedor.ValorSeleccionado) & _
                ")) or cfc.id_tercero_proveedor in(" & f_str_idsValidos(bus_terceroProveedor.ValorSeleccionado) & "))"
        End If
        If bus_equipo.ValorSeleccionado <> "" Then
            t_str_filtro &= "and CE.id_equipo in(" & f_str_idsValidos(bus_equipo.ValorSeleccionado) & ")"
        End If
        If bus_tercero.ValorSeleccionado <> "" Then
            t_str_filtro &= "and con.id_tercero in(" & f_str_idsValidos(bus_tercero.ValorSeleccionado) & ")"
        End If
        If bus_terceroComprador.ValorSeleccionado <> "" Then
            t_str_filtro &= "and equ.id_tercero_comprador in(" & f_str_idsValidos(bus_terceroComprador.ValorSeleccionado) & ")"
        End If
        If bus_sucursal.ValorSeleccionado <> "" Then
            '                            [id_sucursal  Este campo se toma en la empresa a la que se creo el equipo
            t_str_filtro &= "and equ.id_sucursal in(" & f_str_sucursalesSeleccionadas(bus_sucursal.ValorSeleccionado) & ")"
        End If
        If bus_zona.ValorSeleccionado <> "" Then
            t_str_filtro &= "and equ.id_zona in(" & f_str_idsValidos(bus_zona.ValorSeleccionado) & ")"
        End If
        If bus_familia.ValorSeleccionado <> "" Then
            t_str_filtro &= " and equ.[id_catalogo.equipo] in (select id  from [view_cat_catalogo_equipo] where  cat_catalogo_equipo_id_familia in (" & f_str_idsValidos(bus_familia.ValorSeleccionado) & "))"
        End If
        If bus_tercero_equipo.ValorSeleccionado <> "" Then
            t_str_filtro &= " and equ.id_tercero in (" & f_str_idsValidos(bus_tercero_equipo.ValorSeleccionado) & ")"
        End If
        If bus_modelo.ValorSeleccionado <> "" Then
            t_str_filtro &= " and equ.[id_catalogo.equipo] in (" & f_str_idsValidos(bus_modelo.ValorSeleccionado) & ")"
        End If
        If t_str_filtro = "" Then
            m_str_filtro = ""
        Else
            ' Leading "and (" clauses lose "and " and keep the parenthesis. Clauses that start
            ' with " and" keep a leading space, which SQL ignores.
            m_str_filtro = t_str_filtro.Substring(4)
        End If
        s_cargarVisitas()
    End Sub

    'Devuelve solo los ids numericos de una lista separada por comas
    Private Function f_str_idsValidos(ByVal p_str_ids As String) As String
        ' Example: " 4, a,7" gives "4,7". Nothing or a string with no numeric items gives "".
        Dim t_str_res As String = ""
        Dim t_int_id As Integer
        If p_str_ids Is Nothing Then Return ""
        For Each t_str_id As String In p_str_ids.Split(","c)
            If Integer.TryParse(t_str_id.Trim(), t_int_id) Then
                If t_str_res <> "" Then t_str_res &= ","
                t_str_res &= t_int_id
            End If
        Next
        Return t_str_res
    End Function

    ''' <summary>
    ''' Merges the child sucursales of each chosen id into one id column and returns them
    ''' comma-joined. Each item must convert to Integer, or CType throws. An empty input returns "".
    ''' </summary>
    Private Function f_str_sucursalesSeleccionadas(ByVal p_str_idsSeleccionados As String) As String
        If p_str_idsSeleccionados <> "" Then
            Dim t_dtt_sucursales As New DataTable
            t_dtt_sucursales.Columns.Add("id", GetType(Integer))
            For Each t_str_id As String In p_str_idsSeleccionados.Split(",")
                t_dtt_sucursales.Merge(ter_sucursal.f_dtt_sucursaleshijas(CType(t_str_id, Integer), "id"))
            Next
            Return Miscelanea.f_str_campoToComas(t_dtt_sucursales, "id", ",")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Shifts each checked day-grid visit to the date in fec_fechaOT, and also later visits when
    ''' chb_corrimientoSiguientesVisitas is checked. Each shift records the visit's original date in
    ''' a new corrimiento row.
    ''' </summary>
    Private Sub s_ejecutarCorrimiento()
        Dim l_chb_temp As CheckBox, corrimiento As cnt_corrimientoVisitaFija, fecha_ing As Integer, lbl_lbl As Label, l_cnt_visita As cnt_visitaFija
        For Each l_grv_tmp As GridViewRow In grd_visitas_dia.Rows
            l_chb_temp = l_grv_tmp.FindControl("chb_seleccionar")
            If l_chb_temp.Checked Then
                lbl_lbl = l_grv_tmp.FindControl("lbl_id")
                fecha_ing = CInt(lbl_lbl.Text)
                ' A visit flagged esPorTrabajo in the loaded table cannot be shifted. The error
                ' label is shown and the loop stops, so checked rows above it stay shifted.
                If Not f_bol_proyecTemp(fecha_ing) Then
                    l_cnt_visita = New cnt_visitaFija(lbl_lbl.Text, f_int_usuarioActual)
                    corrimiento = New cnt_corrimientoVisitaFija(f_int_usuarioActual)
                    corrimiento.a_int_id_visitaFija = l_cnt_visita.a_int_id
                    ' The original date is read before f_str_ejecutarCorrimiento moves the visit,
                    ' so the record keeps the date from before the shift.
                    corrimiento.a_dat_fechaOriginal_ff = l_cnt_visita.a_dat_fecha_ff
                    Contrato.f_str_ejecutarCorrimiento(False, chb_corrimientoSiguientesVisitas.Checked, lbl_lbl.Text, f_int_usuarioActual(), _
                    fec_fechaOT.FechaSeleccionada, f_str_licencia(True), f_str_empresaActual())
                    corrimiento.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cnt_visitaFija"), Nothing)
                Else
                    lbl_mensajeError.Visible = True
                    Exit For
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Creates OTs for checked day-grid visits that have none yet. t_dtt_visita records each OT
    ''' made in this run with its equipment and contract. t_arr_hay pairs a solicitud id with its
    ''' contract, so later OTs of the same contract reuse that solicitud instead of creating
    ''' another.
    ''' </summary>
    Private Sub s_crearOT()
        lbl_mensajeCrearOT.Text = ""
        Dim t_chb_danado As CheckBox, t_bln_hayOtEquipo As Boolean, t_cnt_con_equ As cnt_contratoEquipo
        Dim t_lbl_Lb As Label, t_doc_solic As doc_documento_solicitud
        Dim t_dtv_Temp As DataView
        Dim t_arr_hay As Integer(,), t_cont As Integer, t_int_cont As Integer
        Dim t_lista_ots As New ArrayList, t_doc As doc_documento_ot
        Dim cnt_visita As cnt_visitaFija, t_lst_visita As New ArrayList, _
        t_dtt_visita As DataTable
        t_dtt_visita = New DataTable
        With t_dtt_visita
            .Columns.Add("fecha")
            .Columns.Add("id_equipo")
            .Columns.Add("id_ot")
            .Columns.Add("id_contrato")
            .Columns.Add("id_visita")
        End With
        t_cont = 0

        ' One pair slot per grid row plus one; column 0 holds a solicitud id and column 1 its
        ' contract id. Unused slots stay 0.
        ReDim t_arr_hay(grd_visitas_dia.Rows.Count, 1)
        t_int_cont = 0
        For Each t_dtr_visita As GridViewRow In grd_visitas_dia.Rows
            t_chb_danado = t_dtr_visita.FindControl("chb_seleccionar")
            If t_chb_danado.Checked Then
                t_lbl_Lb = t_dtr_visita.FindControl("lbl_id")
                cnt_visita = New cnt_visitaFija(t_lbl_Lb.Text, f_int_usuarioActual())
                If cnt_visita.a_int_id_documento_ot = 0 Then
                    t_cnt_con_equ = New cnt_contratoEquipo(cnt_visita.a_int_id_contratoEquipo, f_int_usuarioActual())
                    ' With chb_otrosEquipos checked, a visit whose equipment and contract already
                    ' got an OT in this run is attached to that OT. Without it, each visit needs
                    ' f_bol_validarCrear_OT to pass, or the noSubtipo message is shown.
                    If chb_otrosEquipos.Checked Then
                        t_dtv_Temp = t_dtt_visita.DefaultView
                        t_dtv_Temp.RowFilter = " id_contrato='" & t_cnt_con_equ.a_int_id_contrato & "'"
                        ' If this contract already got an OT in this run, its stored solicitud id
                        ' is loaded into t_cont and no new solicitud is created.
                        If t_dtv_Temp.ToTable.Rows.Count > 0 Then
                            t_bln_hayOtEquipo = True
                            For t_cont1 As Integer = 0 To grd_visitas_dia.Rows.Count - 1
                                If t_arr_hay(t_cont1, 1) = t_cnt_con_equ.a_int_id_contrato Then
                                    t_cont = t_arr_hay(t_cont1, 0)
                                    Exit For
                                End If
                            Next
                        Else
                            t_bln_hayOtEquipo = False
                        End If
                        t_dtv_Temp = t_dtt_visita.DefaultView
                        t_dtv_Temp.RowFilter = " id_equipo='" & t_cnt_con_equ.a_int_id_equipo & "' " & " and id_contrato='" & t_cnt_con_equ.a_int_id_contrato & "'"
                        If t_dtv_Temp.ToTable.Rows.Count > 0 Then
                            cnt_visita.a_int_id_documento_ot = t_dtv_Temp.ToTable.Rows(0).Item("id_ot")
                            cnt_visita.f_strActualizar(Nothing)
                            t_lst_visita.Add(cnt_visita)
                        Else
                            t_lista_ots.Add(t_cnt_con_equ.a_int_id_equipo)
                            t_doc = Contrato.f_OT_nuevaOT(cnt_visita, f_int_usuarioActual(), f_str_licencia(True), f_str_empresaActual("doc_estadoTipoDocumento"), f_str_empresaActual("doc_prioridadDocumento"), f_str_empresaActual("doc_documento.ot"))
                            cnt_visita.a_int_id_documento_ot = t_doc.a_int_id
                            cnt_visita.f_strActualizar(Nothing)

                            If t_doc IsNot Nothing Then
                                Dim t_doc_est As New doc_documento(t_doc.a_int_id, f_int_usuarioActual())
                                Dim t_doc_bus As Documento = New Documento()
                                ' The new OT is moved to its initial state through the document
                                ' API. An empty result means success, and the OT is then reloaded
                                ' to pick up the change.
                                Dim t_str_estado As String = t_doc_bus.f_str_cambiarEstadoDocumentoAPI(t_doc_est, t_doc.a_int_id_estadoTipoDocumento, f_str_empresaActual("doc_documento.ot"), f_str_licencia(True), _
            f_int_usuarioActual, f_str_empresaActual("doc_documento.ot"), f_str_empresaActual("doc_documento.ot"), False, "", Nothing, True, Nothing, Nothing, Nothing, True, "", HttpContext.Current.Session.SessionID)
                                If t_str_estado = "" Then t_doc = New doc_documento_ot(t_doc.a_int_id, f_int_usuarioActual())
                            End If
                            If t_doc IsNot Nothing AndAlso t_doc.a_int_id > 0 Then
                                Dim t_dtt_ctadf As DataTable = cnt_contrato.f_dttcnt_contratos("id = (select id_contrato from cnt_contratoEquipo where id = " & cnt_visita.a_int_id_contratoEquipo & ")", "", "id_subtipoDocumento_solicitud", "")
                                ' The contract's solicitud subtype decides what happens. Above
                                ' zero, with no earlier OT for the contract in this run, a
                                ' solicitud is created and remembered. Zero clears t_cont. In any
                                ' other case t_cont keeps the value found earlier for the
                                ' contract.
                                If t_dtt_ctadf.Rows(0).Item(0) > 0 AndAlso Not t_bln_hayOtEquipo Then
                                    t_doc_solic = Contrato.f_SOL_nuevaSOL(cnt_visita, f_int_usuarioActual(), t_dtt_ctadf.Rows(0).Item(0), f_str_licencia(True), f_str_empresaActual("doc_estadoTipoDocumento"), f_str_empresaActual("doc_prioridadDocumento"), f_str_empresaActual("doc_documento.solicitud"))

                                    t_cont = t_doc_solic.a_int_id
                                    t_arr_hay(t_int_cont, 0) = t_cont
                                    t_arr_hay(t_int_cont, 1) = t_cnt_con_equ.a_int_id_contrato
                                    t_int_cont = t_int_cont + 1
                                ElseIf t_dtt_ctadf.Rows(0).Item(0) = 0 Then
                                    t_cont = 0
                                End If
                            End If

                            ' The OT is linked to the solicitud, or to 0, and its new row is added
                            ' to t_dtt_visita so later visits can find it by equipment and
                            ' contract.
                            t_doc.a_int_id_documento = t_cont
                            t_doc.f_strActualizar(Nothing)
                            t_dtt_visita.Rows.Add(t_dtt_visita.NewRow)
                            t_dtt_visita.Rows(t_dtt_visita.Rows.Count - 1)("id_equipo") = t_cnt_con_equ.a_int_id_equipo
                            t_dtt_visita.Rows(t_dtt_visita.Rows.Count - 1)("id_ot") = cnt_visita.a_int_id_documento_ot
                            t_dtt_visita.Rows(t_dtt_visita.Rows.Count - 1)("id_contrato") = t_cnt_con_equ.a_int_id_contrato
                            t_dtt_visita.Rows(t_dtt_visita.Rows.Count - 1)("id_visita") = cnt_visita.a_int_id
                            t_lst_visita.Add(cnt_visita)
                        End If

                    Else
                        t_dtv_Temp = t_dtt_visita.DefaultView
                        t_dtv_Temp.RowFilter = " id_contrato='" & t_cnt_con_equ.a_int_id_contrato & "'"
                        If t_dtv_Temp.ToTable.Rows.Count > 0 Then
                            t_bln_hayOtEquipo = True
                            For t_cont1 As Integer = 0 To grd_visitas_dia.Rows.Count - 1
                                If t_arr_hay(t_cont1, 1) = t_cnt_con_equ.a_int_id_contrato Then
                                    t_cont = t_arr_hay(t_cont1, 0)
                                    Exit For
                                End If
                            Next
                        Else
                            t_bln_hayOtEquipo = False
                        End If
                        If Contrato.f_bol_validarCrear_OT(cnt_visita) Then
                            t_doc = Contrato.f_OT_nuevaOT(cnt_visita, f_int_usuarioActual(), f_str_licencia(True), f_str_empresaActual("doc_estadoTipoDocumento"), f_str_empresaActual("doc_prioridadDocumento"), f_str_empresaActual("doc_documento.ot"))
                            cnt_visita.a_int_id_documento_ot = t_doc.a_int_id
                            cnt_visita.f_strActualizar(Nothing)
                            t_lst_visita.Add(cnt_visita)

                            If t_doc IsNot Nothing Then
                                Dim t_doc_est As New doc_documento(t_doc.a_int_id, f_int_usuarioActual())
                                Dim t_doc_bus As Documento = New Documento()
                                Dim t_str_estado As String = t_doc_bus.f_str_cambiarEstadoDocumentoAPI(t_doc_est, t_doc.a_int_id_estadoTipoDocumento, f_str_empresaActual("doc_documento.ot"), f_str_licencia(True), _
            f_int_usuarioActual, f_str_empresaActual("doc_documento.ot"), f_str_empresaActual("doc_documento.ot"), False, "", Nothing, True, Nothing, Nothing, Nothing, True, "", HttpContext.Current.Session.SessionID)
                                If t_str_estado = "" Then t_doc = New doc_documento_ot(t_doc.a_int_id, f_int_usuarioActual())
                            End If
                            If t_doc IsNot Nothing AndAlso t_doc.a_int_id > 0 Then
                                Dim t_dtt_ctadf As DataTable = cnt_contrato.f_dttcnt_contratos("id = (select id_contrato from cnt_contratoEquipo where id = " & cnt_visita.a_int_id_contratoEquipo & ")", "", "id_subtipoDocumento_solicitud", "")
                                If t_dtt_ctadf.Rows(0).Item(0) > 0 AndAlso Not t_bln_hayOtEquipo Then
                                    t_doc_solic = Contrato.f_SOL_nuevaSOL(cnt_visita, f_int_usuarioActual(), t_dtt_ctadf.Rows(0).Item(0), f_str_licencia(True), f_str_empresaActual("doc_estadoTipoDocumento"), f_str_empresaActual("doc_prioridadDocumento"), f_str_empresaActual("doc_documento.solicitud"))

                                    t_cont = t_doc_solic.a_int_id
                                    t_arr_hay(t_int_cont, 0) = t_cont
                                    t_arr_hay(t_int_cont, 1) = t_cnt_con_equ.a_int_id_contrato
                                    t_int_cont = t_int_cont + 1
                                ElseIf t_dtt_ctadf.Rows(0).Item(0) = 0 Then
                                    t_cont = 0
                                End If
                            End If

                            t_doc.a_int_id_documento = t_cont
                            t_doc.f_strActualizar(Nothing)
                            t_dtt_visita.Rows.Add(t_dtt_visita.NewRow)
                            t_dtt_visita.Rows(t_dtt_visita.Rows.Count - 1)("id_equipo") = t_cnt_con_equ.a_int_id_equipo
                            t_dtt_visita.Rows(t_dtt_visita.Rows.Count - 1)("id_ot") = cnt_visita.a_int_id_documento_ot
                            t_dtt_visita.Rows(t_dtt_visita.Rows.Count - 1)("id_contrato") = t_cnt_con_equ.a_int_id_contrato
                            t_dtt_visita.Rows(t_dtt_visita.Rows.Count - 1)("id_visita") = cnt_visita.a_int_id
                        Else
                            lbl_mensajeCrearOT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "noSubtipo")
                        End If
                    End If
                End If
            End If
        Next
        ' When the "planearOTpreventivaConSP" parameter equals "1", items are not inserted per
        ' visit; each OT is planned with s_planearOT instead.
        Dim t_bln_planearOTconSP As Boolean = Aplicacion.f_str_parametroGeneral("planearOTpreventivaConSP", "cnt", Me.f_str_empresaActual("gen_config")) = "1"

        'Crea para las visitas el servicio OT
        Dim dta_items As New Documento
        Dim t_doc_itc As doc_documento_ot
        t_doc_itc = Nothing
        If Not t_bln_planearOTconSP Then
            For Each t_cnt_visi As cnt_visitaFija In t_lst_visita
                t_doc_itc = New doc_documento_ot(t_cnt_visi.a_int_id_documento_ot, f_int_usuarioActual())
                dta_items.f_str_insertarItemContrato(t_cnt_visi, t_doc_itc, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual())
            Next
        End If
        Dim t_cnt_n As Contrato, ot_a_planear As Integer
        t_cnt_n = New Contrato()
        ' The filter left by the loop above is cleared, so every OT created in this run is taken.
        t_dtt_visita.DefaultView.RowFilter = ""
        ' Distinct id_ot values are processed, so each OT created or reused is planned, given its
        ' service reason, saved and totalized once. Any messages from saving and totalizing are
        ' appended to the label.
        For Each dtr_ot As DataRow In t_dtt_visita.DefaultView.ToTable(True, "id_ot").Rows
            ot_a_planear = dtr_ot.Item("id_ot")
            t_doc_itc = New doc_documento_ot(ot_a_planear, f_int_usuarioActual())
            If t_bln_planearOTconSP Then
                t_cnt_n.s_planearOT(ot_a_planear)
            End If
            t_cnt_n.s_setMotivoServicio(t_doc_itc)
            lbl_mensajeCrearOT.Text &= Documento.f_str_guardarDetalleDocumento(ot_a_planear, f_str_licencia(True), f_str_empresaActual("doc_documento"), f_int_usuarioActual(), enu_tipoDocumento.ots)
            lbl_mensajeCrearOT.Text &= Documento.f_str_totalizarDocumento(ot_a_planear, True, f_str_empresaActual("doc_documento"), f_int_usuarioActual())
        Next
        s_cargarVisitas()
    End Sub

    ''' <summary>
    ''' A "v" query value is put in the hidden field and opens that visit's detail popup, just as a
    ''' click on a box would.
    ''' </summary>
    Private Sub s_parametroURL()
        If Request.QueryString("v") <> "" Then
            hddIdVisita.Value = Request.QueryString("v")
            lnkSeleccionarVisita_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Moves the date back to the Monday of its week; Sunday goes back six days. Example: a
    ''' Wednesday (DayOfWeek 3) goes back 2 days. The print popup then gets Monday through Sunday in
    ''' dd/MM/yyyy.
    ''' </summary>
    Private Sub s_establecerFiltroReporteSemana(ByVal p_dat_fecha As Date)
        If p_dat_fecha.DayOfWeek = DayOfWeek.Sunday Then
            p_dat_fecha = p_dat_fecha.AddDays(-6)
        ElseIf p_dat_fecha.DayOfWeek <> DayOfWeek.Monday Then
            Dim int_ret As Integer = p_dat_fecha.DayOfWeek
            int_ret -= 1
            p_dat_fecha = p_dat_fecha.AddDays(-int_ret)
        End If
        bti_imprimir.OnClientClick = "javascript: popup_ventanaNuevo('cnt_visitafija','imp',null,null,'&qry=fecha_ff=" & Format(p_dat_fecha, "dd/MM/yyyy") & " |fecha_ff_b=" & Format(p_dat_fecha.AddDays(6), "dd/MM/yyyy") & "|acep=1');return false;"
    End Sub

    ''' <summary>
    ''' Builds the calendar tooltips for four months from the shown month, one text per day listing
    ''' "equipo - tempario" for each visit. t_arr_columnas and t_arr_temp are parallel lists matched
    ''' by index.
    ''' </summary>
    Private Sub s_establecerToolTipEnCalendario()
        Dim t_dtr_temp As DataRow
        'Esto trae las visitas que van a aparecer en el calendario
        Dim t_date_temp As Date
        Dim t_int_Fechaini As Date = Calendario4meses1.a_dat_fechaMostrada
        Dim t_int_fechaFin As Date = t_int_Fechaini.AddMonths(4)
        Dim t_dtt_visitas As DataTable = Contrato.f_dtt_visitasCronograma(t_int_Fechaini, t_int_fechaFin, m_str_filtro, f_str_empresaActual("cnt_visitaFija"))
        Dim t_arr_columnas As New ArrayList 'Columnas
        Dim t_arr_temp As New ArrayList 'Filas
        'Recorre todos las visitas que se van a listar en el mes 
        For Each t_dtr_temp In t_dtt_visitas.Rows
            t_date_temp = t_dtr_temp("fecha")
            ' Formatting to dd/MM/yyyy and parsing back strips the time, so visits at different
            ' hours fall on the same day key. This relies on the culture reading that format.
            t_date_temp = CDate(Format(t_date_temp, "dd/MM/yyyy"))
            If t_arr_columnas.Contains(t_date_temp) Then
                Dim t_int_indice As Integer = t_arr_columnas.IndexOf(t_date_temp)
                ' The first entry of a day uses "-" with no spaces, and later entries add a line
                ' break and " - ".
                t_arr_temp(t_int_indice) &= "<br/>" & t_dtr_temp("equipo") & " - " & t_dtr_temp("tempario")
            Else
                t_arr_columnas.Add(t_date_temp)
                t_arr_temp.Add(t_dtr_temp("equipo") & "-" & t_dtr_temp("tempario"))
            End If
        Next
        Calendario4meses1.a_strV_ToolTipXDia = t_arr_temp
        Calendario4meses1.a_datV_fechasToolTip = t_arr_columnas
        Calendario4meses1.a_bol_mostrarToolTip = True
    End Sub

    'Funcion para ajustar las visitas del cronograma
    Private Sub s_ajustaCronograma()
        ' Holds the equipment ids already adjusted, so each equipment is adjusted once, through
        ' the contract-equipment of its first esPorTrabajo visit in the loaded table.
        Dim t_arr_ids As New ArrayList()
        'recorro todos los registros de visitas
        For Each t_dtr_vis As DataRow In m_dtt_visitas.Rows
            'si el id del equipo no se ha ejecutado
            If Not t_arr_ids.Contains(t_dtr_vis("idEquipo")) And t_dtr_vis("esPorTrabajo") Then
                'funcion que ajusta el cronograma no actualiza la ot hija, pero si el padre
                Contrato.s_ajustarCronograma(New cnt_contratoEquipo(t_dtr_vis("idContratoEquipo"), -1), _
                           f_int_usuarioActual, True, -1, _
                              f_str_licencia(True), f_str_empresaActual, f_str_empresaActual, f_str_empresaActual)
                'almacena en el arrary el id del equipo
                t_arr_ids.Add(t_dtr_vis("idEquipo"))
            End If
        Next
        ' The adjustment changes visit dates, so the grid is reloaded afterwards.
        s_cargarVisitas()
    End Sub

    ''' <summary>
    ''' Returns True only if the id belongs to a loaded visit flagged esPorTrabajo. Ids not in
    ''' m_dtt_visitas give False.
    ''' </summary>
    Private Function f_bol_proyecTemp(ByVal p_int_id As Integer) As Boolean
        Dim t_bol_cont As Boolean = False
        For Each t_dtr_visita As DataRow In m_dtt_visitas.Rows
            If t_dtr_visita("esPorTrabajo") And (t_dtr_visita("id") = p_int_id) Then
                t_bol_cont = True
                Exit For
            End If
        Next
        Return t_bol_cont
    End Function

    ''' <summary>
    ''' Builds the HTML tooltip of an OT's active type-3 programmings. After grouping, each distinct
    ''' start time appears once in bold, followed by the HTML-encoded names of every user programmed
    ''' at that start. A heading is added only when at least one programming exists.
    ''' </summary>
    Private Function f_str_programaciones(ByVal p_int_ot As Integer, ByVal p_str_eid As String) As String
        Dim t_str_temp As String : t_str_temp = ""
        Dim t_arr_filtro As New ArrayList
        Dim t_str_filtro As String : t_str_filtro = "active=1 and id_tipoprogramacion in (" & 3 & ") and [id_documento.ot]=" & p_int_ot
        Dim t_dtt_programaciones As DataTable = ort_programacion.f_dttort_programaciones(t_str_filtro, "", "", p_str_eid)
        Dim t_ort_aaa As New Programacion
        t_dtt_programaciones = t_ort_aaa.f_dtt_agrupadaProgramaciones(t_dtt_programaciones)
        For Each t_dtr_programa As DataRow In t_dtt_programaciones.Rows
            If Not t_arr_filtro.Contains(t_dtr_programa("desde_fh")) Then
                Dim t_dtv_programaciones As DataView = t_dtt_programaciones.DefaultView : Dim t_str_temp3 As String : t_str_temp3 = ""
                ' DataView date literals go between "#" in month-first format, so the start time
                ' is written as MM/dd/yyyy HH:mm:ss to match rows with exactly that start.
                t_dtv_programaciones.RowFilter = "desde_fh= #" & CDate(t_dtr_programa("desde_fh")).ToString("MM/dd/yyyy HH:mm:ss") & "#"
                If t_dtv_programaciones.ToTable.Rows.Count > 0 Then
                    For Each tmp_dtr_programa As DataRow In t_dtv_programaciones.ToTable.Rows
                        t_str_temp3 &= "<p><span style=white-space:nowrap>" & HttpUtility.HtmlEncode(Convert.ToString(tmp_dtr_programa("seg_usuario_nombre"))) & " </span>  </p>"
                    Next
                End If
                t_dtv_programaciones = Nothing
                t_str_temp &= "<p><span style=" & "white-space:nowrap><b>" & t_dtr_programa("desde_fh") & " </b></span>  </p>" & t_str_temp3 & "</br>"
                t_arr_filtro.Add(t_dtr_programa("desde_fh"))
            End If
        Next
        If t_str_temp <> "" Then
            t_str_temp = "<p><span style=white-space:nowrap><b>" & f_str_textoDesdeArchivoRecurso("res_etiquetas", "programaciones") & " </b></span>  </p>" & t_str_temp
        End If
        Return t_str_temp

    End Function

    ''' <summary>
    ''' Resets the programming inputs to the selected day and clears both technician lookups and
    ''' both message labels before the day grid is rebuilt.
    ''' </summary>
    Private Sub s_limpiarPanelProgramar()
        busTecnicos.s_limpiar()
        fecFechaIni.FechaSeleccionada = Calendario4meses1.a_dat_fechaSeleccionada
        fecFechaFin.FechaSeleccionada = fecFechaIni.FechaSeleccionada
        lbl_mensajeProgramacion.Text = ""
        lbl_mensajeProgramacionUsuario.Text = ""
        busTecnicosUsuarios.s_limpiar()
    End Sub

    ''' <summary>
    ''' Schedules the chosen technicians on the OTs of the checked day-grid rows across the date
    ''' range, on the checked weekdays, between the chosen hours. Messages go to
    ''' lbl_mensajeProgramacion.
    ''' </summary>
    Private Sub s_crearProgramaciones()
        Dim t_str_respuesta As String : t_str_respuesta = ""
        Dim ts As New DataSet()
        Dim t_dat_fechaIni As Date = fecFechaIni.FechaSeleccionada
        Dim t_dat_fechaFin As Date = fecFechaFin.FechaSeleccionada
        Dim t_enum_diasSeleccionados As List(Of DayOfWeek)
        t_enum_diasSeleccionados = Me.f_intV_diasSeleccionados
        Dim t_dat_fecha As Date, t_chb_danado As CheckBox
        Dim t_arr_lista_fechas As New ArrayList()
        ' Hours per day come from the difference between the end and start hour controls. A zero
        ' or negative value is rejected below with horaNoSeleccionada.
        Dim t_lbl_visita As Label = Nothing, t_dbl_horasDia As Double = (fecHoraFin.FechaSeleccionada() - fecHoraIni.FechaSeleccionada()).TotalHours, t_cnt_visita As cnt_visitaFija
        ' The start and end dates get the chosen start and end hours added. For example, a start
        ' date at midnight with start hour 7 gives 07:00.
        t_dat_fecha = t_dat_fechaIni.AddHours(fecHoraIni.FechaSeleccionada().Hour)
        t_dat_fechaFin = t_dat_fechaFin.AddHours(fecHoraFin.FechaSeleccionada().Hour)
        Dim t_dat_hoy As Date = t_dat_fecha
        If t_str_respuesta = "" Then
            If busTecnicos.ValorSeleccionado <> "" Then
                Dim t_arr_visita As New ArrayList
                For Each t_dtr_visita As GridViewRow In grd_visitas_dia.Rows
                    t_chb_danado = t_dtr_visita.FindControl("chb_seleccionar")
                    If t_chb_danado.Checked Then
                        t_cnt_visita = New cnt_visitaFija(CType(CType(t_dtr_visita.FindControl("lbl_id"), Label).Text, Integer), -1)
                        If t_cnt_visita.a_int_id_documento_ot > 0 Then
                            ' Each entry is "otId|" followed by the text of the tenth grid cell.
                            ' Checked rows without an OT are skipped.
                            t_arr_visita.Add(t_cnt_visita.a_int_id_documento_ot.ToString() + "|" + t_dtr_visita.Cells(9).Text)
                        End If
                        t_cnt_visita = Nothing
                    End If
                Next
                While t_dat_fecha <= t_dat_fechaFin
                    If t_enum_diasSeleccionados.Contains(t_dat_fecha.DayOfWeek) Then
                        t_arr_lista_fechas.Add(New DateTime(t_dat_fecha.Year, t_dat_fecha.Month, t_dat_fecha.Day, fecHoraIni.FechaSeleccionada.Hour, fecHoraIni.FechaSeleccionada.Minute, 0))
                    End If
                    t_dat_fecha = t_dat_fecha.AddDays(1)
                End While
                If t_arr_visita.Count > 0 Then
                    If t_dbl_horasDia > 0 Then

                        t_str_respuesta = Programacion.f_str_generarProgramacionMasivaContrato(t_arr_visita, busTecnicos.ValorSeleccionado, t_dat_hoy, t_dat_fechaFin, _
                        txt_comentario.Text, f_int_usuarioActual(), t_enum_diasSeleccionados, chk_parciales.Checked, chk_otsParaTodos.Checked, f_str_empresaActual(), f_str_licencia(True))
                        ' A reply containing "ok" carries XML after its first "|". If any result
                        ' row's motivo is not 'ok', the full reply opens the programming-detail
                        ' popup. For example, 4 ok rows out of 5 open it.
                        If t_str_respuesta.Contains("ok") Then
                            ts = Miscelanea.ConvertXMLToDataSet(t_str_respuesta.Split("|")(1))
                            ts.Tables(0).DefaultView.RowFilter = "motivo= 'ok'"
                            s_cargarVisitas()
                            lbl_mensajeProgramacion.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
                            If ts.Tables(0).DefaultView.ToTable.Rows.Count <> ts.Tables(0).Rows.Count Then
                                s_mostarPOPUP("cnt/pop_detalleProgramacion.ascx", t_str_respuesta, f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_programacion"))
                            End If
                        Else
                            lbl_mensajeProgramacion.Text = t_str_respuesta
                        End If
                    Else
                        lbl_mensajeProgramacion.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "horaNoSeleccionada")
                    End If
                Else
                    lbl_mensajeProgramacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneotProgramar")
                End If
            Else
                lbl_mensajeProgramacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneTecnico")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns each checked weekday item's value into a DayOfWeek, where 0 is Sunday.
    ''' </summary>
    Private Function f_intV_diasSeleccionados() As List(Of DayOfWeek)
        Dim t_intV_diasProgramado = New List(Of DayOfWeek)()
        For Each t_lsi_dia As ListItem In cblDiasSemana.Items
            If t_lsi_dia.Selected Then
                t_intV_diasProgramado.Add(CInt(t_lsi_dia.Value))
            End If
        Next
        Return t_intV_diasProgramado
    End Function

    Public Sub s_enlazarDias()

        With cblDiasSemana
            .DataSource = Miscelanea.f_dtt_diasSemana(0)
            .DataValueField = "dia"
            .DataTextField = "textoDia"
            .DataBind()
            For Each lsi_dia As ListItem In .Items
                ' Values 1 to 5, read as DayOfWeek by f_intV_diasSeleccionados, preselect Monday
                ' through Friday.
                If lsi_dia.Value = "1" Or lsi_dia.Value = "2" Or lsi_dia.Value = "3" Or lsi_dia.Value = "4" Or lsi_dia.Value = "5" Then
                    lsi_dia.Selected = True
                End If
            Next
        End With

    End Sub
    ''' <summary>
    ''' Metodo que me llama cargar el pop up con el usercontrol del detalle de la visita
    ''' </summary> 
    Private Sub s_mostarPOPUP(ByVal p_str_control As String, ByVal p_str_parametro As String, ByVal p_str_titulo As String)
        ' Sets the user control path, title and parameter, then makes the popup visible so it
        ' renders in this response.
        With popInterno
            .a_str_control = p_str_control
            .a_str_titulo = p_str_titulo
            .a_str_parametro = p_str_parametro
            .a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' Looks up the equipment's current rental. If one exists, returns "rentalId|" followed by bold
    ''' label HTML and the rental text; otherwise returns "".
    ''' </summary>
    Private Function f_str_obtenerDetalleAlquiler(ByVal p_int_equipo As Integer) As String
        Dim t_str_temp As String = ""
        Dim t_doc_alquiler As doc_documento_alquiler
        Dim doc_alq As New doc_Alquiler()
        Dim _int_alquiler As Integer = doc_alq.f_int_obtenerAlquilerActualEquipo(p_int_equipo)
        t_doc_alquiler = New doc_documento_alquiler(_int_alquiler, -1)
        If t_doc_alquiler.a_int_id > 0 Then
            t_str_temp = t_doc_alquiler.a_int_id & "|<b>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnAlquiler") & ":</b></br> " & t_doc_alquiler.a_str_documento_alquiler
        End If
        Return t_str_temp
    End Function

    Private Sub s_asignarTecnico()
        Dim t_chb_danado As CheckBox
        Dim t_str_rta As String = ""
        ' Assigns the chosen user to the OTs of the checked day-grid rows. Rows without an OT are
        ' skipped, and an empty reply from f_str_asignarTecnicoOts counts as success.
        If busTecnicosUsuarios.ValorSeleccionado <> 0 Then
            lbl_mensajeProgramacion.Text = ""
            Dim t_arr_Visita As New ArrayList
            Dim t_cnt_visita As cnt_visitaFija
            For Each t_dtr_visita As GridViewRow In grd_visitas_dia.Rows
                t_chb_danado = t_dtr_visita.FindControl("chb_seleccionar")
                If t_chb_danado.Checked Then
                    t_cnt_visita = New cnt_visitaFija(CType(CType(t_dtr_visita.FindControl("lbl_id"), Label).Text, Integer), -1)
                    If t_cnt_visita.a_int_id_documento_ot > 0 Then
                        t_arr_Visita.Add(t_cnt_visita.a_int_id_documento_ot)
                    End If
                    t_cnt_visita = Nothing
                End If
            Next
            If t_arr_Visita.Count > 0 Then
                t_str_rta = Programacion.f_str_asignarTecnicoOts(t_arr_Visita, busTecnicosUsuarios.ValorSeleccionado, f_int_usuarioActual(), f_str_empresaActual(), f_str_licencia(True))
                If t_str_rta <> "" Then
                    lbl_mensajeProgramacionUsuario.Text = t_str_rta
                Else
                    lbl_mensajeProgramacionUsuario.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
                End If
            Else
                lbl_mensajeProgramacionUsuario.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneotProgramarTecnico")
            End If
        Else
            lbl_mensajeProgramacionUsuario.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneTecnico")
        End If
    End Sub
    'si es verdadero alcanza
    Private Function f_bol_tiemposProgramacioDisponible(ByVal p_int_cantidadOts As Integer, ByVal p_dbl_totalTemparios As Double) As Boolean
        ' Example: 3 OTs against a total of 8 gives 9 >= 8, so True.
        Return (p_int_cantidadOts * p_int_cantidadOts >= p_dbl_totalTemparios)
    End Function

    Protected Sub imbGuardarFiltro_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardarFiltro.Click
        ' Setting the flag before reloading makes s_cargarDia copy the filter range into the
        ' programming dates this time.
        t_int_fecha = 1
        s_cargarVisitas()
    End Sub

    Protected Sub imb_AceptarUsua_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_AceptarUsua.Click
        s_asignarTecnico()
    End Sub
End Class
