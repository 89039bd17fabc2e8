' Shows a maintenance visit schedule as a multi-month colored calendar, a seven-day grid or a
' one-day grid, and acts on the visits ticked in the day grid: shifting their dates, creating work
' orders, scheduling technicians and assigning a technician. Finder selections and query-string
' parameters become a SQL condition kept in ViewState (m_str_filtro), and every visit query passes
' it to Contrato.f_dtt_visitasCronograma. Load prepares filters and the selected date, and event
' handlers reload the visits. LoadComplete then rebuilds the per-cell visit tables of the week
' grid, the calendar colors and the tooltips on every request, because controls added at run time
' are not kept across postbacks. Clicking a visit writes its ids into hddIdVisita and posts back
' through lnkSeleccionarVisita, which opens the detail popup.
Imports System.Web.HttpContext
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica
Partial Class forms_cnt_cronogramaMantenimiento
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' SQL condition built by s_ejecutarFiltro, without a leading "and". It is kept in ViewState so
    ''' that postbacks, the calendar coloring and the tooltips all query with the same filter. An
    ''' empty value means no filter.
    ''' </summary>
    Private Property m_str_filtro() As String
        Get
            Return CStr(ViewState("m_str_filtro"))
        End Get
        Set(ByVal value As String)
            ViewState("m_str_filtro") = value
        End Set
    End Property
    ''' <summary>
    ''' Pipe-separated preference, read again on every Load. f_tbl_visita checks it for each
    ''' cnt_Datosvisita token to decide which visit fields to print. An empty value prints every
    ''' field.
    ''' </summary>
    Private Property a_str_Detalles() As String
        Get
            Return CStr(ViewState("a_str_Detalles"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_Detalles") = value
        End Set
    End Property

    ''' <summary>
    ''' Visits loaded by the latest s_cargarVisitas call. The table is kept in ViewState so that the
    ''' week-cell rebuild, the corrimiento check, s_ajustaCronograma and s_cargarDia work on the
    ''' same rows the user sees.
    ''' </summary>
    Private Property m_dtt_visitas() As DataTable
        Get
            Return CType(ViewState("m_dtt_visitas"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ViewState("m_dtt_visitas") = value
        End Set
    End Property

    ''' <summary>
    ''' The selected member is stored as an Integer in the "estilo" column of the dates table that
    ''' s_crearFechasCalendario hands to the calendar, one value per day.
    ''' </summary>
    Private Enum enu_coloresCalendario
        t_str_blanco
        t_str_gris
        t_str_naranja
        t_str_amaVerde
        t_str_amarillo
        t_str_verde
        t_str_rojo
    End Enum

    ''' <summary>
    ''' Set to 1 by imbGuardarFiltro so the next s_cargarDia copies the filter dates into the
    ''' programming dates instead of using the default hour. s_cargarDia resets it to 0. It reads 0
    ''' when never set, because CInt of Nothing is 0.
    ''' </summary>
    Private Property t_int_fecha() As Integer
        Get
            Return CInt(ViewState("t_int_fecha"))
        End Get
        Set(ByVal value As Integer)
            ViewState("t_int_fecha") = value
        End Set
    End Property

    Protected Sub imb_AceptarPro_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_AceptarPro.Click
        s_crearProgramaciones()
    End Sub

    ''' <summary>
    ''' The adjustment runs first so the alert only appears after s_ajustaCronograma and its reload
    ''' have finished. The resource text is placed inside a single-quoted JavaScript literal.
    ''' </summary>
    Protected Sub bti_ajustarcronograma_Click(sender As Object, e As ImageClickEventArgs) Handles bti_ajustarcronograma.Click
        s_ajustaCronograma()
        ScriptManager.RegisterStartupScript(Page, GetType(Page), "", "alert('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria") & "')", True)
    End Sub

    ''' <summary>
    ''' Both filter dates are set to the picked day, so in day mode s_cargarVisitas queries exactly
    ''' that day. The print range is then moved to the week containing it. Load also calls this
    ''' handler directly with Nothing arguments.
    ''' </summary>
    Protected Sub Calendario4meses1_seleccionarFecha(sender As Object, e As System.EventArgs) Handles Calendario4meses1.seleccionarFecha
        ff_fechaFiltroDesde.FechaSeleccionada = Calendario4meses1.a_dat_fechaSeleccionada
        ff_fechaFiltroHasta.FechaSeleccionada = Calendario4meses1.a_dat_fechaSeleccionada
        s_cargarVisitas()
        s_establecerFiltroReporteSemana(Calendario4meses1.a_dat_fechaSeleccionada)
    End Sub

    ''' <summary>
    ''' hddIdVisita holds one visit id or several joined with "|". Client script fills it from a
    ''' week-cell table, a day-grid image, or s_parametroURL.
    ''' </summary>
    Protected Sub lnkSeleccionarVisita_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnkSeleccionarVisita.Click

        s_mostarPOPUP("cnt/pop_detalleVisita.ascx", hddIdVisita.Value, web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "pop_detalleVisita"))

    End Sub

    ''' <summary>
    ''' The inherited popup member is pointed at this page's popInterno during Init, before any Load
    ''' or event code can open a popup.
    ''' </summary>
    Protected Sub Page_Init1(sender As Object, e As EventArgs) Handles Me.Init
        popup = popInterno
    End Sub
    ''' <summary>
    ''' LoadComplete runs after Load and after the postback event handlers. So the dynamic week
    ''' tables, calendar colors and tooltips are built from whatever visits and filter the handlers
    ''' have just left.
    ''' </summary>
    Protected Sub Page_LoadComplete(sender As Object, e As System.EventArgs) Handles Me.LoadComplete
        s_mostrarVisitas()
        s_crearFechasCalendario()
        s_establecerToolTipEnCalendario()
        If Not IsPostBack Then

            ' The application version is appended as a query string so browsers fetch the script
            ' again whenever the version changes.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "contrato", "../../js/Contrato/contrato.js?" + Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "formulario", "../../js/Interfaz/formularios.js?" + Aplicacion.f_str_version)

            ' The "v" parameter opens a visit's detail popup, on first load only.
            s_parametroURL()
        End If
        lbl_tercero_equipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_equipo")
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_ejecutarFiltro()
    End Sub

    Protected Sub bus_tercero_seleccionar(sender As Object, e As System.EventArgs) Handles bus_tercero.seleccionar
        s_tercero(bus_tercero.ValorSeleccionado)
    End Sub
    ''' <summary>
    ''' Limits the branch finder to the branches of the chosen third parties. For example "12, 15"
    ''' gives the filter "id_tercero in(12, 15)". A value that is not a plain id list clears the
    ''' filter, and the finder is rebound in either case.
    ''' </summary>
    Private Sub s_tercero(p_str_idTercero As String)
        Dim v_str_idsTercero As String = f_str_listaIds(p_str_idTercero)
        If v_str_idsTercero <> "" Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero in(" & v_str_idsTercero & ")"
        Else
            bus_sucursal.a_str_filtroTemporal = ""
        End If
        bus_sucursal.s_enlazar()
    End Sub
    Protected Sub bti_corrimiento_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_corrimiento.Click
        ' The visits are reloaded after the shift so the grid shows the new dates.
        s_ejecutarCorrimiento()
        s_cargarVisitas()
    End Sub

    Protected Sub bti_agregarOT_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_agregarOT.Click
        s_crearOT()
    End Sub

    Protected Sub grd_visitas_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_visitas.RowDataBound

        If (e.Row.RowType = DataControlRowType.Header) Then
            ' Así encontramos las columnas generadas
            Dim v_lkb_link As LinkButton
            For i As Integer = 0 To e.Row.Cells.Count - 1
                For Each oControl As Control In e.Row.Cells(i).Controls
                    If TypeOf oControl Is LinkButton Then
                        v_lkb_link = CType(oControl, LinkButton)

                        v_lkb_link.Text = CStr(v_lkb_link.Text.Split("$"c)(0)) & " " & CStr(v_lkb_link.Text.Split("$"c)(1)) & _
                          "<br/>" & Resources.res_etiquetas_cnt.visitas & ": " & CStr(v_lkb_link.Text.Split("$"c)(2))

                        ' AllowSorting makes the headers sort links. Returning false on the client
                        ' stops them from posting back, and the style overrides make them look
                        ' like plain headers.
                        v_lkb_link.Attributes.Item("onclick") = "return false;"
                        v_lkb_link.Style("backgroundColor") = "#28679d"
                        v_lkb_link.Style("cursor") = "default"
                        v_lkb_link.CssClass = ""
                    End If
                Next
            Next

        End If

    End Sub
    Protected Sub popInterno_aceptar(sender As Object, e As System.EventArgs) Handles popInterno.aceptar
        ' Only the "corrimiento" and "eliminar" commands change the visits, so only they trigger a
        ' reload. A Nothing argument does nothing.
        If Not e Is Nothing Then
            If DirectCast(e, CommandEventArgs).CommandName = "corrimiento" Or DirectCast(e, CommandEventArgs).CommandName = "eliminar" Then
                s_cargarVisitas()
            End If
        End If
    End Sub
#Region "Metodos"

    ''' <summary>
    ''' On every request the detail preference is refreshed. On first load this sets the labels and
    ''' permissions, selects today and loads its visits, locks client or provider users to their own
    ''' third party, and applies the query-string parameters. When any of those apply, the visits
    ''' are re-selected and filtered.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        a_str_Detalles = web.f_str_leerPreferencia(samm_logica.enu_preferencias.cnt_detallevisita.ToString)

        lbl_mensajeError.Visible = False
        If Not IsPostBack Then

            Dim v_bln_seleccionFecha As Boolean
            ' A value above 0 means the current user is linked to a third party. The client and
            ' provider restrictions below depend on that.
            Dim v_int_idTerceroAutenticado As Integer = Perfil.f_int_terceroAutenticado(CStr(web.f_int_usuarioActual), web.f_str_empresaActual)

            Dim v_bol_esCliente As Boolean = Perfil.f_bool_esCliente(CInt(web.f_str_rolActual), web.f_str_empresaActual)

            Dim v_bol_esProveedor As Boolean = Perfil.f_bool_esProveedor(CInt(web.f_str_rolActual), web.f_str_empresaActual)

            Dim v_seg_seguridad As New Seguridad
            v_seg_seguridad.s_setPermisos(CInt(web.f_str_rolActual))

            lbl_mensajeError.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tipoProyeccion")
            lbl_fecha_filtroDesde.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
            lbl_fecha_filtroHasta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")
            pnl_programar.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "crearProgramacion")
            pnl_programarUsuario.GroupingText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "crearTecnico")
            lbl_inicio.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaInicial")
            lbl_final.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "fechaFinal")
            lbl_hinicio.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horaInicial")
            lbl_hfin.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horaFinal")
            lbl_dia.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "diasSemana")
            lbl_comentario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_comentario")
            lbl_tecnicos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
            lbl_tecnicosUsuarios.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")

            busTecnicos.s_enlazar()
            lbl_tecnicos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicos")
            busTecnicos.a_str_filtros = " habilitado= 1 and id_cargo in (select id from seg_cargo where estecnico=1)"
            ' confirm() returning false cancels the postback, so the click only reaches the server
            ' when the user agrees.
            bti_ajustarcronograma.Attributes.Add("onclick", "javascript:if(!confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "deseaContinuar") & "')){return false;};")
            imb_AceptarPro.Attributes.Add("onclick", "javascript:if(!confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "deseaContinuar") & "')){return false;};")
            ' The adjust button works only when the role has the ajustarCronograma permission on
            ' cnt_visitaFija.
            bti_ajustarcronograma.Enabled = v_seg_seguridad.f_bln_tienePermiso("cnt_visitaFija", "ajustarCronograma")
            bti_agregarOT.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "generarOt")
            bti_agregarOT.OnClientClick = "if(!confirm('" & Resources.res_mensajes.confirmarCambio & "'))return false;"

            'Nuevo requerimiento 767 mayo 23/2013
            v_bln_seleccionFecha = False
            Calendario4meses1.a_bln_seleccionarSemana = False
            ' Only year, month and day are kept, so the selected date starts at midnight. The
            ' day-bucketing in f_dtt_crearDia and the date-range queries rely on that.
            Dim v_dat_fecha As Date = New DateTime(CInt(Now.Year), CInt(Now.Month), CInt(Now.Day))
            Calendario4meses1.a_dat_fechaSeleccionada = v_dat_fecha
            ' Loads today's visits at once. If the parameters below change the date or the
            ' filters, the call at the end of this block loads them again.
            Calendario4meses1_seleccionarFecha(Nothing, Nothing)

            lbl_terceroComprador.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_comprador")
            lbl_terceroProveedor.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero_proveedor")

            chk_parciales.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "permitirProgramacionParcial")
            chk_otsParaTodos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "otsParaTodos")

            ' A client or provider linked to a third party sees only that third party. It is
            ' preselected, the contract and equipment finders are filtered by it, and the flag
            ' makes the filter run below.
            If v_bol_esCliente Or v_bol_esProveedor Then
                If v_int_idTerceroAutenticado > 0 Then
                    bus_tercero.ValorSeleccionado = CStr(v_int_idTerceroAutenticado)
                    s_tercero(bus_tercero.ValorSeleccionado)
                    bus_contrato.a_str_filtros = "id_tercero=" & v_int_idTerceroAutenticado
                    bus_equipo.a_str_filtros = "id_tercero=" & v_int_idTerceroAutenticado
                    v_bln_seleccionFecha = True
                End If
            End If


            ' The technician-user finder is narrowed by the user's link. Linked clients or
            ' providers see only their own contacts who are coordinators or technicians. Linked
            ' users who are neither keep the finder's existing filter. Unlinked users see every
            ' enabled coordinator or technician.
            If v_int_idTerceroAutenticado > 0 Then

                If v_bol_esCliente Or v_bol_esProveedor Then
                    busTecnicosUsuarios.a_str_filtros = "id in (select id_usuario from view_ter_contacto where id_tercero=" & CStr(v_int_idTerceroAutenticado) & ") and (seg_cargo_esCoordinador = 1 or seg_cargo_esTecnico = 1) and habilitado=1"
                End If
                busTecnicosUsuarios.s_enlazar()
            Else
                busTecnicosUsuarios.a_str_filtros = "(seg_cargo_esCoordinador=1 or seg_cargo_esTecnico=1) and habilitado=1"
                busTecnicosUsuarios.s_enlazar()
            End If


            If Request.QueryString("t") <> "" Then
                ' Only the part of "t" before the first "&" is used, and only if it is a plain id
                ' list. If "f" contains "=", its second "&" piece is split on "=" and the text
                ' after that is parsed as the selected date.
                bus_tercero.ValorSeleccionado = f_str_listaIds(Request.QueryString("t").Split(CType("&", Char))(0))
                If (Request.QueryString("f") & "").Contains("=") Then Calendario4meses1.a_dat_fechaSeleccionada = CDate(Request.QueryString("f").Split(CType("&", Char))(1).Split(CType("=", Char))(1))
                v_bln_seleccionFecha = True
            End If
            If Request.QueryString("z") <> "" Then
                ' "z" selects zones. s_ejecutarFiltro widens them to two levels of child zones.
                bus_zona.ValorSeleccionado = f_str_listaIds(Request.QueryString("z"))
                v_bln_seleccionFecha = True
            End If
            If Request.QueryString("te") <> "" Then
                ' "te" also sets the third-party finder. Because it runs after "t", it wins when
                ' both are given.
                bus_tercero.ValorSeleccionado = f_str_listaIds(Request.QueryString("te"))
                v_bln_seleccionFecha = True
            End If
            If Request.QueryString("tc") <> "" Then
                bus_tipocontrato.ValorSeleccionado = CInt(Request.QueryString("tc"))
                v_bln_seleccionFecha = True
            End If
            ' Any "f" parameter switches the calendar to week mode. A value with no "/" is read in
            ' YYYYMMDD form: a slash is inserted after the fourth character, then after the
            ' seventh of the new string, giving YYYY/MM/DD before CDate parses it.
            If Request.QueryString("f") <> "" Then
                'Si se pasa la fecha establecer el filtro por semana en el calendario (Requerimiento 818)
                Calendario4meses1.a_bln_seleccionarSemana = True
                If Request.QueryString("f").Split("/"c).Length = 1 Then
                    Calendario4meses1.a_dat_fechaSeleccionada = CDate(Request.QueryString("f").Insert(4, "/").Insert(7, "/"))
                    v_bln_seleccionFecha = True
                Else
                    Calendario4meses1.a_dat_fechaSeleccionada = CDate(Request.QueryString("f"))
                    v_bln_seleccionFecha = True
                End If
            End If
            ' Re-selecting the date recomputes the filter dates from the final selected date.
            ' s_ejecutarFiltro then rebuilds m_str_filtro from the finders set above and reloads.
            If v_bln_seleccionFecha Then
                Calendario4meses1_seleccionarFecha(Nothing, Nothing)
                s_ejecutarFiltro()
            End If
            'Requerimiento 791
            chb_corrimientoSiguientesVisitas.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "corrimientoSiguientesVisitas")
            ' The print button always covers the Monday-to-Sunday week of the final selected date.
            s_establecerFiltroReporteSemana(Calendario4meses1.a_dat_fechaSeleccionada)

            lbl_mensajeProgramacion.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Accepts only digits separated by commas, with optional spaces. For example "3, 7 ,9" is
    ''' returned unchanged, while "3;7", an empty string or Nothing give "". Every id list
    ''' concatenated into an "in(...)" condition on this page goes through here first.
    ''' </summary>
    Private Function f_str_listaIds(ByVal p_str_valor As String) As String
        If p_str_valor Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(p_str_valor, "^\s*\d+(\s*,\s*\d+)*\s*$") Then
            Return ""
        End If
        Return p_str_valor
    End Function

    ''' <summary>
    ''' Loads the visits for the current mode and sets which panels show. Week mode loads seven days
    ''' from the selected date into the week grid. Day mode loads the filter range, or only the
    ''' selected date if either filter date is unset, into the day grid. The OT tables follow the
    ''' day grid's visibility.
    ''' </summary>
    Public Sub s_cargarVisitas()


        ' When a client is authenticated, its id is added to the stored filter, joined with "and"
        ' when a filter already exists.
        If web.f_int_clienteAutenticado <> 0 Then
            If m_str_filtro = "" Then
                m_str_filtro = "ter.id =" & web.f_int_clienteAutenticado
            Else
                m_str_filtro = m_str_filtro & " and ter.id=" & web.f_int_clienteAutenticado
            End If

        End If


        If Calendario4meses1.a_bln_seleccionarSemana Then
            ' The upper bound is the selected date plus seven days. The programming panels are
            ' hidden because they act on rows ticked in the day grid.
            m_dtt_visitas = Contrato.f_dtt_visitasCronograma(Calendario4meses1.a_dat_fechaSeleccionada, Calendario4meses1.a_dat_fechaSeleccionada.AddDays(7), m_str_filtro, web.f_str_empresaActual("cnt_visitaFija"))
            grd_visitas.Visible = True
            pnl_programar.Visible = False
            pnl_programarUsuario.Visible = False
            grd_visitas_dia.Visible = False
            s_cargarSemana()
        Else
            ' Comparing a Date with Nothing compares with Date.MinValue, so this tests whether
            ' both pickers hold a date.
            If ff_fechaFiltroDesde.FechaSeleccionada <> Nothing And ff_fechaFiltroHasta.FechaSeleccionada <> Nothing Then
                m_dtt_visitas = Contrato.f_dtt_visitasCronograma(ff_fechaFiltroDesde.FechaSeleccionada, ff_fechaFiltroHasta.FechaSeleccionada, m_str_filtro, web.f_str_empresaActual("cnt_visitaFija"))
            Else
                m_dtt_visitas = Contrato.f_dtt_visitasCronograma(Calendario4meses1.a_dat_fechaSeleccionada, Calendario4meses1.a_dat_fechaSeleccionada, m_str_filtro, web.f_str_empresaActual("cnt_visitaFija"))
            End If
            grd_visitas_dia.Visible = True
            s_limpiarPanelProgramar()
            ' The programming panels appear only when at least one loaded visit already has an OT.
            Dim v_dtv_ots As DataView = m_dtt_visitas.DefaultView
            v_dtv_ots.RowFilter = "[id_documento.ot] >0"
            If v_dtv_ots.ToTable.Rows.Count > 0 Then
                pnl_programarUsuario.Visible = True
                pnl_programar.Visible = True
                busTecnicos.s_enlazar()
            Else
                pnl_programarUsuario.Visible = False
                pnl_programar.Visible = False
            End If
            ' The filter is cleared because binding the table to the day grid uses this same
            ' DefaultView. Left in place, it would hide visits that have no OT.
            v_dtv_ots.RowFilter = ""
            v_dtv_ots = Nothing

            grd_visitas.Visible = False

            s_cargarDia()
        End If
        ' The OT date table is shown only for a single-day filter, or when no range is set, and
        ' only while the day grid is visible.
        If ff_fechaFiltroDesde.FechaSeleccionada <> Nothing And ff_fechaFiltroHasta.FechaSeleccionada <> Nothing Then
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
    ''' Builds a seven-column table with one column per day from f_dtt_crearDia, and fills rows by
    ''' index. Row i of column k holds day k's i-th entry. For example, a Monday with 3 entries and
    ''' a Tuesday with 1 give 3 rows, with Tuesday filled only in row 0 and DBNull below. Each
    ''' cell's text, "ids|date", is turned into a visit table later by s_mostrarVisitas.
    ''' </summary>
    Private Sub s_cargarSemana()
        Dim v_dat_fecha As Date = Calendario4meses1.a_dat_fechaSeleccionada
        Dim v_dtt_dia As DataTable
        Dim v_dtt_consolidado As New DataTable
        Dim v_byt_contador As Byte = 0
        Dim v_int_index As Integer = 0

        Do While v_byt_contador < 7
            v_dtt_dia = f_dtt_crearDia(v_dat_fecha.AddDays(v_byt_contador))
            v_dtt_consolidado.Columns.Add(v_dtt_dia.Columns(0).ColumnName)
            v_int_index = 0
            Do While v_int_index < v_dtt_dia.Rows.Count
                If v_dtt_consolidado.Rows.Count > v_int_index Then
                    v_dtt_consolidado.Rows(v_int_index)(v_dtt_dia.Columns(0).ColumnName) = v_dtt_dia.Rows(v_int_index)(0)
                Else
                    Dim v_dtr_row As DataRow = v_dtt_consolidado.NewRow()
                    v_dtr_row(v_dtt_dia.Columns(0).ColumnName) = v_dtt_dia.Rows(v_int_index)(0)
                    v_dtt_consolidado.Rows.Add(v_dtr_row)
                End If
                v_int_index += 1
            Loop
            v_byt_contador += CByte(1)
        Loop
        grd_visitas.AllowSorting = True
        grd_visitas.AutoGenerateColumns = True
        grd_visitas.DataSource = v_dtt_consolidado
        grd_visitas.DataBind()
        lbl_fechaSel.Text = ""
    End Sub

    ''' <summary>
    ''' Prepares the day grid. It sets the programming dates and hours, marks each visit as in the
    ''' catalog or not, sets its style code, binds the grid, and attaches programming tooltips to
    ''' the OT links. It adds columns to m_dtt_visitas, so it must run only on a table just loaded
    ''' by s_cargarVisitas. Adding a column name a second time would throw.
    ''' </summary>
    Private Sub s_cargarDia()
        Dim v_dtw_ots As DataView
        Dim v_dat_fecha As Date = Calendario4meses1.a_dat_fechaSeleccionada
        Dim v_str_programaciones As String = ""
        ' The view is used only to test, one visit id at a time, whether a visit appears in the
        ' catalog.
        v_dtw_ots = New DataView(samm_datos.cnt_visitaFija_catalogo.f_dttcnt_visitaFija_catalogos("1=1) group by (id_visitaFija", "1", "id_visitaFija", web.f_str_empresaActual("cnt_visitaFija")), "", "", DataViewRowState.CurrentRows)

        ' Company-level hour parameters used as the default programming hours. An empty one leaves
        ' the matching hour picker unchanged.
        Dim v_str_fechaini As String = Aplicacion.f_str_parametroGeneral(enu_config.cnt_hora_programacion_devolucion.ToString, "ots", web.f_str_empresaActual)
        Dim v_str_fechafin As String = Aplicacion.f_str_parametroGeneral(enu_config.cnt_hora_programacion_recepcion.ToString, "ots", web.f_str_empresaActual)

        ' The shift button follows the role's "editar" permission on cnt_visitaFija.
        bti_corrimiento.Enabled = Contrato.f_bol_permisoCronograma(CInt(web.f_str_rolActual), "cnt_visitaFija", "editar")
        If t_int_fecha = 1 Then
            fecFechaIni.FechaSeleccionada = ff_fechaFiltroDesde.FechaSeleccionada
            fecFechaFin.FechaSeleccionada = ff_fechaFiltroHasta.FechaSeleccionada
            t_int_fecha = 0
        Else
            ' Only the text before the first ":" of the parameter is used, as the hour; minutes
            ' become 0. An empty parameter gives hour 0.
            fecFechaIni.FechaSeleccionada = New DateTime(v_dat_fecha.Year, v_dat_fecha.Month, v_dat_fecha.Day, CInt(Val(v_str_fechaini.Split(CType(":", Char))(0))), 0, 0)
            fecFechaFin.FechaSeleccionada = fecFechaIni.FechaSeleccionada
        End If

        If Not v_str_fechaini = "" Then
            fecHoraIni.FechaSeleccionada = CDate(v_str_fechaini)
        End If

        If Not v_str_fechafin = "" Then
            fecHoraFin.FechaSeleccionada = CDate(v_str_fechafin)
        End If


        busTecnicos.s_enlazar()
        ' Rebinding the weekday list restores the Monday-to-Friday preselection every time the day
        ' grid loads.
        s_enlazarDias()
        m_dtt_visitas.Columns.Add("estilo")
        m_dtt_visitas.Columns.Add("catalogo", GetType(Boolean))
        ' The OT id is copied under a column name without the dot, next to the original
        ' "id_documento.ot".
        m_dtt_visitas.Columns.Add("id_documento_ot", GetType(Integer))
        Dim v_dtr_visita As DataRow
        For Each v_dtr_visita In m_dtt_visitas.Rows
            ' A visit is marked as catalogued when its id appears among the catalog's
            ' id_visitaFija values.
            v_dtw_ots.RowFilter = "id_visitaFija=" & v_dtr_visita("id")
            If v_dtw_ots.ToTable().Rows.Count > 0 Then
                v_dtr_visita("catalogo") = True
            Else
                v_dtr_visita("catalogo") = False
            End If
            v_dtr_visita("estilo") = f_str_estiloVisita(v_dtr_visita)
            v_dtr_visita("id_documento_ot") = v_dtr_visita("id_documento.ot")
        Next
        grd_visitas_dia.DataSource = m_dtt_visitas
        grd_visitas_dia.DataBind()

        Dim v_grv_row As GridViewRow
        Dim v_hyp_ot As HyperLink

        If grd_visitas_dia.Rows.Count > 0 Then
            ' The header checkbox calls s_checkTodo with the row count so it can tick or untick
            ' every row.
            CType(grd_visitas_dia.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodo(this," & CStr(grd_visitas_dia.Rows.Count) & ");"
            For Each v_grv_row In grd_visitas_dia.Rows
                v_hyp_ot = CType(v_grv_row.FindControl("hyp_ot"), HyperLink)
                ' The OT link's URL is expected to end in "?id=N", and the text after its first
                ' "=" is parsed. For example "...ot.aspx?id=42" gives 42. Only positive ids get a
                ' programming tooltip, and only when f_str_programaciones returns text.
                If CDbl(v_hyp_ot.NavigateUrl.Split(CType("=", Char))(1)) > 0 Then
                    v_str_programaciones = f_str_programaciones(CInt(v_hyp_ot.NavigateUrl.Split(CType("=", Char))(1)), web.f_str_empresaActual)
                    If v_str_programaciones <> "" Then
                        v_hyp_ot.Attributes.Item("onmouseover") = "javascript:s_mostrarBocadillo(event, '" & v_str_programaciones & "') ;"
                        v_hyp_ot.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo();"
                    End If
                End If
                v_hyp_ot = Nothing
            Next
        End If

        ' Shows the selected day as an upper-case weekday, day and month, followed by the number
        ' of loaded visits.
        lbl_fechaSel.Text = Format(v_dat_fecha, "dddd dd MMMM").ToUpper & " - " & Resources.res_etiquetas_cnt.visitas & ": " & CStr(m_dtt_visitas.Rows.Count)
    End Sub


    Public Function GetHeaderText() As String
        Dim v_str_texto As String
        v_str_texto = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cnt_contrato_proveedor")
        Return v_str_texto
    End Function

    ''' <summary>
    ''' Builds one day's column. For each equipment, the first visit on that day produces one cell
    ''' "id$id$...|fechaIngles" listing all of that equipment's visits that day. Its later visits
    ''' are skipped through the "|IdEquipo|" list. The count appended to the column name counts
    ''' every visit. Example: equipment 8 with visits 101 and 102 and equipment 9 with visit 103
    ''' give "101$102|...", "103|..." and the column name "lunes$3$3".
    ''' </summary>
    Private Function f_dtt_crearDia(ByVal t_fecha As Date) As DataTable
        Dim v_dtt_retorno As New DataTable
        Dim v_int_contador As Integer = 0
        Dim v_str_ids As String = ""
        ' The weekday name depends on the current culture. The trailing "$" leaves room for the
        ' count appended at the end.
        Dim v_str_nombre As String = Format(t_fecha, "dddd") & "$" & CStr(t_fecha.Day) & "$"
        v_dtt_retorno.Columns.Add(New DataColumn(v_str_nombre))
        For Each v_dtr_visita As DataRow In m_dtt_visitas.Rows
            ' Half-open range from midnight to the next midnight, so a visit at any time of day
            ' belongs to exactly one day.
            If (v_dtr_visita("fecha") >= t_fecha) And (v_dtr_visita("fecha") < t_fecha.AddDays(1)) Then
                Dim v_dtr_visitaEqu() As DataRow = m_dtt_visitas.Select("IdEquipo=" & v_dtr_visita("IdEquipo"))
                Dim v_str_filtro As String = ""
                For Each v_dtr_filtro As DataRow In v_dtr_visitaEqu
                    If (v_dtr_filtro("fecha") >= t_fecha) And (v_dtr_filtro("fecha") < t_fecha.AddDays(1)) Then
                        v_str_filtro = v_str_filtro & "," & v_dtr_filtro("id")
                    End If
                Next
                ' Leading comma removed. The outer visit always matches here, so the list is never
                ' empty.
                v_dtr_visitaEqu = m_dtt_visitas.Select("id in (" & v_str_filtro.Substring(1) & ")")
                Dim v_dtr_nueva As DataRow = v_dtt_retorno.NewRow
                For Each v_dtr_visitaEquTemp As DataRow In v_dtr_visitaEqu
                    If Not v_str_ids.Contains("|" & v_dtr_visitaEquTemp("IdEquipo") & "|") Then
                        If v_dtr_nueva(v_str_nombre) Is DBNull.Value Then
                            ' The first id written is the outer visit's own id. It is also the
                            ' first row of its equipment in table order, since any earlier row
                            ' would already have put the equipment in the seen list.
                            v_dtr_nueva(v_str_nombre) = v_dtr_nueva(v_str_nombre) & v_dtr_visita("id")
                        Else
                            v_dtr_nueva(v_str_nombre) = v_dtr_nueva(v_str_nombre) & "$" & v_dtr_visitaEquTemp("id")
                        End If
                    End If
                Next

                If Not v_dtr_nueva(v_str_nombre) Is DBNull.Value Then
                    v_dtr_nueva(v_str_nombre) = v_dtr_nueva(v_str_nombre) & "|" & v_dtr_visita("fechaIngles")
                    v_dtt_retorno.Rows.Add(v_dtr_nueva)
                End If

                v_str_ids = v_str_ids & "|" & v_dtr_visita("IdEquipo") & "|"
                v_int_contador = v_int_contador + 1
            End If
        Next

        ' The visit count becomes the third "$" part that RowDataBound shows in the header.
        v_dtt_retorno.Columns(0).ColumnName = v_dtt_retorno.Columns(0).ColumnName & CStr(v_int_contador)
        Return v_dtt_retorno
    End Function

    ''' <summary>
    ''' Builds the clickable one-cell table for a group of visits of one equipment. In order it
    ''' holds a rental icon if the equipment is rented, the first visit's OT link, detail lines
    ''' chosen by the preference, and then one line per visit. Clicking it posts back with all the
    ''' ids joined by "|".
    ''' </summary>
    Private Function f_tbl_visita(ByVal p_dtr_visita() As DataRow) As Table
        Dim v_bol_aplica As Boolean
        Dim v_dtr_visita As DataRow
        Dim v_tbc_celda As TableCell
        Dim v_lbl_diccionario As Label
        Dim v_lbl_estaticos As Label
        Dim v_tbr_tbq_fila As New TableRow
        Dim v_hyp_ot As HyperLink
        Dim v_str_ot As String
        Dim v_str_alquiler As String
        Dim v_str_id As String
        Dim v_tbl_visita As New Table
        v_tbc_celda = New TableCell
        v_str_ot = ""

        Dim v_bol_aplicaTodos As Boolean = CBool(IIf(a_str_Detalles = "", True, False))
        v_dtr_visita = p_dtr_visita(0)

        v_hyp_ot = New HyperLink
        v_str_id = ""
        ' The rental detail comes as "id|html". The id goes into the icon's link and the html into
        ' its tooltip. An empty string means no current rental and no icon.
        v_str_alquiler = f_str_obtenerDetalleAlquiler(CInt(p_dtr_visita(0)("idequipo")))

        v_lbl_estaticos = New Label
        If v_str_alquiler <> "" Then

            v_hyp_ot.ImageUrl = "~/images/iconos/prestamo.gif"
            v_hyp_ot.Text = "-"
            v_hyp_ot.NavigateUrl = "../../forms/doc/doc_documento_alquiler.aspx?id=" & v_str_alquiler.Split(CType("|", Char))(0)

            v_hyp_ot.Attributes.Item("onmouseover") = "javascript:s_mostrarBocadillo(event, '" & v_str_alquiler.Split(CType("|", Char))(1) & "') ;"
            v_hyp_ot.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo();"
            v_hyp_ot.Attributes.Item("style") = "align:right;"
            v_tbc_celda.Controls.Add(v_hyp_ot)
            v_lbl_estaticos.Text = "</br>"
            v_tbc_celda.Controls.Add(v_lbl_estaticos)
        End If
        ' The control ID is made unique per cell from the first visit's id.
        v_tbl_visita.ID = "tbl_vis_" & v_dtr_visita("id")

        v_lbl_estaticos = New Label
        ' Only the first visit's OT is linked. The tooltip lists its programmings when there are
        ' any.
        If p_dtr_visita(0)("id_documento.ot") > 0 Then

            v_hyp_ot = New HyperLink
            v_hyp_ot.Target = "_blank"
            v_hyp_ot.CssClass = "lnk"
            v_hyp_ot.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & p_dtr_visita(0)("id_documento.ot")
            v_hyp_ot.Text = p_dtr_visita(0)("prefijo") & "-" & p_dtr_visita(0)("numero")

            v_str_ot = f_str_programaciones(CInt(p_dtr_visita(0)("id_documento.ot")), web.f_str_empresaActual)
            If v_str_ot <> "" Then
                v_hyp_ot.Attributes.Item("onmouseover") = "javascript:s_mostrarBocadillo(event, '" & v_str_ot & "') ;"
                v_hyp_ot.Attributes.Item("onmouseout") = "javascript:ocultar_bocadillo();"
            End If

            v_tbc_celda.Controls.Add(v_hyp_ot)

            v_lbl_estaticos.Text &= "</br>"
        End If

        v_tbc_celda.Style.Item("white-space") = "normal"
        v_lbl_estaticos.CssClass = "lbl_textoCronograma"
        ' After an OT link the label holds "</br>", which becomes a single "<br/>" here. Otherwise
        ' it stays empty.
        v_lbl_estaticos.Text = CStr(IIf(v_lbl_estaticos.Text = "", "", "<br/>"))
        ' f_str_ajusteEstilofila flips this flag through ByRef for every field it prints, so
        ' printed lines alternate between a black span and plain text.
        v_bol_aplica = True
        ' A token matches when it is the first element (followed by "|"), the last (preceded by
        ' "|"), or enclosed in "|" on both sides. The same test is repeated for each field below.
        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.contrato & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.contrato) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.contrato & "|") Then
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("contrato") & " - " & v_dtr_visita("numero_contrato"), v_bol_aplica)
        End If
        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.equipo & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.equipo) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.equipo & "|") Then
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("equipo"), v_bol_aplica)
        End If
        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.cat_equ & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.cat_equ) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.cat_equ & "|") Then
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("cat_equ"), v_bol_aplica)
        End If
        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.equiposerial & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.equiposerial) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.equiposerial & "|") Then
            ' Not v_bol_aplica is an expression, so ByRef receives a temporary copy. The serial is
            ' printed with the opposite style and does not advance the alternation.
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("equipo_serial"), Not v_bol_aplica)
        End If

        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.equipodireccion & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.equipodireccion) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.equipodireccion & "|") Then
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("equipo_direccion"), v_bol_aplica)
        End If
        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.equipotelefono & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.equipotelefono) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.equipotelefono & "|") Then
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("equipo_telefono"), v_bol_aplica)
        End If

        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.horometro & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.horometro) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.horometro & "|") Then
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("horometro"), v_bol_aplica)
        End If

        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.tercero & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.tercero) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.tercero & "|") Then
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("tercero_nombrecorto"), v_bol_aplica)
        End If

        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.sucursal & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.sucursal) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.sucursal & "|") Then
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("sucursal"), v_bol_aplica)
        End If

        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.zona & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.zona) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.zona & "|") Then
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("zona"), v_bol_aplica)
        End If

        If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.horometroEsperado & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.horometroEsperado) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.horometroEsperado & "|") Then
            v_lbl_estaticos.Text &= f_str_ajusteEstilofila(v_dtr_visita("horometroEsperado"), v_bol_aplica)
        End If
        v_lbl_estaticos.Text &= "</br>"
        v_lbl_estaticos.Style("cursor") = "pointer"
        v_tbc_celda.Controls.Add(v_lbl_estaticos)
        v_tbc_celda.Style.Item("padding") = "5px"
        v_tbc_celda.HorizontalAlign = HorizontalAlign.Right
        v_tbl_visita.BorderStyle = BorderStyle.Solid
        v_tbr_tbq_fila.Controls.Add(v_tbc_celda)
        v_tbl_visita.Controls.Add(v_tbr_tbq_fila)
        v_tbl_visita.CellPadding = 0
        v_tbl_visita.CellSpacing = 0
        ' The style class comes from f_str_estiloVisita. The loop below sets it again for each
        ' visit, so the last visit in the group decides the final class.
        v_tbl_visita.CssClass = "cronograma_" & f_str_estiloVisita(v_dtr_visita)
        For Each v_dtr_visita In p_dtr_visita
            v_lbl_diccionario = New Label
            v_tbc_celda.Style.Item("white-space") = "normal"
            v_lbl_diccionario.CssClass = "lbl_textoCronograma"
            v_lbl_diccionario.Text = CStr(IIf(v_lbl_diccionario.Text = "", "", "<br/>"))

            ' With the programacion field selected, each visit of the group adds its tempario in
            ' bold.
            If v_bol_aplicaTodos OrElse a_str_Detalles.StartsWith(cnt_Datosvisita.programacion & "|") OrElse a_str_Detalles.EndsWith("|" & cnt_Datosvisita.programacion) OrElse a_str_Detalles.Contains("|" & cnt_Datosvisita.programacion & "|") Then
                v_lbl_diccionario.Text &= "<span style=""color:black"" ><b>" & v_dtr_visita("tempario") & "</b></span><br/>"
            End If

            v_lbl_diccionario.Style("cursor") = "pointer"
            v_tbc_celda.Controls.Add(v_lbl_diccionario)
            v_tbc_celda.Style.Item("padding") = "5px"
            v_tbc_celda.HorizontalAlign = HorizontalAlign.Right
            v_tbl_visita.BorderStyle = BorderStyle.Solid
            v_tbr_tbq_fila.Controls.Add(v_tbc_celda)
            v_tbl_visita.Controls.Add(v_tbr_tbq_fila)
            v_tbl_visita.CellPadding = 0
            v_tbl_visita.CellSpacing = 0
            v_tbl_visita.CssClass = "cronograma_" & f_str_estiloVisita(v_dtr_visita)
            ' The ids are joined with "|", for example "101|102", which is the value the detail
            ' popup receives.
            If v_str_id = "" Then
                v_str_id = v_dtr_visita("id")
            Else
                v_str_id += "|" & v_dtr_visita("id")
            End If
        Next
        ' The click stores the ids in the page's hidden field and then runs the same postback as
        ' lnkSeleccionarVisita, whose handler opens the detail popup.
        v_tbl_visita.Attributes("onclick") = "MM_findObj('" & hddIdVisita.ClientID & "').value='" & v_str_id & _
                "'; " & Page.ClientScript.GetPostBackClientHyperlink(lnkSeleccionarVisita, "")

        Return v_tbl_visita
    End Function

    ''' <summary>
    ''' Wraps the value in a black span when the flag is set, ends it with a line break, and flips
    ''' the caller's flag for the next field.
    ''' </summary>
    Private Function f_str_ajusteEstilofila(ByVal p_str_valor As String, ByRef p_bol_aplica As Boolean) As String
        Dim v_str_etiquta As String = ""

        If p_bol_aplica Then
            v_str_etiquta = "<span style=""color:black"" >" & p_str_valor & "</span><br/>"
        Else
            v_str_etiquta = p_str_valor & "<br/>"
        End If

        p_bol_aplica = Not p_bol_aplica
        Return v_str_etiquta
    End Function

    ''' <summary>
    ''' Returns the style code as text. A visit with an OT gives "5" when the OT state code is "CER"
    ''' and "4" otherwise. A visit without an OT gives "2" when its date is later than now and "6"
    ''' otherwise. For example, an OT-less visit dated yesterday gives "6", so its table class is
    ''' "cronograma_6".
    ''' </summary>
    Private Function f_str_estiloVisita(ByVal p_dtr_visita As DataRow) As String
        Dim v_str_respuesta As String = ""

        If p_dtr_visita("id_documento.ot") > 0 Then
            If p_dtr_visita("codigoEstadoOT") = "CER" Then
                Return v_str_respuesta & 5
            Else
                Return v_str_respuesta & 4
            End If
        Else
            If p_dtr_visita("fecha") > Now Then
                Return v_str_respuesta & 2
            Else
                Return v_str_respuesta & 6
            End If
        End If

    End Function

    ''' <summary>
    ''' In week mode, each grid cell holding "ids|date" gets a visit table built from those ids. For
    ''' example "101$102|..." selects "Id in (101,102)". In day mode, each row's style image gets
    ''' the same hidden-field-and-postback click as the week tables, using the row's hidden visit
    ''' id.
    ''' </summary>
    Private Sub s_mostrarVisitas()
        Dim v_grv_row As GridViewRow
        Dim v_bty_iContador As Byte
        Dim v_hdd_idVisita As HiddenField
        Dim v_img_estilo As Image
        Dim v_grv_fila As GridViewRow

        If Calendario4meses1.a_bln_seleccionarSemana Then
            For Each v_grv_row In grd_visitas.Rows
                ' The counter is a Byte, which is enough for the seven day columns.
                For v_bty_iContador = 0 To CByte(v_grv_row.Cells.Count - 1)
                    If v_grv_row.Cells(v_bty_iContador).Text.Contains("|") Then
                        v_grv_row.Cells(v_bty_iContador).Controls.Add(f_tbl_visita(m_dtt_visitas.Select("Id in (" & v_grv_row.Cells(v_bty_iContador).Text.Split(CType("|", Char))(0).Replace("$", ",") & ")")))
                    End If
                Next
            Next
        Else
            For Each v_grv_fila In grd_visitas_dia.Rows
                v_img_estilo = CType(v_grv_fila.FindControl("img_estilo"), Image)
                v_hdd_idVisita = CType(v_grv_fila.FindControl("hddIdVisita"), HiddenField)

                v_img_estilo.Attributes("onclick") = "MM_findObj('" & hddIdVisita.ClientID & "').value='" & v_hdd_idVisita.Value & _
                        "'; " & Page.ClientScript.GetPostBackClientHyperlink(lnkSeleccionarVisita, "")
            Next
        End If

    End Sub

    ''' <summary>
    ''' Colors the calendar from five months of visits starting at the displayed month. Rows are
    ''' grouped by date, so rows of the same date must be consecutive. For each day it counts visits
    ''' with an OT (total), those whose OT state is "CER" (realizadas) and visits without an OT
    ''' (pedidas), then picks a color. The resulting date/color table is handed to the calendar.
    ''' </summary>
    Private Sub s_crearFechasCalendario()
        Dim v_dtt_visitas, v_dtt_fechas As DataTable
        Dim v_dtr_fechas As DataRow
        Dim v_dat_fechaActual As Date
        Dim v_enu_color As enu_coloresCalendario
        Dim v_dat_fechaIni As Date = Calendario4meses1.a_dat_fechaMostrada
        Dim v_int_realizadas As Integer = 0
        Dim v_int_pedidas As Integer = 0
        Dim v_int_total As Integer = 0
        Dim v_dtr_visita As DataRow

        v_dtt_visitas = Contrato.f_dtt_visitasCronograma(v_dat_fechaIni, v_dat_fechaIni.AddMonths(5), m_str_filtro, web.f_str_empresaActual("cnt_visitaFija"))

        v_dtt_fechas = New DataTable
        v_enu_color = enu_coloresCalendario.t_str_blanco
        v_dat_fechaActual = Nothing
        v_int_realizadas = 0
        v_int_pedidas = 0


        'Aquí ya tenemos los datos, el estilo de la fecha se define
        'según la levada
        v_int_total = 0
        v_dtt_fechas.Columns.Add("fecha", GetType(DateTime))
        v_dtt_fechas.Columns.Add("estilo", GetType(Integer))
        For Each v_dtr_visita In v_dtt_visitas.Rows

            ' A change of date closes the previous group. Nothing as a Date equals Date.MinValue,
            ' which marks that no group has been opened yet.
            If v_dat_fechaActual <> CDate(v_dtr_visita("fecha")).Date Then
                If v_dat_fechaActual <> Nothing Then
                    ' Example: a past day with 3 OT visits, 2 of them closed and none pending,
                    ' ends as t_str_naranja. A future day with 1 pending visit and no OTs is also
                    ' t_str_naranja, while a future day mixing both is t_str_amarillo. The grouped
                    ' date is at midnight, so today compares as not later than Now and follows the
                    ' past-day rules.
                    If v_int_total = v_int_realizadas And v_int_pedidas = 0 Then
                        v_enu_color = enu_coloresCalendario.t_str_verde
                    ElseIf v_dat_fechaActual > Now Then
                        If v_int_pedidas = 0 Then
                            v_enu_color = enu_coloresCalendario.t_str_amaVerde
                        ElseIf v_int_total = 0 Then
                            v_enu_color = enu_coloresCalendario.t_str_naranja
                        Else
                            v_enu_color = enu_coloresCalendario.t_str_amarillo
                        End If

                    ElseIf v_int_pedidas > 0 Then
                        v_enu_color = enu_coloresCalendario.t_str_rojo
                    ElseIf v_int_total > v_int_realizadas Then
                        v_enu_color = enu_coloresCalendario.t_str_naranja

                    End If

                    v_dtr_fechas = v_dtt_fechas.NewRow()

                    v_dtr_fechas("fecha") = v_dat_fechaActual
                    v_dtr_fechas("estilo") = v_enu_color

                    v_dtt_fechas.Rows.Add(v_dtr_fechas)

                End If

                v_dat_fechaActual = CDate(v_dtr_visita("fecha")).Date
                v_enu_color = enu_coloresCalendario.t_str_blanco
                v_int_realizadas = 0
                v_int_pedidas = 0
                v_int_total = 0

            End If

            ' Visits with an OT count toward total, and also toward realizadas when that OT is
            ' closed. Visits without an OT count as pedidas.
            If v_dtr_visita("id_documento.ot") > 0 Then
                v_int_total = v_int_total + 1
                If v_dtr_visita("codigoestadoot") = "CER" Then
                    v_int_realizadas = v_int_realizadas + 1
                End If
            Else
                v_int_pedidas = v_int_pedidas + 1
            End If

        Next

        ' The last group has no following date to close it, so it is colored here with the same
        ' rules.
        If v_dat_fechaActual <> Nothing Then
            If v_int_total = v_int_realizadas And v_int_pedidas = 0 Then
                v_enu_color = enu_coloresCalendario.t_str_verde
            ElseIf v_dat_fechaActual > Now Then
                If v_int_pedidas = 0 Then
                    v_enu_color = enu_coloresCalendario.t_str_amaVerde
                ElseIf v_int_total = 0 Then
                    v_enu_color = enu_coloresCalendario.t_str_naranja
                Else
                    v_enu_color = enu_coloresCalendario.t_str_amarillo
                End If

            ElseIf v_int_pedidas > 0 Then
                v_enu_color = enu_coloresCalendario.t_str_rojo
            ElseIf v_int_total > v_int_realizadas Then
                v_enu_color = enu_coloresCalendario.t_str_naranja

            End If
            v_dtr_fechas = v_dtt_fechas.NewRow()
            v_dtr_fechas("fecha") = v_dat_fechaActual
            v_dtr_fechas("estilo") = v_enu_color
            v_dtt_fechas.Rows.Add(v_dtr_fechas)
        End If

        Calendario4meses1.a_dtt_fechas = v_dtt_fechas
    End Sub

    ''' <summary>
    ''' Returns the largest number of comma-separated items in any "."-separated part. For example
    ''' "1,2.3,4,5" gives 3.
    ''' </summary>
    Private Function f_int_tamanioVector(ByVal p_str_fechas As String) As Integer
        Dim v_int_size As Integer = 0
        For Each v_str_dia As String In p_str_fechas.Split(CType(".", Char))
            If v_str_dia.Split(","c).Length > v_int_size Then
                v_int_size = v_str_dia.Split(","c).Length
            End If
        Next
        Return v_int_size
    End Function

    ''' <summary>
    ''' Each finder with a selection adds a clause starting with "and". The first four characters
    ''' are then dropped, which removes "and " and also " and" from the space-led clauses. For
    ''' example " and equ.id_tercero in (4)" becomes " equ.id_tercero in (4)". The result replaces
    ''' m_str_filtro, and the visits are reloaded.
    ''' </summary>
    Private Sub s_ejecutarFiltro()
        Dim v_str_condicion As String = ""
        If bus_tipocontrato.ValorSeleccionado > 0 Then
            v_str_condicion = v_str_condicion & "and (con.id_tipocontrato=" & CStr(bus_tipocontrato.ValorSeleccionado) & ")"
        End If

        Dim v_str_contratos As String = f_str_listaIds(bus_contrato.ValorSeleccionado)
        If v_str_contratos <> "" Then
            v_str_condicion = v_str_condicion & "and CE.id_contrato in(" & v_str_contratos & ")"
        End If

        Dim v_str_temparios As String = f_str_listaIds(bus_tempario.ValorSeleccionado)
        If v_str_temparios <> "" Then
            v_str_condicion = v_str_condicion & "and vis.[id_catalogo.tempario] in(" & v_str_temparios & ")"
        End If

        Dim v_str_proveedores As String = f_str_listaIds(bus_terceroProveedor.ValorSeleccionado)
        If v_str_proveedores <> "" Then
            ' SQL evaluates AND before OR. So this keeps visits with no config contract whose
            ' contract's service provider is listed, together with visits whose config contract
            ' provider is listed.
            v_str_condicion = v_str_condicion & "and (vis.id_configContrato=0 and (con.id_tercero_servicio in(" & v_str_proveedores & ")) or cfc.id_tercero_proveedor in(" & v_str_proveedores & "))"
        End If

        Dim v_str_equipos As String = f_str_listaIds(bus_equipo.ValorSeleccionado)
        If v_str_equipos <> "" Then
            v_str_condicion = v_str_condicion & "and CE.id_equipo in(" & v_str_equipos & ")"
        End If


        Dim v_str_terceros As String = f_str_listaIds(bus_tercero.ValorSeleccionado)
        If v_str_terceros <> "" Then
            v_str_condicion = v_str_condicion & "and con.id_tercero in(" & v_str_terceros & ")"
        End If

        Dim v_str_compradores As String = f_str_listaIds(bus_terceroComprador.ValorSeleccionado)
        If v_str_compradores <> "" Then
            v_str_condicion = v_str_condicion & "and equ.id_tercero_comprador in(" & v_str_compradores & ")"
        End If

        If bus_sucursal.ValorSeleccionado <> "" Then
            ' Branches skip f_str_listaIds. Each chosen branch is expanded through
            ' f_str_sucursalesSeleccionadas.
            v_str_condicion = v_str_condicion & "and equ.id_sucursal in(" & f_str_sucursalesSeleccionadas(bus_sucursal.ValorSeleccionado) & ")"
        End If

        ' Selected zones are widened by two levels. For example zone 4 with children 5 and 6, and
        ' grandchild 9 under 5, gives "4,5,6,9". With no children, only the selected zones are
        ' used.
        Dim v_str_zonas As String = f_str_listaIds(bus_zona.ValorSeleccionado)
        If v_str_zonas <> "" Then
            Dim v_dtt_zonasHijas As DataTable
            v_dtt_zonasHijas = samm_datos.gen_zona.f_dttgen_zonas("id_zona in (" & v_str_zonas & ")", "", "id", web.f_str_empresaActual())
            Dim v_str_zonasHijas As String = ""
            Dim v_str_zonasNietas As String = ""
            Dim v_str_zonaSeleccionadaHijas As String = v_str_zonas


            If v_dtt_zonasHijas.Rows.Count > 0 Then
                v_str_zonasHijas = Miscelanea.f_str_campoToComas(v_dtt_zonasHijas, "id", ",")
                Dim v_dtt_zonasHijasNietas As DataTable = samm_datos.gen_zona.f_dttgen_zonas("id_zona in (" & v_str_zonasHijas & ")", "", "id", web.f_str_empresaActual())
                If v_dtt_zonasHijasNietas.Rows.Count > 0 Then
                    v_str_zonasNietas &= Miscelanea.f_str_campoToComas(v_dtt_zonasHijasNietas, "id", ",")
                    v_str_zonaSeleccionadaHijas = v_str_zonaSeleccionadaHijas & "," & v_str_zonasHijas & "," & v_str_zonasNietas
                Else
                    v_str_zonaSeleccionadaHijas = v_str_zonaSeleccionadaHijas & "," & v_str_zonasHijas
                End If

                v_str_condicion = v_str_condicion & "and equ.id_zona in(" & v_str_zonaSeleccionadaHijas & ")"
            ElseIf v_str_zonas <> "" Then
                v_str_condicion = v_str_condicion & "and equ.id_zona in(" & v_str_zonas & ")"
            End If
        End If

        Dim v_str_familias As String = f_str_listaIds(bus_familia.ValorSeleccionado)
        If v_str_familias <> "" Then
            v_str_condicion = v_str_condicion & " and equ.[id_catalogo.equipo] in (select id  from [view_cat_catalogo_equipo] where  cat_catalogo_equipo_id_familia in (" + v_str_familias + "))"
        End If
        Dim v_str_tercerosEquipo As String = f_str_listaIds(bus_tercero_equipo.ValorSeleccionado)
        If v_str_tercerosEquipo <> "" Then
            v_str_condicion = v_str_condicion & " and equ.id_tercero in (" + v_str_tercerosEquipo + ")"
        End If
        Dim v_str_modelos As String = f_str_listaIds(bus_modelo.ValorSeleccionado)
        If v_str_modelos <> "" Then
            v_str_condicion = v_str_condicion & " and equ.[id_catalogo.equipo] in (" + v_str_modelos + ")"
        End If

        Dim v_str_centrosCosto As String = f_str_listaIds(bus_centroCosto.ValorSeleccionado)
        If v_str_centrosCosto <> "" Then
            v_str_condicion = v_str_condicion & " and equ.[id_centroCosto] in (" + v_str_centrosCosto + ")"
        End If

        If v_str_condicion = "" Then
            m_str_filtro = ""
        Else
            m_str_filtro = v_str_condicion.Substring(4)
        End If
        s_cargarVisitas()
    End Sub

    ''' <summary>
    ''' Splits the comma list, converts each piece with CInt, merges every branch's child-branch
    ''' table into one id table, and returns its ids comma-separated. An empty input returns "".
    ''' </summary>
    Private Function f_str_sucursalesSeleccionadas(ByVal p_str_idsSeleccionados As String) As String
        If Not p_str_idsSeleccionados = "" Then
            Dim v_dtt_sucursalesHijas As New DataTable
            v_dtt_sucursalesHijas.Columns.Add("id", GetType(Integer))

            For Each v_str_sucursal As String In p_str_idsSeleccionados.Split(","c)
                v_dtt_sucursalesHijas.Merge(samm_datos.ter_sucursal.f_dtt_sucursaleshijas(CInt(v_str_sucursal), "id"))
            Next
            Return Miscelanea.f_str_campoToComas(v_dtt_sucursalesHijas, "id", ",")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Shifts each ticked day-grid visit to the date in fec_fechaOT, optionally moving its
    ''' following visits too. The visit is read before the shift so the log record keeps its
    ''' original date. The loop stops at the first ticked visit marked esPorTrabajo and shows the
    ''' error label; visits before it have already been shifted.
    ''' </summary>
    Private Sub s_ejecutarCorrimiento()
        Dim v_chb_check As CheckBox
        Dim v_int_idvisita As Integer
        Dim v_cnt_visita As samm_datos.cnt_visitaFija
        Dim v_cnt_corrimientovisita As samm_datos.cnt_corrimientoVisitaFija
        Dim v_lbl_idvisita As Label

        For Each v_grv_fila As GridViewRow In grd_visitas_dia.Rows
            v_chb_check = CType(v_grv_fila.FindControl("chb_seleccionar"), CheckBox)
            If v_chb_check.Checked Then
                v_lbl_idvisita = CType(v_grv_fila.FindControl("lbl_id"), Label)
                v_int_idvisita = CInt(v_lbl_idvisita.Text)
                If Not f_bol_proyecTemp(v_int_idvisita) Then
                    v_cnt_visita = New samm_datos.cnt_visitaFija(CInt(v_lbl_idvisita.Text), web.f_int_usuarioActual)
                    v_cnt_corrimientovisita = New samm_datos.cnt_corrimientoVisitaFija(web.f_int_usuarioActual)

                    v_cnt_corrimientovisita.a_int_id_visitaFija = v_cnt_visita.a_int_id
                    v_cnt_corrimientovisita.a_dat_fechaOriginal_ff = v_cnt_visita.a_dat_fecha_ff

                    Contrato.f_str_ejecutarCorrimiento(False, chb_corrimientoSiguientesVisitas.Checked, CInt(v_lbl_idvisita.Text), web.f_int_usuarioActual, fec_fechaOT.FechaSeleccionada, web.f_str_licencia(True), web.f_str_empresaActual)

                    v_cnt_corrimientovisita.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cnt_visitaFija"), Nothing)
                Else
                    lbl_mensajeError.Visible = True
                    Return
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates work orders for ticked visits that have none. Orders and contracts created in this
    ''' run are tracked so that visits of the same contract share one request document. With
    ''' chb_otrosEquipos ticked, a visit whose equipment and contract already got an OT here joins
    ''' that OT. Afterwards items are added or the OT is planned, and each distinct OT is detailed
    ''' and totalized once, before the visits are reloaded.
    ''' </summary>
    Private Sub s_crearOT()
        lbl_mensajeCrearOT.Text = ""

        Dim v_arl_visitasOT As New ArrayList
        Dim v_arl_visitasSOL As New ArrayList
        Dim v_chb_check As CheckBox
        Dim v_cnt_contratoEquipo As samm_datos.cnt_contratoEquipo
        Dim v_cnt_contrato As Contrato
        Dim v_doc_doc As samm_logica.Documento
        Dim v_dtt_datos As DataTable
        Dim v_int_ot As Integer
        Dim v_lbl_idvisita As Label
        Dim v_doc_solicitud As samm_datos.doc_documento_solicitud
        Dim v_doc_ot As samm_datos.doc_documento_ot
        Dim v_doc_solOt As samm_datos.doc_documento_ot
        Dim v_doc_visita As samm_datos.cnt_visitaFija
        Dim v_doc_documento_temp As samm_datos.doc_documento
        Dim v_str_texto_estado As String
        Dim v_dtt_subtipoDocSol As DataTable
        Dim v_doc_documento_solicitud As samm_datos.doc_documento_solicitud
        Dim v_drw_ordenesUnicas As DataRow
        Dim v_bln_cont As Boolean


        v_doc_doc = New samm_logica.Documento


        ' Untyped columns are Strings, which is why the row filters below quote their values.
        v_dtt_datos = New DataTable
        v_dtt_datos.Columns.Add("fecha")
        v_dtt_datos.Columns.Add("id_equipo")
        v_dtt_datos.Columns.Add("id_ot")
        v_dtt_datos.Columns.Add("id_contrato")
        v_dtt_datos.Columns.Add("id_visita")
        Dim v_int_idDocuemntoSol As Integer = 0
        ' Upper bounds are inclusive, so this holds one more row than the grid. Column 0 is a
        ' request id and column 1 its contract id, with v_int_indice the next free slot. Unused
        ' slots hold 0.
        Dim v_arr_id_Docuemntos_ugaciones(grd_visitas_dia.Rows.Count, 1) As Integer
        Dim v_int_indice As Integer = 0

        For Each v_grv_fila As GridViewRow In grd_visitas_dia.Rows
            v_chb_check = CType(v_grv_fila.FindControl("chb_seleccionar"), CheckBox)
            If v_chb_check.Checked Then
                v_lbl_idvisita = CType(v_grv_fila.FindControl("lbl_id"), Label)
                v_doc_visita = New samm_datos.cnt_visitaFija(CInt(v_lbl_idvisita.Text), web.f_int_usuarioActual)
                If v_doc_visita.a_int_id_documento_ot = 0 Then
                    v_cnt_contratoEquipo = New samm_datos.cnt_contratoEquipo(v_doc_visita.a_int_id_contratoEquipo, web.f_int_usuarioActual)
                    If chb_otrosEquipos.Checked Then
                        ' When this run already created an OT for the same contract, the request
                        ' created for that contract is reused and v_bln_cont stops a second one
                        ' from being made.
                        v_dtt_datos.DefaultView.RowFilter = " id_contrato=" & "'" & v_cnt_contratoEquipo.a_int_id_contrato & "'"
                        If v_dtt_datos.DefaultView.ToTable.Rows.Count > 0 Then
                            v_bln_cont = True
                            For index As Integer = 0 To grd_visitas_dia.Rows.Count - 1
                                If v_arr_id_Docuemntos_ugaciones(index, 1) = v_cnt_contratoEquipo.a_int_id_contrato Then
                                    v_int_idDocuemntoSol = v_arr_id_Docuemntos_ugaciones(index, 0)
                                    Exit For
                                End If
                            Next
                        Else
                            v_bln_cont = False
                        End If

                        v_dtt_datos.DefaultView.RowFilter = " id_equipo=" & "'" & v_cnt_contratoEquipo.a_int_id_equipo & "'  and id_contrato=" & "'" & v_cnt_contratoEquipo.a_int_id_contrato & "'"

                        If v_dtt_datos.DefaultView.ToTable.Rows.Count > 0 Then
                            'si el equipo y contrato existe sé actualiza la OT en la visita.
                            v_doc_visita.a_int_id_documento_ot = CInt(v_dtt_datos.DefaultView.ToTable.Rows(0)("id_ot"))
                            v_doc_visita.f_strActualizar(Nothing)


                            v_arl_visitasOT.Add(v_doc_visita)
                        Else
                            'nueva OT
                            v_arl_visitasSOL.Add(v_cnt_contratoEquipo.a_int_id_equipo)

                            v_doc_ot = samm_logica.Contrato.f_OT_nuevaOT(v_doc_visita, web.f_int_usuarioActual, web.f_str_licencia(True), web.f_str_empresaActual("doc_estadoTipoDocumento"), web.f_str_empresaActual("doc_prioridadDocumento"), web.f_str_empresaActual("doc_documento.ot"))

                            v_doc_visita.a_int_id_documento_ot = v_doc_ot.a_int_id
                            v_doc_visita.f_strActualizar(Nothing)
                            'Realizar enviar la ot creada por la API a aprobada

                            If Not v_doc_ot Is Nothing Then
                                v_doc_documento_temp = New samm_datos.doc_documento(v_doc_ot.a_int_id, web.f_int_usuarioActual)
                                ' The new OT is sent through the state-change API with its current
                                ' state id. Only when that call returns an empty string is the OT
                                ' read again, so the later update uses fresh data.
                                v_str_texto_estado = (New Documento).f_str_cambiarEstadoDocumentoAPI(v_doc_documento_temp, v_doc_ot.a_int_id_estadoTipoDocumento, web.f_str_empresaActual("doc_documento.ot"), web.f_str_licencia(True), web.f_int_usuarioActual, web.f_str_empresaActual("doc_documento.ot"), web.f_str_empresaActual("doc_documento.ot"), False, "", DateTime.MinValue, True, Nothing, Nothing, Nothing, True, "", System.Web.HttpContext.Current.Session.SessionID)

                                If v_str_texto_estado = "" Then
                                    v_doc_ot = New samm_datos.doc_documento_ot(v_doc_ot.a_int_id, web.f_int_usuarioActual)
                                End If
                            End If

                            'si envio la sol diligenciada con contratoEquipo.
                            If Not v_doc_ot Is Nothing Then
                                If v_doc_ot.a_int_id > 0 Then
                                    ' The contract's request subtype is found through the visit's
                                    ' contract-equipment link. A positive subtype creates one
                                    ' request per contract in this run. Zero means no request, and
                                    ' the OT is linked to 0.
                                    v_dtt_subtipoDocSol = samm_datos.cnt_contrato.f_dttcnt_contratos("id = (select id_contrato from cnt_contratoEquipo where id = " & v_doc_visita.a_int_id_contratoEquipo & ")", "", "id_subtipoDocumento_solicitud", "")

                                    If v_dtt_subtipoDocSol.Rows(0)(0) > 0 Then

                                        If v_bln_cont = False Then
                                            v_doc_documento_solicitud = samm_logica.Contrato.f_SOL_nuevaSOL(v_doc_visita, web.f_int_usuarioActual, CInt(v_dtt_subtipoDocSol.Rows(0)(0)), web.f_str_licencia(True), web.f_str_empresaActual("doc_estadoTipoDocumento"), web.f_str_empresaActual("doc_prioridadDocumento"), web.f_str_empresaActual("doc_documento.solicitud"))
                                            v_int_idDocuemntoSol = v_doc_documento_solicitud.a_int_id

                                            v_arr_id_Docuemntos_ugaciones(v_int_indice, 0) = v_int_idDocuemntoSol
                                            v_arr_id_Docuemntos_ugaciones(v_int_indice, 1) = v_cnt_contratoEquipo.a_int_id_contrato
                                            v_int_indice += 1
                                        End If
                                    ElseIf v_dtt_subtipoDocSol.Rows(0)(0) = 0 Then
                                        'No posee modelo.
                                        v_int_idDocuemntoSol = 0
                                    End If

                                End If
                            End If

                            ' The OT is linked to the request id that applies to its contract, or
                            ' 0.
                            v_doc_ot.a_int_id_documento = v_int_idDocuemntoSol
                            v_doc_ot.f_strActualizar(Nothing)


                            ' Each new OT is recorded with its equipment, contract and visit. The
                            ' record drives reuse in this loop and the distinct-OT pass
                            ' afterwards.
                            v_dtt_datos.Rows.Add(v_dtt_datos.NewRow)
                            v_dtt_datos.Rows(v_dtt_datos.Rows.Count - 1)("id_equipo") = v_cnt_contratoEquipo.a_int_id_equipo
                            v_dtt_datos.Rows(v_dtt_datos.Rows.Count - 1)("id_ot") = v_doc_visita.a_int_id_documento_ot
                            v_dtt_datos.Rows(v_dtt_datos.Rows.Count - 1)("id_contrato") = v_cnt_contratoEquipo.a_int_id_contrato
                            v_dtt_datos.Rows(v_dtt_datos.Rows.Count - 1)("id_visita") = v_doc_visita.a_int_id

                            v_arl_visitasOT.Add(v_doc_visita)
                        End If
                    Else
                        v_dtt_datos.DefaultView.RowFilter = " id_contrato=" & "'" & v_cnt_contratoEquipo.a_int_id_contrato & "'"
                        If v_dtt_datos.DefaultView.ToTable.Rows.Count > 0 Then
                            v_bln_cont = True
                            For index As Integer = 0 To grd_visitas_dia.Rows.Count - 1
                                If v_arr_id_Docuemntos_ugaciones(index, 1) = v_cnt_contratoEquipo.a_int_id_contrato Then
                                    v_int_idDocuemntoSol = v_arr_id_Docuemntos_ugaciones(index, 0)
                                    Exit For
                                End If
                            Next
                        Else
                            v_bln_cont = False
                        End If

                        ' Without chb_otrosEquipos, every valid visit gets its own OT, but a
                        ' request is still shared per contract. A visit failing validation only
                        ' sets the message.
                        If Contrato.f_bol_validarCrear_OT(v_doc_visita) Then
                            v_doc_ot = samm_logica.Contrato.f_OT_nuevaOT(v_doc_visita, web.f_int_usuarioActual, web.f_str_licencia(True), web.f_str_empresaActual("doc_estadoTipoDocumento"), web.f_str_empresaActual("doc_prioridadDocumento"), web.f_str_empresaActual("doc_documento.ot"))

                            v_doc_visita.a_int_id_documento_ot = v_doc_ot.a_int_id

                            v_doc_visita.f_strActualizar(Nothing)
                            v_arl_visitasOT.Add(v_doc_visita)


                            'Realizar enviar la ot creada por la API a aprobada

                            If Not v_doc_ot Is Nothing Then
                                v_doc_documento_temp = New samm_datos.doc_documento(v_doc_ot.a_int_id, web.f_int_usuarioActual)
                                v_str_texto_estado = (New Documento).f_str_cambiarEstadoDocumentoAPI(v_doc_documento_temp, v_doc_ot.a_int_id_estadoTipoDocumento, web.f_str_empresaActual("doc_documento.ot"), web.f_str_licencia(True), web.f_int_usuarioActual, web.f_str_empresaActual("doc_documento.ot"), web.f_str_empresaActual("doc_documento.ot"), False, "", DateTime.MinValue, True, Nothing, Nothing, Nothing, True, "", System.Web.HttpContext.Current.Session.SessionID)

                                If v_str_texto_estado = "" Then
                                    v_doc_ot = New samm_datos.doc_documento_ot(v_doc_ot.a_int_id, web.f_int_usuarioActual)
                                End If
                            End If

                            'si envio la sol diligenciada con contratoEquipo.
                            If Not v_doc_ot Is Nothing Then
                                If v_doc_ot.a_int_id > 0 Then
                                    v_dtt_subtipoDocSol = samm_datos.cnt_contrato.f_dttcnt_contratos("id = (select id_contrato from cnt_contratoEquipo where id = " & v_doc_visita.a_int_id_contratoEquipo & ")", "", "id_subtipoDocumento_solicitud", "")

                                    If v_dtt_subtipoDocSol.Rows(0)(0) > 0 Then
                                        'Validar si ya se creo un solocitud del contrato
                                        'para asignarle la misma a todos los equipos.
                                        'Sé tiene el arreglo de solicitudes creada con el id del documento y el id del contrato.
                                        If v_bln_cont = False Then
                                            v_doc_solicitud = samm_logica.Contrato.f_SOL_nuevaSOL(v_doc_visita, web.f_int_usuarioActual, CInt(v_dtt_subtipoDocSol.Rows(0)(0)), web.f_str_licencia(True), web.f_str_empresaActual("doc_estadoTipoDocumento"), web.f_str_empresaActual("doc_prioridadDocumento"), web.f_str_empresaActual("doc_documento.solicitud"))
                                            v_int_idDocuemntoSol = v_doc_solicitud.a_int_id

                                            v_arr_id_Docuemntos_ugaciones(v_int_indice, 0) = v_int_idDocuemntoSol
                                            v_arr_id_Docuemntos_ugaciones(v_int_indice, 1) = v_cnt_contratoEquipo.a_int_id_contrato
                                            v_int_indice += 1
                                        End If
                                    ElseIf v_dtt_subtipoDocSol.Rows(0)(0) = 0 Then
                                        'No posee modelo.
                                        v_int_idDocuemntoSol = 0
                                    End If

                                End If
                            End If

                            v_doc_ot.a_int_id_documento = v_int_idDocuemntoSol
                            v_doc_ot.f_strActualizar(Nothing)

                            v_dtt_datos.Rows.Add(v_dtt_datos.NewRow)
                            v_dtt_datos.Rows(v_dtt_datos.Rows.Count - 1)("id_equipo") = v_cnt_contratoEquipo.a_int_id_equipo
                            v_dtt_datos.Rows(v_dtt_datos.Rows.Count - 1)("id_ot") = v_doc_visita.a_int_id_documento_ot
                            v_dtt_datos.Rows(v_dtt_datos.Rows.Count - 1)("id_contrato") = v_cnt_contratoEquipo.a_int_id_contrato
                            v_dtt_datos.Rows(v_dtt_datos.Rows.Count - 1)("id_visita") = v_doc_visita.a_int_id
                        Else
                            lbl_mensajeCrearOT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "noSubtipo")
                        End If


                    End If


                End If
            End If

        Next

        ' When the general parameter is "1", OTs are planned with s_planearOT instead of receiving
        ' contract items per visit.
        Dim v_bol_planearOT As Boolean = (Aplicacion.f_str_parametroGeneral("planearOTpreventivaConSP", "cnt", web.f_str_empresaActual("gen_config")) = "1")

        v_doc_solOt = Nothing
        If Not v_bol_planearOT Then
            For Each v_doc_visita In v_arl_visitasOT
                ' The OT is read again for each visit, so an OT shared by several visits receives
                ' items from each of them.
                v_doc_solOt = New samm_datos.doc_documento_ot(v_doc_visita.a_int_id_documento_ot, web.f_int_usuarioActual)

                v_doc_doc.f_str_insertarItemContrato(v_doc_visita, v_doc_solOt, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual)
            Next
        End If

        v_cnt_contrato = New Contrato
        ' ToTable(True, "id_ot") keeps distinct OT ids, so an OT shared by several visits is
        ' planned and totalized once. The filter left by the loop above is cleared first, so every
        ' OT created in this run is taken.
        v_dtt_datos.DefaultView.RowFilter = ""
        For Each v_drw_ordenesUnicas In v_dtt_datos.DefaultView.ToTable(True, "id_ot").Rows

            v_int_ot = CInt(v_drw_ordenesUnicas("id_ot"))
            v_doc_solOt = New samm_datos.doc_documento_ot(v_int_ot, web.f_int_usuarioActual)


            If v_bol_planearOT Then v_cnt_contrato.s_planearOT(v_int_ot)

            v_cnt_contrato.s_setMotivoServicio(v_doc_solOt)

            lbl_mensajeCrearOT.Text &= samm_logica.Documento.f_str_guardarDetalleDocumento(v_int_ot, web.f_str_licencia(True), web.f_str_empresaActual("doc_documento"), web.f_int_usuarioActual, enu_tipoDocumento.ot)

            lbl_mensajeCrearOT.Text &= samm_logica.Documento.f_str_totalizarDocumento(v_int_ot, True, web.f_str_empresaActual("doc_documento"), web.f_int_usuarioActual)

        Next


        s_cargarVisitas()

    End Sub
    ''' <summary>
    ''' Copies the "v" parameter into the hidden field and opens the visit detail as if a visit had
    ''' been clicked.
    ''' </summary>
    Private Sub s_parametroURL()
        If Request.QueryString("v") <> "" Then
            hddIdVisita.Value = Request.QueryString("v")
            lnkSeleccionarVisita_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Moves the date back to the Monday of its week: Sunday goes back 6 days, and other days go
    ''' back DayOfWeek minus 1. For example Thursday (4) goes back 3 days. The print popup then
    ''' receives that Monday through the following Sunday as dd/MM/yyyy.
    ''' </summary>
    Private Sub s_establecerFiltroReporteSemana(ByVal p_dat_fecha As Date)
        Dim v_int_dia As Integer
        If p_dat_fecha.DayOfWeek = DayOfWeek.Sunday Then
            p_dat_fecha = p_dat_fecha.AddDays(-6)
        ElseIf p_dat_fecha.DayOfWeek <> DayOfWeek.Monday Then
            v_int_dia = CInt(p_dat_fecha.DayOfWeek)
            v_int_dia -= 1
            p_dat_fecha = p_dat_fecha.AddDays(0 - v_int_dia)
        End If
        bti_imprimir.OnClientClick = "javascript: popup_ventanaNuevo('cnt_visitafija','imp',null,null,'&qry=fecha_ff=" & Format(p_dat_fecha, "dd/MM/yyyy") & "|fecha_ff_b=" & Format(p_dat_fecha.AddDays(6), "dd/MM/yyyy") & "|acep=1');return false;"
    End Sub

    ''' <summary>
    ''' Builds calendar tooltips for four months from the displayed month. Visits are grouped by day
    ''' in two parallel lists: the first visit of a day gives "equipo-tempario", and each later one
    ''' appends a line break and "equipo - tempario".
    ''' </summary>
    Private Sub s_establecerToolTipEnCalendario()
        Dim v_dtt_datos As DataTable
        Dim v_dat_fecha As Date
        Dim v_dat_fechaFin As Date = Calendario4meses1.a_dat_fechaMostrada.AddMonths(4)
        Dim v_dat_fechaIni As Date = Calendario4meses1.a_dat_fechaMostrada
        Dim v_arl_fechas As ArrayList
        Dim v_arl_fechasDatos As ArrayList
        Dim v_dtr_datos As DataRow
        Dim v_int_indice As Integer

        v_dtt_datos = Contrato.f_dtt_visitasCronograma(v_dat_fechaIni, v_dat_fechaFin, m_str_filtro, web.f_str_empresaActual("cnt_visitaFija"))

        v_arl_fechas = New ArrayList

        v_arl_fechasDatos = New ArrayList
        For Each v_dtr_datos In v_dtt_datos.Rows
            v_dat_fecha = CDate(v_dtr_datos("fecha"))
            ' Formatting and parsing back drops the time part, so all visits of one day match the
            ' same list entry.
            v_dat_fecha = CDate(Format(v_dat_fecha, "dd/MM/yyyy"))
            If v_arl_fechas.Contains(v_dat_fecha) Then
                v_int_indice = v_arl_fechas.IndexOf(v_dat_fecha)
                v_arl_fechasDatos(v_int_indice) &= "<br/>" & v_dtr_datos("equipo") & " - " & v_dtr_datos("tempario")
            Else
                v_arl_fechas.Add(v_dat_fecha)
                v_arl_fechasDatos.Add(v_dtr_datos("equipo") & "-" & v_dtr_datos("tempario"))
            End If

        Next

        Calendario4meses1.a_strV_ToolTipXDia = v_arl_fechasDatos
        Calendario4meses1.a_datV_fechasToolTip = v_arl_fechas
        Calendario4meses1.a_bol_mostrarToolTip = True

    End Sub

    ''' <summary>
    ''' Runs the schedule adjustment once per equipment, and only for loaded visits marked
    ''' esPorTrabajo. Equipment already adjusted is remembered in the list. The visits are reloaded
    ''' afterwards.
    ''' </summary>
    Private Sub s_ajustaCronograma()
        Dim v_arr_enlazados As New ArrayList

        For Each v_dtr_fila As DataRow In m_dtt_visitas.Rows
            If Not v_arr_enlazados.Contains(v_dtr_fila("idEquipo")) And v_dtr_fila("esPorTrabajo") Then
                Contrato.s_ajustarCronograma(New samm_datos.cnt_contratoEquipo(CInt(v_dtr_fila("idContratoEquipo")), -1), web.f_int_usuarioActual, True, -1, web.f_str_licencia(True), web.f_str_empresaActual, web.f_str_empresaActual, web.f_str_empresaActual)
                v_arr_enlazados.Add(v_dtr_fila("idEquipo"))
            End If
        Next

        s_cargarVisitas()
    End Sub

    ''' <summary>
    ''' True only when the loaded visit with this id is marked esPorTrabajo. An id that is not among
    ''' the loaded rows gives False.
    ''' </summary>
    Private Function f_bol_proyecTemp(ByVal p_int_id As Integer) As Boolean
        Dim v_bol_proyecTemp As Boolean = False
        For Each v_dtr_fila As DataRow In m_dtt_visitas.Rows
            If v_dtr_fila("esPorTrabajo") And v_dtr_fila("id") = p_int_id Then
                v_bol_proyecTemp = True
                Exit For
            End If
        Next
        Return v_bol_proyecTemp
    End Function

    ''' <summary>
    ''' Builds tooltip HTML from an OT's active order-type programmings after grouping them. Each
    ''' distinct start time appears once in bold, followed by the names of the technicians sharing
    ''' it. A heading is added in front when anything was found. An OT without programmings gives
    ''' "".
    ''' </summary>
    Private Function f_str_programaciones(p_int_ot As Integer, ByVal p_str_eid As String) As String
        Dim v_dtt_programacion As DataTable
        Dim v_str_programaciones As String = ""
        Dim v_arr_fechas As New ArrayList
        Dim v_str_tecnicos As String = ""

        v_dtt_programacion = samm_datos.ort_programacion.f_dttort_programaciones("active=1 and id_tipoprogramacion in (" & CInt(enu_tipoprogramacion.orden_trabajo) & ") and [id_documento.ot]=" & p_int_ot, "", "", p_str_eid)
        v_dtt_programacion = (New Programacion).f_dtt_agrupadaProgramaciones(v_dtt_programacion)
        For Each v_dtr_fila As DataRow In v_dtt_programacion.Rows
            If Not v_arr_fechas.Contains(v_dtr_fila("desde_fh")) Then
                With v_dtt_programacion.DefaultView
                    v_str_tecnicos = ""
                    ' Date literals between "#" in a DataView filter use month/day/year, hence the
                    ' fixed format.
                    .RowFilter = "desde_fh= #" & CDate(v_dtr_fila("desde_fh")).ToString("MM/dd/yyyy HH:mm:ss") & "#"
                    If .ToTable.Rows.Count > 0 Then
                        For Each v_dtr_filtro As DataRow In .ToTable.Rows
                            ' Names are HTML-encoded because they are placed into tooltip markup.
                            v_str_tecnicos &= "<p><span style=white-space:nowrap>" & HttpUtility.HtmlEncode(Convert.ToString(v_dtr_filtro("seg_usuario_nombre"))) & " </span>  </p>"
                        Next
                    End If
                End With

                v_str_programaciones &= "<p><span style=" & "white-space:nowrap" & "><b>" & v_dtr_fila("desde_fh") & " </b></span>  </p>" & v_str_tecnicos & "</br>"
                v_arr_fechas.Add(v_dtr_fila("desde_fh"))
            End If
        Next
        If v_str_programaciones <> "" Then
            v_str_programaciones = "<p><span style=white-space:nowrap><b>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "programaciones") & " </b></span>  </p>" & v_str_programaciones
        End If
        Return v_str_programaciones
    End Function

    ''' <summary>
    ''' Resets the programming panel: no technicians, both dates on the selected day, and empty
    ''' messages.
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
    ''' Schedules the chosen technicians on the OTs of ticked visits between the programming dates,
    ''' on the selected weekdays, with the chosen hours. It needs at least one technician, at least
    ''' one ticked visit with an OT, and an end hour after the start hour; otherwise it only sets a
    ''' message. A result containing "ok" carries XML after its first "|". If any row of that XML
    ''' has a motivo other than 'ok', the detail popup shows the whole result.
    ''' </summary>
    Private Sub s_crearProgramaciones()
        Dim v_dtt_resultadoProgramacion As New DataSet
        Dim v_str_error As String = ""
        Dim v_dat_fechaIni As Date = fecFechaIni.FechaSeleccionada
        Dim v_dat_fechaFin As Date = fecFechaFin.FechaSeleccionada
        Dim v_dat_fechaActual As Date
        Dim v_int_diaSemana As Integer
        Dim v_arl_dias As List(Of DayOfWeek) = f_intV_diasSeleccionados()
        Dim v_arl_visitasProgramar As New ArrayList
        Dim v_dbl_hraFin As Double
        ' Only the hour of the hour pickers is added, so the range bounds ignore minutes.
        v_dat_fechaIni = v_dat_fechaIni.AddHours(fecHoraIni.FechaSeleccionada.Hour)
        v_dat_fechaFin = v_dat_fechaFin.AddHours(fecHoraFin.FechaSeleccionada.Hour)
        v_dat_fechaActual = v_dat_fechaIni
        If v_str_error = "" Then
            If busTecnicos.ValorSeleccionado <> "" Then

                'Para cada tecnico seleccionado creamos un arreglo.
                Dim v_arl_visitasOT As ArrayList

                Dim v_chb_check As CheckBox
                Dim v_lbl_labelOT As Label

                v_arl_visitasOT = New ArrayList
                v_lbl_labelOT = Nothing
                v_chb_check = Nothing
                For Each v_grv_fila As GridViewRow In grd_visitas_dia.Rows
                    v_chb_check = CType(v_grv_fila.FindControl("chb_seleccionar"), CheckBox)
                    If v_chb_check.Checked Then
                        Dim v_doc_visita As samm_datos.cnt_visitaFija = New samm_datos.cnt_visitaFija(CType(CType(v_grv_fila.FindControl("lbl_id"), Label).Text, Integer), -1)
                        If v_doc_visita.a_int_id_documento_ot > 0 Then
                            ' Each entry is "otId|text", where the text is read from grid column
                            ' 9. Moving that column changes what is sent.
                            v_arl_visitasOT.Add(v_doc_visita.a_int_id_documento_ot.ToString & "|" & v_grv_fila.Cells(9).Text)
                        End If
                        v_doc_visita = Nothing
                    End If
                Next

                While v_dat_fechaActual <= v_dat_fechaFin
                    v_int_diaSemana = CInt(v_dat_fechaActual.DayOfWeek)
                    If v_arl_dias.Contains(CType(v_int_diaSemana, DayOfWeek)) Then

                        v_arl_visitasProgramar.Add(New DateTime(v_dat_fechaActual.Year, v_dat_fechaActual.Month, v_dat_fechaActual.Day, fecHoraIni.FechaSeleccionada.Hour, fecHoraIni.FechaSeleccionada.Minute, 0))


                    End If
                    v_dat_fechaActual = v_dat_fechaActual.AddDays(1)
                End While

                If v_arl_visitasOT.Count > 0 Then


                    ' Only the difference between the two hour pickers is checked. A zero or
                    ' negative span stops before any programming is generated.
                    v_dbl_hraFin = (CDate(fecHoraFin.FechaSeleccionada) - CDate(fecHoraIni.FechaSeleccionada)).TotalHours
                    If v_dbl_hraFin > 0 Then
                        Dim v_str_ajena As String

                        v_str_error = Programacion.f_str_generarProgramacionMasivaContrato(v_arl_visitasOT, busTecnicos.ValorSeleccionado, v_dat_fechaIni, v_dat_fechaFin, txt_comentario.Text, web.f_int_usuarioActual, v_arl_dias, chk_parciales.Checked, chk_otsParaTodos.Checked, web.f_str_empresaActual, web.f_str_licencia(True))
                        If v_str_error.Contains("ok") Then

                            v_str_ajena = v_str_error.Split(CType("|", Char))(1)
                            v_dtt_resultadoProgramacion = samm_logica.Miscelanea.ConvertXMLToDataSet(v_str_ajena)
                            v_dtt_resultadoProgramacion.Tables(0).DefaultView.RowFilter = "motivo= 'ok'"
                            s_cargarVisitas()
                            lbl_mensajeProgramacion.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
                            ' Fewer 'ok' rows than total rows means some OTs were not scheduled.
                            ' The popup then shows the full result.
                            If v_dtt_resultadoProgramacion.Tables(0).DefaultView.ToTable.Rows.Count <> v_dtt_resultadoProgramacion.Tables(0).Rows.Count Then
                                s_mostarPOPUP("cnt/pop_detalleProgramacion.ascx", v_str_error, web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_programacion"))
                            End If

                        Else
                            lbl_mensajeProgramacion.Text = v_str_error

                        End If
                    Else
                        lbl_mensajeProgramacion.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "horaNoSeleccionada")
                    End If
                Else
                    lbl_mensajeProgramacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneotProgramar")

                End If
            Else
                lbl_mensajeProgramacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneTecnico")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the weekdays ticked in the list, converting each item's value to DayOfWeek.
    ''' </summary>
    Private Function f_intV_diasSeleccionados() As List(Of DayOfWeek)
        Dim v_arl_dia As New List(Of DayOfWeek)

        For Each v_lts_elemento As ListItem In cblDiasSemana.Items
            If v_lts_elemento.Selected Then
                v_arl_dia.Add(CType(v_lts_elemento.Value, DayOfWeek))
            End If
        Next

        Return v_arl_dia
    End Function

    Public Sub s_enlazarDias()

        With cblDiasSemana
            .DataSource = Miscelanea.f_dtt_diasSemana(CByte(0))
            .DataValueField = "dia"
            .DataTextField = "textoDia"
            .DataBind()
            Dim v_lts_dia As ListItem
            For Each v_lts_dia In .Items
                ' Values 1 to 5 are preselected, which as DayOfWeek values are Monday to Friday.
                If v_lts_dia.Value = "1" Or v_lts_dia.Value = "2" Or v_lts_dia.Value = "3" Or v_lts_dia.Value = "4" Or v_lts_dia.Value = "5" Then
                    v_lts_dia.Selected = True
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Sets the control path, title and parameter on popInterno and makes it visible.
    ''' </summary>
    Private Sub s_mostarPOPUP(ByVal p_str_control As String, ByVal p_str_parametro As String, ByVal p_str_titulo As String)
        With popInterno
            .a_str_control = p_str_control
            .a_str_titulo = p_str_titulo
            .a_str_parametro = p_str_parametro
            .a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' Looks up the equipment's current rental. When there is one, it returns "id|html", where the
    ''' html is a bold label followed by the rental document text. Otherwise it returns "".
    ''' </summary>
    Private Function f_str_obtenerDetalleAlquiler(ByVal p_int_equipo As Integer) As String
        Dim v_doc_alquiler As samm_datos.doc_documento_alquiler
        Dim v_str_alquilerEquipo As String = ""

        v_doc_alquiler = New samm_datos.doc_documento_alquiler(New doc_Alquiler().f_int_obtenerAlquilerActualEquipo(p_int_equipo), -1)
        If v_doc_alquiler.a_int_id > 0 Then
            v_str_alquilerEquipo = v_doc_alquiler.a_int_id & "|<b>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "equipoEnAlquiler") & ":</b></br> " & v_doc_alquiler.a_str_documento_alquiler
        End If

        Return v_str_alquilerEquipo
    End Function

    ''' <summary>
    ''' Assigns the selected technician user to the OTs of every ticked visit that has one, and
    ''' reports the result in the user-programming label. A selection of 0, or no ticked visit with
    ''' an OT, only sets a message.
    ''' </summary>
    Private Sub s_asignarTecnico()
        Dim v_chb_check As CheckBox
        Dim v_str_error As String
        Dim v_arl_ots As ArrayList
        Dim v_lbl_ot As Label


        If busTecnicosUsuarios.ValorSeleccionado <> 0 Then


            lbl_mensajeProgramacion.Text = ""

            v_str_error = ""

            v_arl_ots = New ArrayList
            v_lbl_ot = Nothing
            v_chb_check = Nothing

            For Each v_grv_fila As GridViewRow In grd_visitas_dia.Rows
                v_chb_check = CType(v_grv_fila.FindControl("chb_seleccionar"), CheckBox)
                If v_chb_check.Checked Then
                    Dim v_doc_visita As samm_datos.cnt_visitaFija = New samm_datos.cnt_visitaFija(CType(CType(v_grv_fila.FindControl("lbl_id"), Label).Text, Integer), -1)
                    If v_doc_visita.a_int_id_documento_ot > 0 Then
                        v_arl_ots.Add(v_doc_visita.a_int_id_documento_ot)
                    End If
                    v_doc_visita = Nothing
                End If
            Next

            If v_arl_ots.Count > 0 Then
                v_str_error = Programacion.f_str_asignarTecnicoOts(v_arl_ots, CStr(busTecnicosUsuarios.ValorSeleccionado), web.f_int_usuarioActual, web.f_str_empresaActual(), web.f_str_licencia(True))

                If v_str_error <> "" Then
                    lbl_mensajeProgramacionUsuario.Text = v_str_error
                Else
                    lbl_mensajeProgramacionUsuario.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
                End If
            Else
                lbl_mensajeProgramacionUsuario.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneotProgramarTecnico")

            End If

        Else
            lbl_mensajeProgramacionUsuario.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneTecnico")
        End If
    End Sub

    ''' <summary>
    ''' True when the OT count squared reaches the given total. For example 3 OTs against 8.5 gives
    ''' 9 &gt;= 8.5, so True.
    ''' </summary>
    Private Function f_bol_tiemposProgramacioDisponible(ByVal p_int_cantidadOts As Integer, ByVal p_dbl_totalTemparios As Double) As Boolean
        Return CBool(IIf(p_int_cantidadOts * p_int_cantidadOts >= p_dbl_totalTemparios, True, False))
    End Function

#End Region

    Protected Sub imbGuardarFiltro_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardarFiltro.Click
        ' The flag makes s_cargarDia copy the filter dates into the programming dates. The reload
        ' keeps the stored filter without rebuilding it from the finders.
        t_int_fecha = 1
        s_cargarVisitas()
    End Sub

    Protected Sub imb_AceptarUsua_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_AceptarUsua.Click
        s_asignarTecnico()
    End Sub
End Class
