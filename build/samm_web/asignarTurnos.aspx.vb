Imports System.Web
Imports System.IO
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.Services
Imports Resources

Partial Class forms_seg_asignarTurnos
    Inherits FormularioASPX

    ''' <summary>
    ''' Monday of the week shown in week mode. s_cargarSemana sets it by walking the selected date
    ''' back, and grvSemana_RowDataBound adds day offsets to it for the header day numbers, so it
    ''' only holds a meaningful value in a request that has already run s_cargarSemana before
    ''' binding.
    ''' </summary>
    Private t_dat_fechase As Date
    Private m_intV_programaciones As New ArrayList
    Private m_intV_ColumnaProgramaciones As New ArrayList
    ''' <summary>
    ''' Work order taken from the "ot" query string in Page_Init. It stays Nothing when that
    ''' parameter is empty, and s_inicializarControles then disables automatic programming and skips
    ''' the technician filter by work order.
    ''' </summary>
    Private m_obj_ot As doc_documento_ot = Nothing
    ''' <summary>
    ''' Programming rows of the not available, scheduled and reported types for seven days from the
    ''' selected date, with only user, start, end, duration, id and parent programming id.
    ''' s_pintarRowSpan reloads it on each call and f_bln_hayEspacioLibre loads it only when still
    ''' Nothing; as an instance field it lasts one request.
    ''' </summary>
    Private m_dtt_programacionCompleta As DataTable
    ' Origen de programaciones por BD
    Private m_dtt_infoProgramaciones As DataTable

    'Seguridad
    Private m_seg As Seguridad

    ''' <summary>
    ''' Per-request cache for f_dtt_cargarFestivos, so the header painting in
    ''' grvSemana_RowDataBound, s_cargarfestivos and s_programacionesCalendario share a single
    ''' holiday query.
    ''' </summary>
    Private m_dtt_festivos As DataTable

    ''' <summary>
    ''' Kept in Session rather than ViewState because the shared web method EditarProgramacion has
    ''' no page instance and can only reach the session. Page_LoadComplete reads it on the next
    ''' postback, reloads the grid and clears it; a missing key converts to False.
    ''' </summary>
    Private Property m_bol_cargoCalendario() As Boolean
        Get
            Return CBool(Session("m_bol_cargoCalendario"))
        End Get
        Set(ByVal value As Boolean)
            Session("m_bol_cargoCalendario") = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the automatic programming popup for the work order selected in Inc_seleccionarOT1;
    ''' when the popup is accepted, popInterno_aceptar reloads the grid so new programming appears.
    ''' </summary>
    Protected Sub btiProgramacionAutomatica_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)

        With popInterno
            .a_str_control = "ort/pop_progAuto.ascx"
            .a_str_titulo = res_etiquetas_ort.programacionAutomatica
            .a_str_parametro = Me.Inc_seleccionarOT1.a_int_idOt
            .a_bol_mostrarSAMM = False
            .a_bol_ocultarScroll = True
            .a_bol_visible = True
        End With

    End Sub

    ''' <summary>
    ''' Unlike the other popups, no parameter is passed, and the title is read from the metadata
    ''' resource file instead of the typed resource class.
    ''' </summary>
    Protected Sub btiCerrarEliminarProgramacion_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)

        With popInterno
            .a_str_control = "ort/pop_eliminarProgramacion.ascx"
            .a_str_titulo = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programcionEliminarProgramacion")
            .a_bol_visible = True
        End With

    End Sub

    ''' <summary>
    ''' The checkboxes are read by f_str_tiposSeleccionados during the reload, so re-rendering is
    ''' all it takes for a new type selection to apply.
    ''' </summary>
    Protected Sub s_seleccionarTipoProgramacion(ByVal sender As Object, ByVal e As System.EventArgs)
        s_cargarCalendario()
    End Sub

    ''' <summary>
    ''' Evento disparador al cambiar los filtros relacionados con Técnicos
    ''' </summary>
    Protected Sub Inc_seleccionarTecnico1_filtrar(ByVal sender As Object, ByVal e As System.EventArgs) Handles Inc_seleccionarTecnico1.filtrar
        ' No state is copied here: f_dtt_agregaTecnicos and f_str_filtroUsuarios read the
        ' technician control's selected and filtered lists each time the grid is built, so a plain
        ' reload applies the new filter.
        s_cargarCalendario()
    End Sub

    ''' <summary>
    ''' Se dispara al seleccionar un técnico del control
    ''' </summary>
    Protected Sub Inc_seleccionarTecnico1_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles Inc_seleccionarTecnico1.seleccionar
        s_cargarCalendario()
    End Sub

    ''' <summary>
    ''' Fired by the client postback script that grid cells and programming blocks run after storing
    ''' the programming id in hddIdProgramacion; the detail popup receives that id as its parameter.
    ''' </summary>
    Protected Sub lnkSeleccionarProgramacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSeleccionarProgramacion.Click

        With popInterno
            .a_str_control = "ort/pop_detalleProgramacion.ascx"
            .a_str_titulo = res_etiquetas_ort.editarProgramacion
            .a_str_parametro = Me.hddIdProgramacion.Value
            .a_bol_ocultarScroll = True
            .a_bol_mostrarSAMM = False
            .a_bol_visible = True
        End With

    End Sub

    ''' <summary>
    ''' Ocurre al cargar la página. Luego de postback se ejecuta dos veces
    ''' </summary>
    ''' <param name="sender">Objeto que ha provocado el evento</param>
    ''' <param name="e">Parámetros del evento</param>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Registered outside the IsPostBack test, so this script is included on every request,
        ' while the programming and drag scripts below are registered only on the first load.
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(System.Web.UI.Page), "Calendario", "../../js/Interfaz/MoverHorizontal.js?" & Aplicacion.f_str_version)

        If Not IsPostBack Then

            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(System.Web.UI.Page), "Programacion", "../../js/reporte/programacion.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(System.Web.UI.Page), "DragDrop", "../../js/calendario/dragDrop.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(System.Web.UI.Page), "ComponenteDrag", "../../js/calendario/drag.js?" & Aplicacion.f_str_version)


            ' Defines the global pageLoad function, which the ASP.NET AJAX client runs after the
            ' first load and after each partial postback, so setScroll is called on the vertical
            ' axis every time the panel refreshes.
            ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "Calendario", "javascript:function pageLoad(sender, arg){setScroll(arg,'y'); }", True)

        End If
        'Seguridad
        m_seg = New samm_logica.Seguridad
        ' Permissions live in an instance field and are rebuilt on every request;
        ' s_inicializarControles and s_cargarDia also create them when still Nothing, because
        ' Page_Init runs before this handler.
        m_seg.s_setPermisos(f_str_rolActual)
    End Sub

    ''' <summary>
    ''' Ocurre al completar la carga de la página
    ''' </summary>
    ''' <param name="sender">Objeto que ha provocado el evento</param>
    ''' <param name="e">Parámetros del evento</param>
    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete

        ' Control events, which call s_cargarCalendario themselves, fire between Load and
        ' LoadComplete, so here the grid is built only on the first request or when
        ' EditarProgramacion left the session flag set. The selectors are bound first so their
        ' values are ready when the grid is built.
        Me.Inc_seleccionarOT1.s_enlazar(0)
        ' Llena el DropDownList de tecnicos
        Me.Inc_seleccionarTecnico1.s_enlazar(0)
        'Busqueda Filtrar por 
        Me.busquedaOtProgramacion1.s_enlazar(0)
        ' CALENDARIO
        If Not Me.IsPostBack Or m_bol_cargoCalendario Then
            s_cargarCalendario()
            ' Clearing the flag keeps later postbacks from building the grid a second time after
            ' their own event handlers already did.
            m_bol_cargoCalendario = False
        End If
        ' Runs on every request so the print button always targets the week of the currently
        ' selected date.
        s_establecerFiltroReporteSemana(f_dat_fechaSeleccionada())

        '***************************************************************************************************
        ' FESTIVOS, programación
        s_cargarfestivos()
        ' Must follow s_cargarfestivos: this call replaces the calendar's date table with
        ' programming days merged with the holidays, superseding the holiday-only table set just
        ' before.
        s_programacionesCalendario()
        '***************************************************************************************************
        ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "Inicializar", "javascript:REDIPS.drag.init()", True)

    End Sub

    ''' <summary>
    ''' Moves the date back to the Monday of its week. DayOfWeek is 0 for Sunday, so a Sunday goes
    ''' back 6 days, a Thursday (4) goes back 4 − 1 = 3 days, and a Monday stays unchanged.
    ''' </summary>
    Private Sub s_establecerFiltroReporteSemana(ByVal p_dat_fecha As Date)
        'Lo pone en el lunes correspondiente
        If p_dat_fecha.DayOfWeek = 0 Then
            p_dat_fecha = p_dat_fecha.AddDays(-6)
        Else
            If p_dat_fecha.DayOfWeek <> 1 Then
                Dim p_int_resta As Integer = p_dat_fecha.DayOfWeek
                p_int_resta -= 1
                p_dat_fecha = p_dat_fecha.AddDays(-p_int_resta)
            End If
        End If

        ' The print popup receives a query from that Monday to Monday plus six days, both as
        ' dd/MM/yyyy, so the report covers Monday through Sunday; returning false cancels the
        ' button's own postback.
        Me.btiImprimir.OnClientClick = "javascript: popup_ventanaNuevo('ort_programacion','imp',null,null,'&qry=desde_fh=" & Format(p_dat_fecha, "dd/MM/yyyy") & " |desde_fh_b=" & Format(p_dat_fecha.AddDays(6), "dd/MM/yyyy") & "|acep=1');return false;"

    End Sub

    ''' <summary>
    ''' Posted back by the onclick of a free slot, which first writes the slot descriptor into
    ''' hddDatosHueco; s_cargarnodisponibilidades hands that value to the availability popup.
    ''' </summary>
    Protected Sub lnk_seleccionarBlanco_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        s_cargarnodisponibilidades()
    End Sub

    ''' <summary>
    ''' Se ejecuta al seleccionar una fecha en el calendario
    ''' </summary>
    ''' <param name="sender">Objeto que lanza el evento</param>
    ''' <param name="e">Argumentos del evento</param>
    Protected Sub Calendario4meses1_seleccionarFecha(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calendario4meses1.seleccionarFecha
        ' Storing the date in Session makes f_dat_fechaSeleccionada return it on later requests.
        ' The drag initialisation is registered under the same key as in Page_LoadComplete, so the
        ' response carries it once.
        Me.Session("samm_fechaProgramacion") = Calendario4meses1.a_dat_fechaSeleccionada
        s_cargarCalendario()
        ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "Inicializar", "javascript:REDIPS.drag.init()", True)
    End Sub


    Protected Sub Inc_seleccionarOT1_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles Inc_seleccionarOT1.seleccionar
        ' Redirects to the same path with only the ot parameter, so Page_Init rebuilds m_obj_ot
        ' and the first-load setup runs again for that work order; any other query parameter, such
        ' as p, is dropped.
        Response.Redirect(Request.RawUrl.Split("?"c)(0) & "?ot=" & Inc_seleccionarOT1.a_int_idOt)
    End Sub


    ''' <summary>
    ''' Ocurre antes de cargar la página. Siempre postback.
    ''' </summary>
    ''' <param name="sender">Objeto que ha provocado el evento</param>
    ''' <param name="e">Parámetros del evento</param>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        'Seteo el popup para que actue con ajax
        Me.popup = Me.popInterno

        ' Saco la OT en la que se esta trabajando
        If Me.Request.QueryString("ot") <> "" Then
            ' Any non-empty ot value builds the work order with the current user; its presence
            ' later enables automatic programming and the technician filter by equipment.
            m_obj_ot = New doc_documento_ot(Me.Request.QueryString("ot"), f_int_usuarioActual)
        End If

        If Not Me.IsPostBack Then
            ' Called from Init on the first request only, before Page_Load has created m_seg,
            ' which is why that method creates the permissions object itself.
            s_inicializarControles()

            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(System.Web.UI.Page), "programacion", "../../js/reporte/programacion.js?" & Aplicacion.f_str_version)

            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(System.Web.UI.Page), "controlslider", "../../js/slider/controlslider.js?" & Aplicacion.f_str_version)
        End If
    End Sub

    ''' <summary>
    ''' Dispara el evento Click para cargar el calendario
    ''' </summary>
    ''' <param name="sender">Objeto que dispara el evento</param>
    ''' <param name="e">Argumento del evento</param>
    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        ' Rebuilds the grid in whichever mode the calendar control is currently in.
        s_cargarCalendario()
    End Sub


    ''' <summary>
    ''' Formats header and time cells. In week mode column 0 holds the technician id and is hidden,
    ''' column 1 and the even columns are blanked, and each odd column from 3 gets its day name and
    ''' day number. In day mode numeric header cells are technician ids and are replaced by their
    ''' display text.
    ''' </summary>
    Protected Sub grvSemana_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grvSemana.RowDataBound

        Dim fila As GridViewRow = e.Row

        If Calendario4meses1.a_bln_seleccionarSemana Then
            If fila.RowType = DataControlRowType.Header Then
                If fila.Cells(0).Text = "id_tecnico" Then
                    fila.Cells(0).CssClass = "invisible"
                End If
                Dim dtt_festivos As DataTable
                dtt_festivos = f_dtt_cargarFestivos()

                ' Day columns come in pairs, an even free-slot column followed by an odd
                ' programming column, so only odd indexes from 3 carry a day. The offset is Fix(I
                ' / 2) − 1: column 3 gives 0 (Monday), column 5 gives 1 and column 15 gives 6
                ' (Sunday).
                For I = 1 To fila.Cells.Count - 1
                    If I Mod 2 = 0 Or I = 1 Then
                        fila.Cells(I).Text = ""
                        Continue For
                    End If
                    fila.Cells(I).Text = fila.Cells(I).Text.Substring(0, 1).ToUpper & fila.Cells(I).Text.Substring(1).ToLower & " <span class='diaCalendario'>" & t_dat_fechase.AddDays(Fix(I / 2) - 1).Day & "</span>"

                    fila.Cells(I).Style("cursor") = "pointer"
                    Dim dat_fecha As Date = t_dat_fechase
                    Dim d As String = Format(dat_fecha.AddDays(Fix(I / 2) - 1), "dd/MM/yyyy")
                    Dim fecha As Date = CType(IIf(d.Substring(0, 1) = "0", "," & d.Substring(1, d.Length - 1), d).ToString, Date)

                    ' DataTable.Select needs date literals as #MM/dd/yyyy# whatever the culture,
                    ' so the date is reformatted before looking it up among the cached holidays; a
                    ' match paints the header red.
                    Dim rows() As DataRow = dtt_festivos.Select("fecha=#" & Format(fecha, "MM/dd/yyyy") & "#")
                    If rows.Length > 0 Then
                        fila.Cells(I).Style("background") = "red"
                    End If

                    ' Clicking a day header writes its dd/MM/yyyy date into hddFecha and posts
                    ' back through lnk_fecha, whose handler s_establecerFechaGrilla switches the
                    ' grid to that single day.
                    fila.Cells(I).Attributes("onclick") = "MM_findObj('" & Me.hddFecha.ClientID & "').value='" & d & "'; " & Page.ClientScript.GetPostBackClientHyperlink(Me.lnk_fecha, "")

                    ' s_pintarRowSpan joins this FechaProg value with each row's time to build
                    ' FechaDisponible and the drop cell ids, so the header must be bound before
                    ' that method runs.
                    fila.Cells(I).Attributes("FechaProg") = d
                    fila.Cells(I).Attributes("id_usuario") = fila.Cells(0).Text

                Next

            Else

                ' Data rows keep times as hour-dash-minute text, turned here into hour:minute for
                ' display; the DataKeys keep the raw value, which s_pintarRowSpan splits on the
                ' dash. Technician rows with item -1 show ":1" until s_pintarColSpan overwrites
                ' that cell with the technician text.
                For I = 1 To fila.Cells.Count - 1
                    fila.Cells(I).Text = fila.Cells(I).Text.Replace("-", ":")
                Next
            End If
            If fila.RowType = DataControlRowType.DataRow Then
                fila.Cells(0).CssClass = "invisible"
            End If
        Else
            If fila.RowType = DataControlRowType.Header Then
                For Each tc As TableCell In fila.Cells
                    If EsNumero(tc.Text) Then
                        ' f_str_textoTecnico reads m_dtt_infoTecnicos, which s_cargarDia fills
                        ' before binding, so that order must hold. The invariant culture keeps the
                        ' attribute as dd/MM/yyyy in any locale.
                        tc.Text = f_str_textoTecnico(CInt(tc.Text))
                        tc.Attributes("FechaProg") = f_dat_fechaSeleccionada.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                    End If
                Next
            End If
        End If


    End Sub


    Protected Sub btiDisponibilidades_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        ' Same popup as a free-slot click, using whatever descriptor hddDatosHueco currently
        ' holds.
        s_cargarnodisponibilidades()
    End Sub

    ''' <summary>
    ''' Every popup opened by this page reports acceptance here, so any change made through them is
    ''' shown by rebuilding the grid.
    ''' </summary>
    Protected Sub popInterno_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popInterno.aceptar
        s_cargarCalendario()
    End Sub


    ''' <summary>
    ''' The checkbox is visible only in day mode; s_cargarDia reads it to choose between the whole
    ''' day and the configured working hours.
    ''' </summary>
    Protected Sub chb_calendarioCompleto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_calendarioCompleto.CheckedChanged
        s_cargarCalendario()
    End Sub

    Protected Sub lnk_fecha_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnk_fecha.Click
        s_establecerFechaGrilla()
    End Sub

    ''' <summary>
    ''' Single entry point for redrawing the grid: the calendar control's mode flag is set to week
    ''' by s_inicializarControles and to day by s_establecerFechaGrilla.
    ''' </summary>
    Public Sub s_cargarCalendario()
        If Me.Calendario4meses1.a_bln_seleccionarSemana Then
            s_cargarSemana()
        Else
            s_cargarDia()
        End If
    End Sub

    ''' <summary>
    ''' Day view: builds a table with one row per time slot and one column per technician, fills
    ''' each cell with the id of the programming covering that slot, binds it, then merges
    ''' consecutive cells with the same id into one RowSpan block. Passes run in the order not
    ''' available, available, scheduled, reported, so when several entries cover a slot the later
    ''' type wins.
    ''' </summary>
    Public Sub s_cargarDia()
        Dim drwInfTecnico As DataRow
        Dim dtt_tecnicos, dtt_horarioLaboral As DataTable
        chb_calendarioCompleto.Visible = True

        dtt_tecnicos = New Programacion().f_dtt_tecnicosPorSemana(f_dat_fechaSeleccionada(), f_str_empresaActual(), True, f_str_tiposSeleccionados(), Me.f_str_filtroOTs, f_str_filtroUsuarios())
        Dim dtt_tecnicosCompletos As DataTable = f_dtt_agregaTecnicos(dtt_tecnicos)
        ' The copy goes to ViewState so f_str_textoTecnico can still find names, users and roles
        ' when the header is formatted during the DataBind below.
        m_dtt_infoTecnicos = dtt_tecnicosCompletos.Copy
        Dim dtt_tecnicoLimpio As New DataTable
        Dim prog As New Programacion()
        ' Passing True to f_str_filtroUsuarios prefixes the user column with "T0.", which this
        ' query needs, while the technician query above takes the unprefixed form.
        m_dtt_infoProgramaciones = prog.f_dtt_infoProgramaciones(f_dat_fechaSeleccionada(), f_str_empresaActual(), True, f_str_tiposSeleccionados(), Me.f_str_filtroOTs, f_str_filtroUsuarios(True))

        dtt_tecnicoLimpio.Columns.Add("item")

        Dim l_encontrados As New ArrayList
        Dim str_ids As String = ""
        Dim i As Integer = 1
        Dim indiceTB As Integer = -1
        Dim int_colSpan As Integer = 0

        If m_seg Is Nothing Then
            m_seg = New samm_logica.Seguridad
            m_seg.s_setPermisos(f_str_rolActual)
        End If

        ' Collects each technician id once, in the order f_dtt_agregaTecnicos and the ordering
        ' preference left them, so grid columns follow that order.
        For Each fila As DataRow In dtt_tecnicosCompletos.Rows
            If Not l_encontrados.Contains(fila("id_tecnico")) Then
                l_encontrados.Add(fila("id_tecnico"))
            End If
        Next

        ' Each id becomes a column named by its text and is appended to a comma list; with ids 3
        ' and 7 str_ids is ",3,7", which below becomes " and id_tecnico in(3,7)". With no
        ' technicians it stays empty and the passes filter on type alone.
        For Each int_Column As Integer In l_encontrados
            dtt_tecnicoLimpio.Columns.Add(CStr(int_Column))
            str_ids &= "," & int_Column
        Next
        '*****************************************************************************

        ' Saco los datos de las disponibilidades
        Dim dat_fechaFin As Date
        Dim dat_fechafi As Date
        Dim dat_fechaini2 As String
        Dim dat_fechafin2 As Date
        Dim dat_fechafin3 As Date
        ' Only the time of day is used from these values, so any date serves. With 15-minute slots
        ' the whole day yields 96 rows, 00:00 to 23:45, since 24:00 would pass 23:59:59.
        If Me.chb_calendarioCompleto.Checked Then
            dat_fechafi = New Date(1900, 1, 1, 0, 0, 0)
            dat_fechaFin = New Date(1900, 1, 1, 23, 59, 59)
        Else
            ' Y dos datos config para los horarios extremos
            dtt_horarioLaboral = gen_config.f_dttgen_configes("config='" & enu_config.horarioLabural_inicio.ToString & "' or config='" & enu_config.horarioLabural_final.ToString & "'", "", "valor", f_str_empresaActual("gen_config"))
            If dtt_horarioLaboral.Rows.Count >= 2 Then
                dat_fechafi = CDate(dtt_horarioLaboral.Rows(0)(0))
                dat_fechaFin = CDate(dtt_horarioLaboral.Rows(1)(0))

            End If
        End If

        ' Saco el intervalo que hay entre cada fila de la tabla
        Dim int_calculoIntervalo As Integer = f_int_calcularIntervaloDia()
        ' Each row's item holds its start time as text; the painting tests parse it back with
        ' CDate, so the format must round-trip in the current culture.
        Do While dat_fechafi <= dat_fechaFin
            drwInfTecnico = dtt_tecnicoLimpio.NewRow
            drwInfTecnico("item") = Format(dat_fechafi, "Medium Time")
            dat_fechafi = dat_fechafi.AddMinutes(int_calculoIntervalo)
            dtt_tecnicoLimpio.Rows.Add(drwInfTecnico)
        Loop

        If str_ids <> "" Then str_ids = " and id_tecnico in(" & str_ids.Substring(1) & ")"

        ' One view over the raw technician result is reused, only its RowFilter changing per type,
        ' and each ToTable gives a fresh table to iterate.
        Dim DTView As New DataView(dtt_tecnicos, "", "", DataViewRowState.CurrentRows)

        'Nodisponible
        DTView.RowFilter = "id_tipoProgramacion=" & enu_tipoProgramacion.NoDisponible & str_ids
        dtt_tecnicos = DTView.ToTable

        ' End time is start plus duracion hours. For an entry crossing midnight, fechafin2 becomes
        ' 23:59 of the start day when the selected day is the start day, and fechafin3 00:00 of
        ' the end day when the selected day is the end day: 22:00 for 4 hours covers 22:00–23:59
        ' on the first day and 00:00–02:00 on the next.
        For Each r As DataRow In dtt_tecnicos.Rows

            'Busco si se encuentra en el resultado del SELECT, para sacar el tercer dato.
            dat_fechafi = CDate(r("desde_fh"))
            dat_fechaFin = CDate(r("desde_fh"))
            dat_fechaFin = dat_fechaFin.AddHours(CType(r("duracion"), Double))

            If Not dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechafi.Date Then
                dat_fechafin2 = dat_fechafi.Day.ToString & "/" & dat_fechafi.Month.ToString & "/" & dat_fechafi.Year.ToString & " 23:59"
            End If

            If Not dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechaFin.Date Then

                dat_fechaini2 = dat_fechaFin.Day.ToString & "/" & dat_fechaFin.Month.ToString & "/" & dat_fechaFin.Year.ToString
                dat_fechafin3 = dat_fechaini2 & " 00:00"
            End If

            For Each tabla As DataRow In dtt_tecnicoLimpio.Rows
                If tabla.Table.Columns.Contains(r("id_tecnico").ToString) Then
                    If dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechafi.Date Then

                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    ElseIf f_dat_fechaSeleccionada = dat_fechafi.Date Then
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechafin2.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    End If
                    ' This second test covers the end-day side: same-day entries are checked again
                    ' with the same bounds, while entries that started earlier and end on the
                    ' selected day are painted from midnight (fechafin3) to their end.
                    If dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechaFin.Date Then
                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    ElseIf f_dat_fechaSeleccionada = dat_fechaFin.Date Then

                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafin3.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    End If

                End If
            Next
        Next


        ' Available entries are painted after the not-available ones, so they overwrite any slot
        ' both cover.
        DTView.RowFilter = "id_tipoProgramacion=" & enu_tipoProgramacion.Disponible & str_ids
        dtt_tecnicos = DTView.ToTable
        For Each r As DataRow In dtt_tecnicos.Rows

            'Busco si se encuentra en el resultado del SELECT, para sacar el tercer dato.
            dat_fechafi = CDate(r("desde_fh"))
            dat_fechaFin = CDate(r("desde_fh"))
            dat_fechaFin = dat_fechaFin.AddHours(CType(r("duracion"), Double))

            If Not dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechafi.Date Then
                dat_fechafin2 = dat_fechafi.Day.ToString & "/" & dat_fechafi.Month.ToString & "/" & dat_fechafi.Year.ToString & " 23:59"
            End If

            If Not dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechaFin.Date Then

                dat_fechaini2 = dat_fechaFin.Day.ToString & "/" & dat_fechaFin.Month.ToString & "/" & dat_fechaFin.Year.ToString
                dat_fechafin3 = dat_fechaini2 & " 00:00"
            End If


            For Each tabla As DataRow In dtt_tecnicoLimpio.Rows
                If tabla.Table.Columns.Contains(r("id_tecnico").ToString) Then
                    If dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechafi.Date Then
                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    ElseIf f_dat_fechaSeleccionada = dat_fechafi.Date Then

                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechafin2.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    End If
                    If dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechaFin.Date Then
                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    ElseIf f_dat_fechaSeleccionada = dat_fechaFin.Date Then

                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafin3.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    End If

                End If
            Next
        Next

        '***********************************************************************************
        ' Programadas
        DTView.RowFilter = "id_tipoProgramacion=" & enu_tipoProgramacion.Programada & str_ids
        ' Scheduled entries overwrite available and not-available ones painted earlier in the same
        ' slot.
        dtt_tecnicos = DTView.ToTable
        For Each r As DataRow In dtt_tecnicos.Rows
            'Busco si se encuentra en el resultado del SELECT, para sacar el tercer dato.
            dat_fechafi = CDate(r("desde_fh"))
            dat_fechaFin = CDate(r("desde_fh"))
            dat_fechaFin = dat_fechaFin.AddHours(CType(r("duracion"), Double))

            If Not dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechafi.Date Then
                dat_fechafin2 = dat_fechafi.Day.ToString & "/" & dat_fechafi.Month.ToString & "/" & dat_fechafi.Year.ToString & " 23:59"
            End If

            If Not dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechaFin.Date Then

                dat_fechaini2 = dat_fechaFin.Day.ToString & "/" & dat_fechaFin.Month.ToString & "/" & dat_fechaFin.Year.ToString
                dat_fechafin3 = dat_fechaini2 & " 00:00"
            End If


            For Each tabla As DataRow In dtt_tecnicoLimpio.Rows
                If tabla.Table.Columns.Contains(r("id_tecnico").ToString) Then

                    If dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechafi.Date Then
                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    ElseIf f_dat_fechaSeleccionada = dat_fechafi.Date Then

                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechafin2.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    End If

                    If dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechaFin.Date Then
                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    ElseIf f_dat_fechaSeleccionada = dat_fechaFin.Date Then

                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafin3.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    End If

                End If
            Next

        Next

        '***********************************************************************************
        ' Reportadas
        DTView.RowFilter = "id_tipoProgramacion=" & enu_tipoProgramacion.Reportada & str_ids
        ' Reported entries are painted last and therefore win over every other type in a shared
        ' slot.
        dtt_tecnicos = DTView.ToTable
        For Each r As DataRow In dtt_tecnicos.Rows
            'Busco si se encuentra en el resultado del SELECT, para sacar el tercer dato.
            dat_fechafi = CDate(r("desde_fh"))
            dat_fechaFin = CDate(r("desde_fh"))
            dat_fechaFin = dat_fechaFin.AddHours(CType(r("duracion"), Double))
            If Not dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechafi.Date Then
                dat_fechafin2 = dat_fechafi.Day.ToString & "/" & dat_fechafi.Month.ToString & "/" & dat_fechafi.Year.ToString & " 23:59"
            End If

            If Not dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechaFin.Date Then

                dat_fechaini2 = dat_fechaFin.Day.ToString & "/" & dat_fechaFin.Month.ToString & "/" & dat_fechaFin.Year.ToString
                dat_fechafin3 = dat_fechaini2 & " 00:00"
            End If

            For Each tabla As DataRow In dtt_tecnicoLimpio.Rows
                If tabla.Table.Columns.Contains(r("id_tecnico").ToString) Then
                    If dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechafi.Date Then
                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    ElseIf f_dat_fechaSeleccionada = dat_fechafi.Date Then

                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechafin2.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    End If
                    If dat_fechafi.Date = dat_fechaFin.Date And f_dat_fechaSeleccionada = dat_fechaFin.Date Then
                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafi.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    ElseIf f_dat_fechaSeleccionada = dat_fechaFin.Date Then

                        ' Pinto desde la hora hasta el final de la fila
                        If CDate(tabla("item")).AddMinutes(int_calculoIntervalo - 1).TimeOfDay >= dat_fechafin3.TimeOfDay And CDate(tabla("item")).TimeOfDay <= dat_fechaFin.TimeOfDay And Not dat_fechafi.Date = dat_fechaFin Then
                            tabla(r("id_tecnico").ToString) = r("id")
                        End If

                    End If

                End If
            Next
        Next

        ' The day table has no id_tecnico column, so the key names set in week mode are cleared
        ' before binding.
        Me.grvSemana.DataKeyNames = Nothing
        Me.grvSemana.DataSource = dtt_tecnicoLimpio
        Me.grvSemana.DataBind()
        '*****************************************************
        ' Esto es sólo para el rowspan
        For x = 1 To dtt_tecnicoLimpio.Columns.Count - 1

            i = 1
            indiceTB = -1
            int_colSpan = 0
            For Each rws As GridViewRow In Me.grvSemana.Rows

                Dim tc As TableCell = rws.Cells(x)

                If EsNumero(tc.Text) Then
                    '*****************************************

                    If int_colSpan <> CDbl(tc.Text) Then
                        ' With no run open, indiceTB is -1 and the current row simply gets RowSpan
                        ' 1.
                        Me.grvSemana.Rows(IIf(indiceTB = -1, rws.RowIndex, indiceTB)).Cells(x).RowSpan = i
                        int_colSpan = CInt(tc.Text)
                        indiceTB = rws.RowIndex
                        i = 1
                        tc = Me.grvSemana.Rows(IIf(indiceTB = -1, rws.RowIndex, indiceTB)).Cells(x)

                        ' s_tdTablaAsignacion replaces the cell's id with HTML, which is why the
                        ' id is kept in int_colSpan for comparing later rows; the hidden rows keep
                        ' their plain ids.
                        s_tdTablaAsignacion(CInt(tc.Text), tc)
                    Else

                        i = i + 1
                        tc.Style("display") = "none"
                        ' Hidden cells still carry their slot's date and time as yyyy-MM-dd HH:mm
                        ' and the technician id taken from the column name, so each slot inside a
                        ' block identifies its own time.
                        tc.Attributes("FechaDisponible") = CType(CStr(f_dat_fechaSeleccionada()) & " " & rws.Cells(0).Text, Date).ToString("yyyy-MM-dd HH:mm")
                        tc.Attributes("id_usuario") = dtt_tecnicoLimpio.Columns(x).ColumnName

                    End If
                Else
                    Me.grvSemana.Rows(IIf(indiceTB = -1, rws.RowIndex, indiceTB)).Cells(x).RowSpan = i
                    int_colSpan = 0

                    indiceTB = -1
                    i = 1
                    tc = Me.grvSemana.Rows(IIf(indiceTB = -1, rws.RowIndex, indiceTB)).Cells(x)
                    tc.Attributes("FechaDisponible") = CType(CStr(f_dat_fechaSeleccionada()) & " " & rws.Cells(0).Text, Date).ToString("yyyy-MM-dd HH:mm")
                    tc.Attributes("id_usuario") = dtt_tecnicoLimpio.Columns(x).ColumnName
                    If EsNumero(tc.Text) Then
                        s_tdTablaAsignacion(CInt(tc.Text), tc)
                    ElseIf Me.btiProgramacionAutomatica.Visible And Not Me.Request.QueryString("ot") = "" And m_seg.f_bln_tienePermiso("ort_programacion", "crear") Then
                        rws.Cells(x).Attributes("onclick") = "MM_findObj('" & Me.hddDatosHueco.ClientID & "').value='0_" & CDate(rws.Cells(0).Text).Hour & "_" & CDate(rws.Cells(0).Text).Minute & "_" & Format(f_dat_fechaSeleccionada(), "dd/MM/yyyy") & "_" & dtt_tecnicoLimpio.Columns(x).ColumnName & "'; " & Page.ClientScript.GetPostBackClientHyperlink(Me.lnk_seleccionarBlanco, "")
                        rws.Cells(x).CssClass = "espacioLibre_programacion"
                    End If
                End If


            Next

            ' A run still open at the bottom of the column never met a blank row, so its RowSpan
            ' is set here, and its first cell gets the click that opens the programming detail if
            ' it still holds a plain id.
            If int_colSpan > 0 Then
                Dim tc As TableCell = Me.grvSemana.Rows(indiceTB).Cells(x)
                tc.RowSpan = i
                If EsNumero(tc.Text) Then
                    tc.Attributes("onclick") = "MM_findObj('" & Me.hddIdProgramacion.ClientID & "').value='" & tc.Text & "'; " & Page.ClientScript.GetPostBackClientHyperlink(Me.lnkSeleccionarProgramacion, "")
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Slot length in minutes for the day view; both the number of rows and every overlap test in
    ''' s_cargarDia depend on it.
    ''' </summary>
    Private Function f_int_calcularIntervaloDia() As Integer
        Return 15
    End Function
    ''' <summary>
    ''' Se carga al inicio los controles necesarios
    ''' </summary>
    Sub s_inicializarControles()
        ' First-load setup: week mode and date, permissions, work order options, button states and
        ' type checkboxes. The preference read here is a comma list of programming type ids saved
        ' per user and role.
        Dim str_preferencia As String = f_str_leerPreferencia(enu_preferencias.ort_estadosCalendario.ToString)

        Me.lbl_titulo.Text = res_tituloPagina.forms_ort_calendario

        '***********************************************************************************************
        ' inicialización del calendario
        Me.Calendario4meses1.a_bln_seleccionarSemana = True

        ' With True, a missing session date becomes the current week's Monday and is stored in
        ' Session, so later requests read the same date.
        Me.Calendario4meses1.a_dat_fechaSeleccionada = f_dat_fechaSeleccionada(True)

        '********************************************************************************

        If m_seg Is Nothing Then
            m_seg = New samm_logica.Seguridad
            m_seg.s_setPermisos(f_str_rolActual)
        End If

        If Not m_obj_ot Is Nothing Then

            Me.Inc_seleccionarOT1.a_int_idOt = m_obj_ot.a_int_id
            ' Automatic programming needs both a work order and create permission; without a work
            ' order the button is disabled.
            Me.btiProgramacionAutomatica.Enabled = m_seg.f_bln_tienePermiso("ort_programacion", "crear")

            ' Narrows the technician selector to technicians linked to the work order's equipment
            ' catalog and service type.
            s_cargarfiltroporOT(m_obj_ot.a_int_id)
        Else
            Me.btiProgramacionAutomatica.Enabled = False
        End If
        Me.btiDisponibilidades.Enabled = m_seg.f_bln_tienePermiso("ort_programacion", "crear")
        ' Outside a leaf company both buttons are hidden; since the free-slot click handlers in
        ' s_cargarDia, s_pintarColSpan and s_pintarRowSpan test btiProgramacionAutomatica.Visible,
        ' hiding it also turns those handlers off.
        If Not f_bln_empresaActualEsHoja() Then
            Me.btiDisponibilidades.Visible = False
            Me.btiProgramacionAutomatica.Visible = False
        End If
        Me.btiImprimir.Enabled = m_seg.f_bln_tienePermiso("ort_programacion", "imprimir")

        'Cargar información de checkbox desde la preferencia única por usuario y rol
        Me.chkDisponibles.Checked = False
        Me.chkNoDisponibles.Checked = False
        Me.chkProgramadas.Checked = False
        Me.chkReportadas.Checked = False
        ' Each non-empty entry is converted with CInt and checks the box of the matching type, so
        ' a list holding the scheduled and reported ids checks those two; other values are
        ' ignored. With no preference at all, not-available and scheduled are checked.
        If str_preferencia <> "" Then
            For Each estado In str_preferencia.Split(","c)
                If estado <> "" Then
                    Select Case CInt(estado)
                        Case samm_logica.enu_tipoProgramacion.Disponible
                            Me.chkDisponibles.Checked = True
                        Case samm_logica.enu_tipoProgramacion.NoDisponible
                            Me.chkNoDisponibles.Checked = True
                        Case samm_logica.enu_tipoProgramacion.Programada
                            Me.chkProgramadas.Checked = True
                        Case samm_logica.enu_tipoProgramacion.Reportada
                            Me.chkReportadas.Checked = True
                    End Select
                End If
            Next
        Else
            Me.chkNoDisponibles.Checked = True
            Me.chkProgramadas.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Returns a comma list for an IN clause that starts with "0", so it is never empty: "0" alone
    ''' when nothing is checked, "0," plus the scheduled type's value when only that box is checked.
    ''' </summary>
    Public Function f_str_tiposSeleccionados() As String
        Dim str_filtro As String = "0"
        If Me.chkDisponibles.Checked Then
            str_filtro &= "," & samm_logica.enu_tipoProgramacion.Disponible

        End If
        If Me.chkNoDisponibles.Checked Then
            str_filtro &= "," & samm_logica.enu_tipoProgramacion.NoDisponible

        End If
        If Me.chkProgramadas.Checked Then
            str_filtro &= "," & samm_logica.enu_tipoProgramacion.Programada
        End If
        If Me.chkReportadas.Checked Then
            str_filtro &= "," & samm_logica.enu_tipoProgramacion.Reportada
        End If

        Return str_filtro

    End Function

    ''' <summary>
    ''' Carga las programaciones para la semana seleccionada
    ''' En m_dtt_infoProgramaciones queda cargado el dataTable de la información
    ''' </summary>
    Public Sub s_cargarSemana()
        ' Week view: the date is moved to Monday, technician rows for the week are loaded and
        ' completed, optionally reordered by the user's preference, copied for display text,
        ' stripped of display columns, bound, and then passed through s_pintarColSpan,
        ' s_pintarRowSpan and s_diaLaboralNormal in that order.
        Dim dtt_tecnicos As DataTable
        Dim prog As New Programacion()
        t_dat_fechase = f_dat_fechaSeleccionada()
        dtt_tecnicos = Nothing

        ' Walks back one day at a time; a Wednesday needs two steps, a Monday none.
        Do While Me.t_dat_fechase.DayOfWeek <> DayOfWeek.Monday
            Me.t_dat_fechase = Me.t_dat_fechase.AddDays(-1)
        Loop

        'Fecha desde: lunes de la semana en que fue seleccionada en el calendario.
        dtt_tecnicos = f_dtt_agregaTecnicos(prog.f_dtt_tecnicosPorSemana(Me.t_dat_fechase, f_str_empresaActual, False, f_str_tiposSeleccionados(), Me.f_str_filtroOTs, f_str_filtroUsuarios))

        m_dtt_infoProgramaciones = prog.f_dtt_infoProgramaciones(Me.t_dat_fechase, f_str_empresaActual, False, f_str_tiposSeleccionados, Me.f_str_filtroOTs, f_str_filtroUsuarios(True))

        ' Preferences are stored as bytes and decoded with Encoding.Default. Entries are separated
        ' by ":preferencia:", name and value by "=valor=", and in the matching value the third
        ' underscore-separated part names the ordering; values with fewer parts leave the order
        ' untouched.
        Dim seg_usuario As New seg_usuario(f_int_usuarioActual, 1)
        Dim preferencia As String = ""

        If seg_usuario.a_str_preferencias IsNot Nothing Then
            preferencia = System.Text.Encoding.Default.GetString(seg_usuario.a_str_preferencias)
        End If
        Dim str_1() As String = {":preferencia:"}
        Dim str_2() As String = {"=valor="}

        For Each rowPreferencias As String In preferencia.Split(str_1, System.StringSplitOptions.RemoveEmptyEntries)

            If rowPreferencias.Contains(samm_logica.enu_preferencias.preferencia_eje_ejecutivo.ToString) AndAlso rowPreferencias.Split(str_2, System.StringSplitOptions.RemoveEmptyEntries).Length > 1 Then
                rowPreferencias = rowPreferencias.Split(str_2, System.StringSplitOptions.RemoveEmptyEntries)(1)

                If rowPreferencias.Split("_"c).Length > 2 Then
                    'id_documento_consecutivoAuxiliar
                    Select Case rowPreferencias.Split("_"c)(2)
                        Case samm_logica.enu_ordenamiento.id_tecnico.ToString
                            'Si no existe nada, el ordenamiento es verdadero, y se hace por el último de la lista
                            Dim dtt As DataTable
                            ' Rows with orden under 10000, such as the headers
                            ' f_dtt_agregaTecnicos inserts with 0, are sorted by name, and those
                            ' with exactly 10000, appended there for technicians without
                            ' programming, follow unsorted. Merge on tables without a primary key
                            ' appends the second set.
                            dtt = dtt_tecnicos
                            dtt.DefaultView.RowFilter = "orden<10000"
                            dtt = dtt.DefaultView.ToTable
                            dtt.DefaultView.Sort = "nombre asc"
                            dtt = dtt.DefaultView.ToTable

                            Dim dtt2 As DataTable
                            dtt2 = dtt_tecnicos
                            dtt2.DefaultView.RowFilter = "orden=10000"
                            dtt2 = dtt2.DefaultView.ToTable

                            dtt_tecnicos = dtt
                            dtt_tecnicos.Merge(dtt2)

                        Case samm_logica.enu_ordenamiento.priori_docu_cons_anio_codigo.ToString


                        ' Same split as the name ordering, but both groups are sorted by role
                        ' before the 10000 group is appended.
                        Case samm_logica.enu_ordenamiento.cargo.ToString
                            'Si no existe nada, el ordenamiento es verdadero, y se hace por el último de la lista
                            Dim dtt As DataTable
                            dtt = dtt_tecnicos
                            dtt.DefaultView.RowFilter = "orden<10000"
                            dtt = dtt.DefaultView.ToTable
                            dtt.DefaultView.Sort = "cargo asc"
                            dtt = dtt.DefaultView.ToTable

                            Dim dtt2 As DataTable
                            dtt2 = dtt_tecnicos
                            dtt2.DefaultView.RowFilter = "orden=10000"
                            dtt2.DefaultView.Sort = "cargo asc"
                            dtt2 = dtt2.DefaultView.ToTable

                            dtt_tecnicos = dtt
                            dtt_tecnicos.Merge(dtt2)

                    End Select
                End If

            End If
        Next

        If Not dtt_tecnicos Is Nothing Then
            ' The copy keeps name, user and role for f_str_textoTecnico; removing them from the
            ' bound table keeps the grid at id, item and fourteen day columns, the fixed layout
            ' that s_pintarColSpan and s_pintarRowSpan index by position.
            m_dtt_infoTecnicos = dtt_tecnicos.Copy

            ' La columna archivo no la puedo mandar porque cambiaría la interfase

            If dtt_tecnicos.Columns.Contains("nombre") Then dtt_tecnicos.Columns.Remove("nombre")
            If dtt_tecnicos.Columns.Contains("usuario") Then dtt_tecnicos.Columns.Remove("usuario")
            If dtt_tecnicos.Columns.Contains("cargo") Then dtt_tecnicos.Columns.Remove("cargo")
            If dtt_tecnicos.Columns.Contains("orden") Then dtt_tecnicos.Columns.Remove("orden")

        End If

        ' DataKeys keep the raw item and technician id, so header rows (item "-1") and
        ' hour-dash-minute times stay readable after RowDataBound rewrites the cell text.
        grvSemana.DataKeyNames = New String() {"item", "id_tecnico"}
        grvSemana.DataSource = dtt_tecnicos
        grvSemana.DataBind()
        ' Binding raises RowDataBound, which sets the header FechaProg attributes; s_pintarColSpan
        ' then turns technician rows into full-width headers before s_pintarRowSpan merges
        ' programming runs.
        s_pintarColSpan(True)

        ' Organizar el rowpsan
        s_pintarRowSpan()
        ' Saca los datos de los días laborales
        s_diaLaboralNormal()
        chb_calendarioCompleto.Visible = False

    End Sub

    ''' <summary>
    ''' Datos de los técnicos mostrados en la semana
    ''' </summary>
    Private Property m_dtt_infoTecnicos() As DataTable
        Get
            ' Stored in ViewState so the technician list survives postbacks; s_cargarDia and
            ' s_cargarSemana write it and f_str_textoTecnico reads it.
            Return CType(ViewState("m_dtt_infoTecnicos"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ViewState("m_dtt_infoTecnicos") = value
        End Set
    End Property

    Public Sub s_diaLaboralNormal()

        Dim dtt_horarioLaboral As DataTable
        ' Same working-hours query as s_cargarDia: rows sorted by value give start first and end
        ' second, and with fewer than two rows the label is cleared.
        dtt_horarioLaboral = gen_config.f_dttgen_configes("config='" & enu_config.horarioLabural_inicio.ToString & "' or config='" & enu_config.horarioLabural_final.ToString & "'", "", "valor", f_str_empresaActual("gen_config"))
        Dim dat_fechafi As Date
        Dim dat_fechaFin As Date

        If dtt_horarioLaboral.Rows.Count >= 2 Then

            dat_fechafi = CDate(dtt_horarioLaboral.Rows(0)(0))
            dat_fechaFin = CDate(dtt_horarioLaboral.Rows(1)(0))
            lbl_horarioLaboralNormal.Text = res_etiquetas_ort.horarioLaboral & Format(dat_fechafi, "HH:mm") & " - " & Format(dat_fechaFin, "HH:mm")
        Else
            lbl_horarioLaboralNormal.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Une las columnas de los datos que no son disponibles
    ''' </summary>
    Sub s_pintarColSpan(ByVal p_bol_semana As Boolean)
        ' Turns each technician header row into one wide cell: with 8 the span is 2 × 8 − 1 = 15
        ' columns, from the item column across the fourteen day columns, and cells 2 to 15 are
        ' hidden so the row keeps the same width as the others.
        Dim int_columnas As Integer = 0
        Dim preserx As New Seguridad
        preserx.s_setPermisos(f_str_rolActual)

        If p_bol_semana Then
            int_columnas = 8
        Else
            int_columnas = 2
        End If
        Dim int_idUsuario As Integer = 0
        For Each rws As GridViewRow In Me.grvSemana.Rows
            ' Como si fuera un dataview
            Dim dr As DataKey = Me.grvSemana.DataKeys(rws.RowIndex)

            ' Rows whose item key is "-1" are the technician header rows inserted by
            ' f_dtt_agregaTecnicos.
            If dr.Item("item") = "-1" Then
                int_idUsuario = CInt(dr.Item("id_tecnico"))
                rws.Cells(1).ColumnSpan = (int_columnas * 2) - 1
                rws.Cells(1).Text = f_str_textoTecnico(int_idUsuario)

                If Me.btiProgramacionAutomatica.Visible And Not Me.Request.QueryString("ot") = "" And preserx.f_bln_tienePermiso("ort_programacion", "crear") Then
                    ' Same descriptor layout as the day view's free slots, with hour 8 and minute
                    ' 0 fixed, the selected date and the technician id, posted through
                    ' lnk_seleccionarBlanco.
                    rws.Cells(1).Attributes("onclick") = "MM_findObj('" & Me.hddDatosHueco.ClientID & "').value='0_8_0_" & Format(f_dat_fechaSeleccionada(), "dd/MM/yyyy") & "_" & int_idUsuario & "'; " & Page.ClientScript.GetPostBackClientHyperlink(Me.lnk_seleccionarBlanco, "")
                    rws.Cells(1).CssClass = "espacioLibre_programacion"
                End If
                For I = 2 To (int_columnas * 2) - 1
                    rws.Cells(I).Style("display") = "none"
                Next
            End If
        Next

    End Sub


    Private Function f_bol_agregarTabla(ByVal p_int_idProg As Integer, ByVal p_intColumna As Integer, ByRef p_intV_programaciones As ArrayList, ByRef p_intV_columnasProgramaciones As ArrayList) As Boolean

        Dim i As Integer = 0
        For Each int_programacion As Integer In p_intV_programaciones
            If int_programacion = p_int_idProg AndAlso p_intV_columnasProgramaciones(i) = p_intColumna Then
                Return False
            End If
            i += 1
        Next

        ' No está
        Return True

    End Function
    Private Function f_intV_programacionesXColumna(ByVal p_int_columna As Integer) As ArrayList
        Dim intV_programasColumna As New ArrayList
        Dim i As Integer = 0
        For Each int_columna As Integer In m_intV_ColumnaProgramaciones
            If int_columna = p_int_columna Then
                intV_programasColumna.Add(m_intV_programaciones(i))
            End If
            i += 1
        Next

        Return intV_programasColumna

    End Function

    ''' <summary>
    ''' Week view painting, column by column over 1 to 15: odd day columns merge runs of the same
    ''' programming id into one block, even day columns become free or occupied slots with click
    ''' handlers, and cells left empty become drop targets carrying date, time and technician.
    ''' </summary>
    Public Sub s_pintarRowSpan()
        Dim int_idProg As New ArrayList
        Dim int_idProg_RW As New ArrayList

        Dim bol_ultimaFila As Boolean = False
        Dim intColumna As Integer
        Dim dat_fecha As Date
        Dim tc As TableCell
        Dim bg As System.Web.UI.WebControls.DataControlFieldCell


        Dim x As Integer
        Dim I As Integer
        Dim indiceRow As Integer = 0
        Dim indiceTB As Integer = 0
        Dim int_colSpan As Integer
        Dim double_horaReporte As Double
        Dim cadenaSiguiente As String
        Dim cadenaHora As String
        '*********************************************
        ' Cargo la información completa de las programaciones de la semana
        Dim ArraysTiposId(20) As Integer
        'Inicio de los datos
        bol_ultimaFila = False
        indiceRow = -1
        indiceTB = 0
        'Inicia el row span
        I = 1
        ' Reloaded on each call; the free-slot code below looks up the latest entry of a
        ' programming here to learn when it ends.
        m_dtt_programacionCompleta = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_tipoProgramacion in(" & enu_tipoProgramacion.NoDisponible & "," & enu_tipoProgramacion.Programada & "," & enu_tipoProgramacion.Reportada & ") and desde_fh>=" & capadatos.samm_datos.Idae.f_str_fechaBD(f_dat_fechaSeleccionada()) & " and desde_fh<" & capadatos.samm_datos.Idae.f_str_fechaBD(f_dat_fechaSeleccionada.AddDays(7)), "desde_fh asc", "id_usuario,desde_fh,hasta_fh,duracion,id,id_programacion", f_str_empresaActual("ort_programacion"))


        For x = 1 To 15

            intColumna = x

            For Each rws As GridViewRow In Me.grvSemana.Rows

                tc = rws.Cells(x)
                'Primero saco los estilos que se refieren a las horas
                If intColumna > 1 Then

                    '******************************************************************************
                    If EsNumero(tc.Text) Then

                        ' Odd columns from 3 hold programming ids, and the run logic matches the
                        ' day view: a new id starts a run at this row, an equal id hides the cell
                        ' and lengthens the run.
                        If intColumna Mod 2 = 1 And intColumna > 1 Then

                            If int_colSpan <> CDbl(tc.Text) Then
                                indiceTB = IIf(indiceRow = -1, rws.RowIndex, indiceRow)

                                bg = Me.grvSemana.Rows(indiceTB).Cells(intColumna)

                                bg.RowSpan = I
                                int_colSpan = CInt(tc.Text)
                                indiceRow = rws.RowIndex
                                I = 1
                                tc = Me.grvSemana.Rows(IIf(indiceRow = -1, rws.RowIndex, indiceRow)).Cells(x)

                                s_tdTablaAsignacion(CInt(tc.Text), tc)
                                ' The header's FechaProg date plus the row's time text, already
                                ' rewritten to hour:minute by RowDataBound, gives the slot's date
                                ' and time.
                                tc.Attributes("FechaDisponible") = CType(grvSemana.HeaderRow.Cells(x).Attributes("FechaProg") & " " & rws.Cells(1).Text, Date).ToString("yyyy-MM-dd HH:mm")
                                tc.Attributes("id_usuario") = rws.Cells(0).Text

                            Else

                                I = I + 1
                                tc.Style("display") = "none"

                                tc.Attributes("FechaDisponible") = CType(grvSemana.HeaderRow.Cells(x).Attributes("FechaProg") & " " & rws.Cells(1).Text, Date).ToString("yyyy-MM-dd HH:mm")
                                tc.Attributes("id_usuario") = rws.Cells(0).Text
                            End If
                        End If
                    Else

                        ' An empty cell closes any open run.
                        int_colSpan = 0
                        indiceRow = -1
                        I = 1
                        tc = Me.grvSemana.Rows(IIf(indiceRow = -1, rws.RowIndex, indiceRow)).Cells(x)

                        'En cualquiera de los casos se inserta el dato de la fecha
                        If intColumna Mod 2 = 0 And intColumna > 1 AndAlso (Me.btiProgramacionAutomatica.Visible And grvSemana.DataKeys(rws.RowIndex)("item") <> "-1") Then

                            ' The day offset is (column − 2) / 2, so column 2 is day 0 and column
                            ' 14 is day 6.
                            Dim dats_horaB As Date = New Date(Year(f_dat_fechaSeleccionada), Month(f_dat_fechaSeleccionada), Day(f_dat_fechaSeleccionada)).AddDays(Int(intColumna - 2) / 2)

                            dat_fecha = dats_horaB.AddHours(CDbl(grvSemana.DataKeys(rws.RowIndex)("item").ToString.Split("-"c)(0)) + CDbl(grvSemana.DataKeys(rws.RowIndex)("item").ToString.Split("-"c)(1)) / 60)
                            double_horaReporte = CDbl(grvSemana.DataKeys(rws.RowIndex)("item").ToString.Split("-"c)(1)) / 60
                            ' Starts as the raw hour-dash-minute item; below it may be replaced by
                            ' the end time of the entry in the slot above.
                            cadenaHora = grvSemana.DataKeys(rws.RowIndex)("item").ToString
                            If rws.RowIndex < Me.grvSemana.Rows.Count - 1 Then
                                cadenaSiguiente = Me.grvSemana.DataKeys(rws.RowIndex + 1)("item").ToString
                                If cadenaSiguiente <> "-1" Then
                                    bol_ultimaFila = False
                                Else
                                    bol_ultimaFila = True
                                End If
                            Else
                                bol_ultimaFila = True
                            End If

                            ' With a work order, a slot is free unless its neighbouring odd column
                            ' holds an id. Columns are walked left to right, so column x + 1 still
                            ' contains raw ids at this point and EsNumero can be relied on.
                            If Not Me.Request.QueryString("ot") = "" Then

                                tc.CssClass = "espacioLibre_programacion"
                                If EsNumero(rws.Cells(intColumna + 1).Text) Then
                                    tc.CssClass = "espacioOcupado_programacion"

                                ElseIf rws.RowIndex > 0 AndAlso EsNumero(grvSemana.Rows(rws.RowIndex - 1).Cells((intColumna + 1)).Text) Then

                                    If Not m_dtt_programacionCompleta Is Nothing Then
                                        With m_dtt_programacionCompleta.DefaultView
                                            ' When the slot above holds a programming, its latest
                                            ' row by start, matched on id or parent programming
                                            ' id, gives the end time as start plus duration in
                                            ' HH_mm form, so the descriptor carries the moment the
                                            ' technician becomes free.
                                            .RowFilter = "id='" & grvSemana.Rows(rws.RowIndex - 1).Cells((intColumna + 1)).Text & "' or id_programacion='" & grvSemana.Rows(rws.RowIndex - 1).Cells((intColumna + 1)).Text & "'"
                                            .RowStateFilter = DataViewRowState.CurrentRows

                                            .Sort = "desde_fh desc"

                                            If .Count > 0 Then
                                                Dim dat_fechaini As Date = CDate(.ToTable.Rows(0)("desde_fh"))
                                                Dim dats_horaReporte As Date = dat_fechaini.AddHours(CDbl(.ToTable.Rows(0)("duracion")))
                                                cadenaHora = dats_horaReporte.ToString("HH_mm")
                                            End If

                                        End With


                                    End If

                                    ' The first part is column − 2 − (column − 2) / 2, which
                                    ' equals the day index: column 2 gives 0, column 4 gives 1 and
                                    ' column 6 gives 2. It is followed by the time, the dd/MM/yyyy
                                    ' selected date and the technician id.
                                    tc.Attributes("onclick") = "MM_findObj('" & Me.hddDatosHueco.ClientID & "').value='" & CStr(intColumna - 2 - Int(intColumna - 2) / 2) & "_" & cadenaHora.Split("-"c)(0) & "_" & Format(f_dat_fechaSeleccionada(), "dd/MM/yyyy") & "_" & grvSemana.DataKeys(rws.RowIndex)("id_tecnico") & "'; " & Page.ClientScript.GetPostBackClientHyperlink(Me.lnk_seleccionarBlanco, "")
                                Else
                                    ' For slots without a programming above, only the hour part of
                                    ' the item is sent, with minute 0 written after it.
                                    tc.Attributes("onclick") = "MM_findObj('" & Me.hddDatosHueco.ClientID & "').value='" & CStr(intColumna - 2 - Int(intColumna - 2) / 2) & "_" & cadenaHora.Split("-"c)(0) & "_0_" & Format(f_dat_fechaSeleccionada(), "dd/MM/yyyy") & "_" & grvSemana.DataKeys(rws.RowIndex)("id_tecnico") & "'; " & Page.ClientScript.GetPostBackClientHyperlink(Me.lnk_seleccionarBlanco, "")
                                End If

                            Else
                                ' Without a work order empty slots cannot be booked and are styled
                                ' as occupied.
                                tc.CssClass = "espacioOcupado_programacion"
                            End If
                        End If
                    End If

                End If
                ' After each row the open run's first cell receives the current length, so its
                ' RowSpan keeps growing until the run closes.
                If int_colSpan > 0 Then

                    tc = Me.grvSemana.Rows(indiceRow).Cells(x)

                    tc.RowSpan = I

                    If EsNumero(tc.Text) Then
                        tc.Attributes("onclick") = "MM_findObj('" & Me.hddIdProgramacion.ClientID & "').value='" & tc.Text & "'; " & Page.ClientScript.GetPostBackClientHyperlink(Me.lnkSeleccionarProgramacion, "")
                    End If
                End If

                ' GridView renders an empty value as "&nbsp;", so this picks cells that no earlier
                ' step styled. They become drop targets whose id is "drop_" plus the slot in
                ' yyyyMMddhhmm form, with the slot's date and time and the technician as
                ' attributes.
                If tc.CssClass = "" And tc.Text = "&nbsp;" And tc.Attributes("style") = "" And Not tc.CssClass = "espacioOcupado_programacion" Then

                    tc.CssClass = IIf(tc.CssClass = "", "nodefinido", tc.CssClass)
                    If IsDate(rws.Cells(1).Text) Then
                        tc.Attributes("id") = "drop_" & CType(grvSemana.HeaderRow.Cells(x).Attributes("FechaProg") & " " & rws.Cells(1).Text, Date).ToString("yyyyMMddhhmm")
                        tc.Attributes("FechaDisponible") = CType(grvSemana.HeaderRow.Cells(x).Attributes("FechaProg") & " " & rws.Cells(1).Text, Date).ToString("yyyy-MM-dd HH:mm")
                    End If
                    tc.Attributes("id_usuario") = rws.Cells(0).Text

                End If

            Next

        Next

    End Sub


    ''' <summary>
    ''' Retorna si la fecha seleccionada en el calendario se encuentra libre
    ''' </summary>
    ''' <param name="p_dat_fecha">fecha a consultar</param>
    ''' <param name="p_int_idTecnico">Usuario de la fecha</param>
    ''' <returns>Si se encuentra libre</returns>
    Public Function f_bln_hayEspacioLibre(ByVal p_dat_fecha As Date, ByVal p_int_idTecnico As Integer, ByVal p_int_horas As Double, Optional ByVal p_bol_ultima As Boolean = False) As Boolean

        ' Returns False when an entry of the technician that starts or ends on that day covers the
        ' given moment, starting at or before it and ending after it; with p_bol_ultima the entry
        ' must instead run past 23:59:59 of that day. An entry from 08:00 lasting 2 hours makes
        ' 09:30 not free, since 10:00 > 09:30.
        If p_int_horas = 0 Then
            p_int_horas = 0.99
        End If

        Dim dat_fechaIni As Date

        If m_dtt_programacionCompleta Is Nothing Then
            m_dtt_programacionCompleta = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_tipoProgramacion in(" & enu_tipoProgramacion.NoDisponible & "," & enu_tipoProgramacion.Programada & "," & enu_tipoProgramacion.Reportada & ") and desde_fh>=" & capadatos.samm_datos.Idae.f_str_fechaBD(f_dat_fechaSeleccionada()) & " and desde_fh<" & capadatos.samm_datos.Idae.f_str_fechaBD(f_dat_fechaSeleccionada.AddDays(7)), "desde_fh asc", "id_usuario,desde_fh,hasta_fh,duracion,id,id_programacion", f_str_empresaActual("ort_programacion"))

        End If

        ' The filter uses #MM/dd/yyyy# literals, as DataColumn expressions require, and keeps
        ' entries starting or ending within the day.
        Dim dtv_programaciones As New DataView(m_dtt_programacionCompleta, "id_usuario=" & p_int_idTecnico & " and ((desde_fh>=#" & p_dat_fecha.ToString("MM/dd/yyyy 00:00:00") & "# and desde_fh<=#" & p_dat_fecha.ToString("MM/dd/yyyy 23:59:59") & "#)" & "or(hasta_fh>=#" & p_dat_fecha.ToString("MM/dd/yyyy 00:00:00") & "# and hasta_fh<=#" & p_dat_fecha.ToString("MM/dd/yyyy 23:59:59") & "# ))", "desde_fh asc", DataViewRowState.CurrentRows)

        For Each fila As DataRow In dtv_programaciones.ToTable.Rows
            dat_fechaIni = CDate(fila("desde_fh"))
            If (dat_fechaIni <= p_dat_fecha And dat_fechaIni.AddHours(fila("duracion")) > p_dat_fecha And Not p_bol_ultima) Or (dat_fechaIni <= p_dat_fecha And dat_fechaIni.AddHours(fila("duracion")) > CDate(p_dat_fecha.ToString("dd/MM/yyyy 23:59:59")) And p_bol_ultima) Then
                Return False

            End If
        Next

        Return True

    End Function



    ''' <summary>
    ''' Carga el dato de la celda con una nueva programación para asignar
    ''' </summary>
    ''' <param name="p_id_programacion">Id de la programación en ort_programacion</param>
    ''' <param name="p_td">Celda a editar</param>
    Public Sub s_tdTablaAsignacion(ByVal p_id_programacion As Integer, ByRef p_td As TableCell)
        ' Exactly one info row must match the id; none or several raise an exception, so
        ' m_dtt_infoProgramaciones must contain every id painted into the grid. The block is
        ' rendered to HTML in memory and written as the cell's text.
        Dim dtr_rw As DataRow() = m_dtt_infoProgramaciones.Select("id=" & p_id_programacion)

        If dtr_rw.Length = 1 Then

            Dim obj_sw As New StringWriter()
            Dim obj_texto As New HtmlTextWriter(obj_sw)
            Dim div As New HtmlGenericControl()
            div.TagName = "div"
            div.ID = "div_" & dtr_rw(0)("id")
            ' Only roles allowed to edit get the drag class, so blocks shown to other roles stay
            ' fixed.
            If m_seg.f_bln_tienePermiso("ort_programacion", "editar") Then
                div.Attributes.Add("class", "drag")
            End If
            ' Type, id and duration are exposed as attributes so client code can read the
            ' programming from the element itself.
            div.Attributes.Add("TipoProgramacion", dtr_rw(0)("id_tipoProgramacion"))
            div.Attributes.Add("id_pro", dtr_rw(0)("id"))
            div.Attributes.Add("duracion", dtr_rw(0)("duracion"))
            ' Por defecto crea dos o un TD
            Dim tbl As Table = f_tbl_asigna(dtr_rw(0))
            ' The click is skipped while bolEnDrag is set, so ending a drag does not also open the
            ' detail popup.
            div.Attributes("onclick") = "if(!bolEnDrag){MM_findObj('" & Me.hddIdProgramacion.ClientID & "').value='" & p_id_programacion & "'; " & Page.ClientScript.GetPostBackClientHyperlink(Me.lnkSeleccionarProgramacion, "") & "}"

            div.Controls.Add(tbl)
            div.RenderControl(obj_texto)

            ' The cell takes the class of the rendered inner table, which reflects the programming
            ' type, and its ID becomes "td_" plus the programming id.
            p_td.CssClass = tbl.CssClass
            p_td.Text = obj_sw.ToString
            p_td.ToolTip = p_id_programacion
            p_td.ID = "td_" & p_id_programacion
        Else
            Throw New Exception("El ID " & p_id_programacion & " no se encuentra en m_dtt_infoProgramaciones")
        End If

    End Sub

    ''' <summary>
    ''' Builds the block table: an empty right-aligned first row, then a cell filled by f_TD_OT for
    ''' scheduled and reported entries or by f_TD_DISP for the rest. The outer table copies the
    ''' class of the first cell of the inner table's first row, which is the type-based class those
    ''' builders set.
    ''' </summary>
    Public Function f_tbl_asigna(ByVal p_dtr_infoProgramacion As DataRow) As Table
        Dim tbl_tabla As New Table()
        Dim tr_tr As TableRow
        Dim td_P As TableCell
        tr_tr = New TableRow
        td_P = New TableCell

        tbl_tabla.ID = "tbl_prg" & p_dtr_infoProgramacion("id")

        td_P.HorizontalAlign = HorizontalAlign.Right

        tr_tr.Controls.Add(td_P)
        tbl_tabla.Controls.Add(tr_tr)

        tr_tr = New TableRow
        td_P = New TableCell
        td_P.CssClass = "bloqueProgramacion"
        If p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Programada Or p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Reportada Then
            f_TD_OT(td_P, p_dtr_infoProgramacion)
        Else
            f_TD_DISP(td_P, p_dtr_infoProgramacion)
        End If
        tr_tr.Controls.Add(td_P)
        tbl_tabla.CssClass = CType(td_P.Controls(0), Table).Rows(0).Cells(0).CssClass
        tbl_tabla.Controls.Add(tr_tr)

        tbl_tabla.CellPadding = 0
        tbl_tabla.CellSpacing = 0
        tbl_tabla.Style("width") = "100%"
        tbl_tabla.Style("height") = "100%"
        Return tbl_tabla
    End Function

    Public Sub s_establecerFechaGrilla()
        ' Switching off week mode makes s_cargarCalendario build the day view for the clicked
        ' header date, which is also saved in Session for later requests.
        Calendario4meses1.a_bln_seleccionarSemana = False
        Calendario4meses1.a_dat_fechaSeleccionada = CDate(hddFecha.Value)
        Me.Session("samm_fechaProgramacion") = hddFecha.Value
        s_cargarCalendario()
    End Sub

    ''' <summary>
    ''' The grid reloads with the new work order criteria through f_str_filtroOTs, and the command
    ''' argument is forwarded to the work order selector so its list matches.
    ''' </summary>
    Protected Sub busquedaOtProgramacion1_filtrar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busquedaOtProgramacion1.filtrar
        'Carga calendario
        s_cargarCalendario()
        ' Carga OT
        Me.Inc_seleccionarOT1.s_ejecutarFiltroOT(CStr(CType(e, CommandEventArgs).CommandArgument))
    End Sub

    ''' <summary>
    ''' Block content for not-available and available entries: a time row "start - end", a
    ''' description row cut to the configured width, and for not-available entries an extra table
    ''' holding a link to the service report.
    ''' </summary>
    Private Sub f_TD_DISP(ByRef p_td_P As TableCell, ByRef p_str_filaProgramacion As DataRow)

        Dim tbl_tabla As New Table
        Dim tr_hora, tr_descripcion As New TableRow
        Dim tc_hora, tc_descripcion As New TableCell

        Dim ancho As String


        Dim link_editarProgramacion As New HyperLink
        Dim tc_enlace, tc_estado As New TableCell
        Dim tr_desarrollo As New TableRow
        Dim tbl_Programacion As New Table

        Select Case p_str_filaProgramacion("id_tipoProgramacion")
            Case enu_tipoProgramacion.NoDisponible
                With link_editarProgramacion
                    .Visible = True
                    .ImageUrl = "../../images/botones/ort_reportarProgramacion_1.png"
                    .Attributes("onmouseover") = "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_1.png'"
                    .Attributes("onmouseout") = "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_1.png'"
                    .NavigateUrl = "../../interfaces/servicio/reporte.aspx?idProgramacion=" & p_str_filaProgramacion("id")
                    ' cancelBubble keeps the link's click from reaching the block's onclick, which
                    ' would otherwise post back and open the detail popup.
                    .Attributes("onclick") = "event.cancelBubble=true;"
                    .ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "editarEstaProgramacion")
                    .Target = "_new"
                    tc_enlace.Controls.Add(link_editarProgramacion)
                    tr_desarrollo.Controls.Add(tc_enlace)
                End With
                tbl_Programacion.Controls.Add(tr_desarrollo)

                tc_hora.CssClass = "itemProgamacion_no_disponible"
            Case enu_tipoProgramacion.Disponible
                tc_hora.CssClass = "itemProgamacion_ot_disponible"
        End Select

        tc_hora.ID = "lbl_hora_" & p_str_filaProgramacion("id")
        ' ShortTime uses the current culture's short time pattern for both ends.
        tc_hora.Text = FormatDateTime(CDate(p_str_filaProgramacion("desde_fh")), DateFormat.ShortTime) & " - " & FormatDateTime(CDate(p_str_filaProgramacion("hasta_fh")), DateFormat.ShortTime)
        tc_descripcion.Text = p_str_filaProgramacion("programacion")

        ancho = f_str_anchoProgramacion()

        If tc_hora.Text.Contains("<br/>") Then
            tc_hora.ToolTip = Split(tc_hora.Text, "<br/>")(1)
            If tc_hora.ToolTip.Length < ancho And Not CInt(p_str_filaProgramacion("id_tipoProgramacion")) = 2 Then
                tc_hora.ToolTip = p_str_filaProgramacion("comentario")
            Else
                tc_hora.ToolTip = p_str_filaProgramacion("comentario")
            End If
        End If

        ' f_str_truncarAncho cuts each line to the width and ends every line with "<br/>".
        tc_descripcion.Text = f_str_truncarAncho(ancho, tc_descripcion.Text)

        tr_hora.Controls.Add(tc_hora)
        tr_descripcion.Controls.Add(tc_descripcion)

        tbl_tabla.Controls.Add(tr_hora)
        tbl_tabla.Controls.Add(tr_descripcion)

        p_td_P.Controls.Add(tbl_tabla)
        p_td_P.Controls.Add(tbl_Programacion)

    End Sub


    ''' <summary>
    ''' Block content for scheduled and reported entries: time range, optional extra lines, icons
    ''' for priority, distance and warranty, a link to report or edit, and either the document
    ''' prefix and number or the comment.
    ''' </summary>
    Private Sub f_TD_OT(ByRef p_td_P As TableCell, ByRef p_dtr_infoProgramacion As DataRow)

        Dim tbl_tabla As New Table
        Dim tr_descripcion As New TableRow
        Dim tr_desarrollo As New TableRow
        Dim tc_descripcion1, tc_estado, tc_descripcion2 As New TableCell

        Dim img_hora, img_Obstruccion, img_garantia As New Image

        Dim link_editarProgramacion As New HyperLink

        Dim label_estado As New Label
        Dim label_cookies As New Label
        Dim label_a_estado As New Label

        Dim f001tabla As String
        Dim ancho As String = f_str_anchoProgramacion()
        Dim rdbPreferencia As Integer = 0

        ' Continuation rows carry this entry's id as parent and the same user; when any exist, the
        ' end shown is that of the last one returned, otherwise start plus duration.
        Dim dataView As DataRow() = m_dtt_infoProgramaciones.Select("id_programacion=" & p_dtr_infoProgramacion("id") & " and id_usuario=" & p_dtr_infoProgramacion("id_usuario"))

        If dataView.Length > 0 Then
            f001tabla = FormatDateTime(CDate(dataView(dataView.Length - 1)("hasta_fh")), DateFormat.ShortTime)
        Else
            f001tabla = FormatDateTime(CDate(p_dtr_infoProgramacion("desde_fh")).AddHours(CType(p_dtr_infoProgramacion("duracion"), Double)), DateFormat.ShortTime)
        End If

        If f_str_leerPreferencia(enu_preferencias.ort_programacionReporte.ToString) <> "" Then
            ' The stored preference is text; assigning it converts it to Integer, and 0 or 1
            ' choose between the two report pages below.
            rdbPreferencia = f_str_leerPreferencia(enu_preferencias.ort_programacionReporte.ToString)
        End If


        tbl_tabla.CellPadding = 0

        tbl_tabla.CellSpacing = 0

        ' The tooltip shows the id when the comment merely repeats the service motive, otherwise
        ' the comment.
        If p_dtr_infoProgramacion("motivoServicio") = p_dtr_infoProgramacion("comentario") Then

            label_estado.ToolTip = p_dtr_infoProgramacion("id")
        Else
            label_estado.ToolTip = p_dtr_infoProgramacion("comentario")
        End If

        If p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Reportada Then
            ' Reported entries take their end from the rows sharing the same technical report, and
            ' their extra lines are appended to the time text instead of a separate label.
            Dim dataView_ As DataRow() = m_dtt_infoProgramaciones.Select("id_reporteTecnico=" & p_dtr_infoProgramacion("id_reporteTecnico"))

            If dataView_.Length > 0 Then
                f001tabla = FormatDateTime(CDate(dataView_(dataView_.Length - 1)("hasta_fh")), DateFormat.ShortTime)
            Else
                f001tabla = FormatDateTime(CDate(p_dtr_infoProgramacion("desde_fh")).AddHours(CType(p_dtr_infoProgramacion("duracion"), Double)), DateFormat.ShortTime)
            End If

            label_estado.Text = FormatDateTime(CDate(p_dtr_infoProgramacion("desde_fh")), DateFormat.ShortTime) & " - " & f001tabla & f_str_infoCookie(p_dtr_infoProgramacion)

        Else
            label_estado.ID = "lbl_hora_" & p_dtr_infoProgramacion("id")
            label_estado.Text = FormatDateTime(CDate(p_dtr_infoProgramacion("desde_fh")), DateFormat.ShortTime) & " - " & f001tabla
            label_cookies.Text = f_str_infoCookie(p_dtr_infoProgramacion)
        End If

        label_estado.Text = f_str_truncarAncho(ancho, label_estado.Text)
        label_cookies.Text = f_str_truncarAncho(ancho, label_cookies.Text)


        If p_dtr_infoProgramacion("id_Ot") > 0 Then

            img_hora.ImageUrl = "../../images/iconos/" & p_dtr_infoProgramacion("prioridadDocumento_codigo") & ".gif"
            img_hora.Style("vertical-align") = "top"
            tc_estado.Controls.Add(img_hora)

            ' Distance icon by travel time: under 1 gives near, under 3 medium, otherwise far, so
            ' 2.5 shows the medium icon.
            If p_dtr_infoProgramacion("tiempoDesplazamiento") < 1 Then
                img_Obstruccion.ImageUrl = "../../images/iconos/cerca.gif"
            ElseIf p_dtr_infoProgramacion("tiempoDesplazamiento") < 3 Then
                img_Obstruccion.ImageUrl = "../../images/iconos/medio.gif"
            Else
                img_Obstruccion.ImageUrl = "../../images/iconos/lejos.gif"
            End If
            img_Obstruccion.Style("vertical-align") = "top"
            img_Obstruccion.ToolTip = p_dtr_infoProgramacion("direccionUbicacion")

            img_Obstruccion.ToolTip &= vbNewLine & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_ot_entaller") & ": " & CStr(IIf(CDbl(p_dtr_infoProgramacion("enTaller")) <> 0, f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")))
            tc_estado.Controls.Add(img_Obstruccion)

            ' Midnight at the start of tomorrow, so only entries starting today or earlier get a
            ' report or edit link.
            If p_dtr_infoProgramacion("desde_fh") < New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day).AddDays(1) Then

                link_editarProgramacion.Visible = True
                Dim int_firmado As Integer = CInt(p_dtr_infoProgramacion("firmado"))
                ' The icon variant follows the report state: reported and signed uses variant 2,
                ' reported and unsigned variant 1, anything else variant 0.
                If int_firmado > 0 AndAlso p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Reportada Then
                    link_editarProgramacion.ImageUrl = "../../images/botones/ort_reportarProgramacion_2.png"
                    link_editarProgramacion.Attributes("onmouseover") = "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_2.png'"
                    link_editarProgramacion.Attributes("onmouseout") = "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_2.png'"
                ElseIf int_firmado = 0 AndAlso p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Reportada Then
                    link_editarProgramacion.ImageUrl = "../../images/botones/ort_reportarProgramacion_1.png"
                    link_editarProgramacion.Attributes("onmouseover") = "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_1.png'"
                    link_editarProgramacion.Attributes("onmouseout") = "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_1.png'"
                Else
                    link_editarProgramacion.ImageUrl = "../../images/botones/ort_reportarProgramacion_0.png"
                    link_editarProgramacion.Attributes("onmouseover") = "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_0.png'"
                    link_editarProgramacion.Attributes("onmouseout") = "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_0.png'"
                End If

                link_editarProgramacion.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "editarEstaProgramacion")
                link_editarProgramacion.Attributes("onclick") = "event.cancelBubble=true;"
                ' A scheduled entry with a technical report links to the report page chosen by the
                ' preference; every other case links to the technical report by its own id.
                If p_dtr_infoProgramacion("id_reporteTecnico") > 0 And p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Programada Then
                    If p_dtr_infoProgramacion("desde_fh") < New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day).AddDays(1) Then
                        If rdbPreferencia = 0 Then
                            link_editarProgramacion.NavigateUrl = "ort_reporteTecnico.aspx?prog=" & p_dtr_infoProgramacion("id")
                        ElseIf rdbPreferencia = 1 Then
                            link_editarProgramacion.NavigateUrl = "../../interfaces/servicio/reporte.aspx?prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot")
                        End If

                    End If

                Else

                    link_editarProgramacion.NavigateUrl = "ort_reporteTecnico.aspx?id=" & p_dtr_infoProgramacion("id_reporteTecnico")
                End If
                tc_estado.Controls.Add(link_editarProgramacion)

            Else
                link_editarProgramacion.Visible = False
            End If


            ' The warranty icon appears when either warranty expires after now and the
            ' cancellation field passes the DBNull check and is an empty string.
            If (p_dtr_infoProgramacion("vencimientoGarantiaDistribuidor_ff") > Now Or p_dtr_infoProgramacion("vencimientoGarantiaFabrica_ff") > Now) AndAlso Not Miscelanea.f_bol_esDBNULL(p_dtr_infoProgramacion("garantiaCancelada").GetType) AndAlso p_dtr_infoProgramacion("garantiaCancelada") = "" Then
                img_garantia.ImageUrl = "../../images/iconos/garantia.gif"
                img_garantia.Style("vertical-align") = "top"
                tc_estado.Controls.Add(img_garantia)
            End If

            ' For scheduled entries starting today or earlier this replaces the image, tooltip and
            ' address set above, so the link always offers reporting with the page chosen by
            ' preference; later scheduled entries get no link.
            If p_dtr_infoProgramacion("desde_fh") < New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day).AddDays(1) And p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Programada Then

                link_editarProgramacion.ImageUrl = "../../images/botones/ort_reportarProgramacion_0.png"
                link_editarProgramacion.Attributes("onmouseover") = "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_0.png'"
                link_editarProgramacion.Attributes("onmouseout") = "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_0.png'"
                link_editarProgramacion.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "reportarEstaProgramacion")
                link_editarProgramacion.Attributes("onclick") = "event.cancelBubble=true;"
                If rdbPreferencia = 0 Then
                    link_editarProgramacion.NavigateUrl = "ort_reporteTecnico.aspx?prog=" & p_dtr_infoProgramacion("id")
                Else
                    link_editarProgramacion.NavigateUrl = "../../interfaces/servicio/reporte.aspx?prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot")
                End If
                tc_estado.Controls.Add(link_editarProgramacion)
            ElseIf p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Programada Then
                link_editarProgramacion.Visible = False
            End If


            label_a_estado.Font.Bold = True
            label_a_estado.Text = p_dtr_infoProgramacion("prefijo") & " <br/> " & p_dtr_infoProgramacion("documento_numero")
            label_a_estado.ToolTip = p_dtr_infoProgramacion("motivoServicio")


        ElseIf p_dtr_infoProgramacion("id_reporteTecnico") > 0 And p_dtr_infoProgramacion("id_ot") = 0 And p_dtr_infoProgramacion("id_documento.ot") = 0 Then
            If p_dtr_infoProgramacion("tiempoDesplazamiento") < 1 Then
                img_Obstruccion.ImageUrl = "../../images/iconos/cerca.gif"
            ElseIf p_dtr_infoProgramacion("tiempoDesplazamiento") < 3 Then
                img_Obstruccion.ImageUrl = "../../images/iconos/medio.gif"
            Else
                img_Obstruccion.ImageUrl = "../../images/iconos/lejos.gif"
            End If
            img_Obstruccion.Style("vertical-align") = "top"
            img_Obstruccion.ToolTip = p_dtr_infoProgramacion("direccionUbicacion")

            img_Obstruccion.ToolTip &= vbNewLine & f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_ot_entaller") & ": " & CStr(IIf(CDbl(p_dtr_infoProgramacion("enTaller")) <> 0, f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")))
            tc_estado.Controls.Add(img_Obstruccion)

            If p_dtr_infoProgramacion("desde_fh") < New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day).AddDays(1) Then

                link_editarProgramacion.Visible = True
                Dim int_firmado As Integer = CInt(p_dtr_infoProgramacion("firmado"))
                If int_firmado > 0 AndAlso p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Reportada Then
                    link_editarProgramacion.ImageUrl = "../../images/botones/ort_reportarProgramacion_2.png"
                    link_editarProgramacion.Attributes("onmouseover") = "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_2.png'"
                    link_editarProgramacion.Attributes("onmouseout") = "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_2.png'"
                ElseIf int_firmado = 0 AndAlso p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Reportada Then
                    link_editarProgramacion.ImageUrl = "../../images/botones/ort_reportarProgramacion_1.png"
                    link_editarProgramacion.Attributes("onmouseover") = "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_1.png'"
                    link_editarProgramacion.Attributes("onmouseout") = "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_1.png'"
                Else
                    link_editarProgramacion.ImageUrl = "../../images/botones/ort_reportarProgramacion_0.png"
                    link_editarProgramacion.Attributes("onmouseover") = "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_0.png'"
                    link_editarProgramacion.Attributes("onmouseout") = "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_0.png'"
                End If

                link_editarProgramacion.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "editarEstaProgramacion")
                link_editarProgramacion.Attributes("onclick") = "event.cancelBubble=true;"
                If p_dtr_infoProgramacion("id_reporteTecnico") > 0 And p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Programada Then
                    If p_dtr_infoProgramacion("desde_fh") < New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day).AddDays(1) Then
                        If rdbPreferencia = 0 Then
                            link_editarProgramacion.NavigateUrl = "ort_reporteTecnico.aspx?prog=" & p_dtr_infoProgramacion("id")
                        ElseIf rdbPreferencia = 1 Then
                            link_editarProgramacion.NavigateUrl = "../../interfaces/servicio/reporte.aspx?prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot")
                        End If

                    End If

                Else

                    link_editarProgramacion.NavigateUrl = "ort_reporteTecnico.aspx?id=" & p_dtr_infoProgramacion("id_reporteTecnico")
                End If
                tc_estado.Controls.Add(link_editarProgramacion)

            Else
                link_editarProgramacion.Visible = False
            End If


            If (p_dtr_infoProgramacion("vencimientoGarantiaDistribuidor_ff") > Now Or p_dtr_infoProgramacion("vencimientoGarantiaFabrica_ff") > Now) AndAlso Not Miscelanea.f_bol_esDBNULL(p_dtr_infoProgramacion("garantiaCancelada").GetType) AndAlso p_dtr_infoProgramacion("garantiaCancelada") = "" Then
                img_garantia.ImageUrl = "../../images/iconos/garantia.gif"
                img_garantia.Style("vertical-align") = "top"
                tc_estado.Controls.Add(img_garantia)
            End If


            If p_dtr_infoProgramacion("desde_fh") < New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day).AddDays(1) And p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Programada Then

                link_editarProgramacion.ImageUrl = "../../images/botones/ort_reportarProgramacion_0.png"
                link_editarProgramacion.Attributes("onmouseover") = "this.childNodes[0].src='../../images/botones_rol/ort_reportarProgramacion_0.png'"
                link_editarProgramacion.Attributes("onmouseout") = "this.childNodes[0].src='../../images/botones/ort_reportarProgramacion_0.png'"
                link_editarProgramacion.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "reportarEstaProgramacion")
                link_editarProgramacion.Attributes("onclick") = "event.cancelBubble=true;"
                If rdbPreferencia = 0 Then
                    link_editarProgramacion.NavigateUrl = "ort_reporteTecnico.aspx?prog=" & p_dtr_infoProgramacion("id")
                Else
                    link_editarProgramacion.NavigateUrl = "../../interfaces/servicio/reporte.aspx?prog=" & p_dtr_infoProgramacion("id") & "&idot=" & p_dtr_infoProgramacion("id_ot")
                End If
                tc_estado.Controls.Add(link_editarProgramacion)
            ElseIf p_dtr_infoProgramacion("id_tipoProgramacion") = enu_tipoProgramacion.Programada Then
                link_editarProgramacion.Visible = False
            End If


            label_a_estado.Font.Bold = True
            label_a_estado.Text = p_dtr_infoProgramacion("prefijo") & " <br/> " & p_dtr_infoProgramacion("documento_numero")
            label_a_estado.ToolTip = p_dtr_infoProgramacion("motivoServicio")

        Else

            ' Comments longer than 99 characters keep their first 100, and f_str_truncarAnchoTexto
            ' then breaks the text into lines of the configured width.
            If p_dtr_infoProgramacion("comentario").Length > 99 Then
                label_a_estado.Text = p_dtr_infoProgramacion("comentario").Substring(0, 100)
            Else
                label_a_estado.Text = p_dtr_infoProgramacion("comentario")
            End If
            label_a_estado.ToolTip = p_dtr_infoProgramacion("comentario")
            label_a_estado.Text = f_str_truncarAnchoTexto(ancho, label_a_estado.Text)
        End If
        tc_descripcion2.Controls.Add(label_a_estado)
        tr_desarrollo.Controls.Add(tc_estado)
        tr_desarrollo.Controls.Add(tc_descripcion2)
        tbl_tabla.Controls.Add(tr_desarrollo)

        tc_descripcion1.Controls.Add(label_estado)
        tc_descripcion1.Controls.Add(label_cookies)
        tr_descripcion.Controls.Add(tc_descripcion1)

        tbl_tabla.Controls.Add(tr_descripcion)

        tc_estado.HorizontalAlign = HorizontalAlign.Left
        tc_estado.VerticalAlign = VerticalAlign.Top
        ' The class comes from the enum member name, for example "itemProgamacion_Programada" for
        ' scheduled entries, and f_tbl_asigna copies it up to the grid cell.
        tc_estado.CssClass = "itemProgamacion_" & CType(CInt(p_dtr_infoProgramacion("id_tipoProgramacion")), enu_tipoProgramacion).ToString

        tc_descripcion1.CssClass = "itemProgamacion_" & CType(CInt(p_dtr_infoProgramacion("id_tipoProgramacion")), enu_tipoProgramacion).ToString
        tc_descripcion1.ColumnSpan = 2

        p_td_P.Controls.Add(tbl_tabla)


    End Sub

    ''' <summary>
    ''' Verifica si hay festivos en el mes a renderizar del calendario,
    ''' y los pasa al calendario
    ''' </summary>
    Private Sub s_cargarfestivos()

        ' Sends the cached holiday table to the calendar control; Page_LoadComplete calls
        ' s_programacionesCalendario right after, which replaces it with a table that also holds
        ' programming days.
        Dim dtt_festivos As DataTable

        dtt_festivos = f_dtt_cargarFestivos()

        s_cargarDTTcalendario(dtt_festivos)

    End Sub

    Private Sub s_cargarnodisponibilidades()

        With popInterno
            .a_str_control = "ort/pop_generaDisponibilidad.ascx"
            .a_str_titulo = res_etiquetas_ort.crearDisponibilidad
            ' The popup receives the slot descriptor the clicked cell wrote, as built in
            ' s_cargarDia, s_pintarColSpan or s_pintarRowSpan.
            .a_str_parametro = hddDatosHueco.Value
            .a_bol_ocultarScroll = True
            .a_bol_mostrarSAMM = False
            .a_bol_visible = True
        End With

    End Sub


    Private Function f_dtt_cargarFestivos() As DataTable
        If m_dtt_festivos Is Nothing Then
            Dim dttFestivos As DataTable

            ' The range spans the four visible calendar months, from day 1 of the first calendar's
            ' month up to, but not including, one month after the fourth calendar's visible date.
            ' Each row gets the Festivo style so the calendar paints it as a holiday.
            dttFestivos = gen_diaFestivo.f_dttgen_diaFestivos("fecha_ff>=" & f_str_obtenerFechaInicial() & " and fecha_ff <" & f_str_obtenerFechafinal(), "", " diaFestivo, fecha_ff as 'fecha'", f_str_empresaActual)

            Dim drw_filaTecnico As DataRow

            With dttFestivos
                .Columns.Add("estilo", GetType(Integer))
                For Each drw_filaTecnico In .Rows
                    drw_filaTecnico("estilo") = enu_coloresCalendario.Festivo
                Next
            End With

            m_dtt_festivos = dttFestivos
        End If
        Return m_dtt_festivos
    End Function


    ''' <summary>
    ''' Muestra la información del técnico de la programación
    ''' </summary>
    ''' <param name="p_int_idTecnico">Id de usuario</param>
    ''' <returns>Texto que visualiza: Nombre del técnico, usuario y cargo</returns>
    Public Function f_str_textoTecnico(ByVal p_int_idTecnico As Integer) As String
        Dim str_textoTecnico As String = ""
        Dim dat_view_infoTecnicos_tecnico As DataRow

        ' The technician's header row (item '-1') must exist; Select returns an empty array
        ' otherwise and indexing it then throws.
        dat_view_infoTecnicos_tecnico = m_dtt_infoTecnicos.Select("item = '-1' and id_tecnico=" & p_int_idTecnico)(0)

        If Calendario4meses1.a_bln_seleccionarSemana Then
            ' Week rows show one line of name, bold user and role; day headers split the same
            ' parts over three lines.
            str_textoTecnico = dat_view_infoTecnicos_tecnico("nombre") & " - " & "<b>" & dat_view_infoTecnicos_tecnico("usuario") & "</b>" & " (" & dat_view_infoTecnicos_tecnico("cargo") & ")"
        Else
            str_textoTecnico = dat_view_infoTecnicos_tecnico("nombre") & " <br/> " & "<b>" & dat_view_infoTecnicos_tecnico("usuario") & "</b>" & " <br/> " & "(" & dat_view_infoTecnicos_tecnico("cargo") & ")"
        End If

        Return str_textoTecnico

    End Function

    ''' <summary>
    ''' Agrega los técnicos que no se muestran en la consulta de programación
    ''' </summary>
    ''' <param name="p_dtt">DataTable original</param>
    ''' <returns>DataTable de técnicos</returns>
    Public Function f_dtt_agregaTecnicos(ByVal p_dtt As DataTable) As DataTable

        ' Produces the technician table the grid needs: rows ordered by preference, a header row
        ' (item -1, orden 0) inserted before each run of a technician's rows, a header row with
        ' orden 10000 appended for each chosen technician without rows, and finally only the
        ' selected technicians when a selection exists.
        Dim DTT_resultado As DataTable = f_dtt_ordenarTabla(p_dtt)

        If Not DTT_resultado.Columns.Contains("orden") Then

            DTT_resultado.Columns.Add("orden", GetType(Integer))

        End If

        Dim DTT_informacionAdicional As DataTable = Nothing
        Dim dtr_fila As DataRow
        Dim i As Integer = 0
        Dim int_ultimo_id As Integer = 0
        Dim int_id As Integer = 0
        ' Iterates over a copy so inserting into the real table does not disturb the loop, while i
        ' tracks the position in the real table. For rows A, A, B a header goes in at 0 before A,
        ' the second A is passed over, and a header goes in at 3 before B, giving header A, A, A,
        ' header B, B.
        For Each fila As DataRow In DTT_resultado.Copy.Rows

            ' A null item is set to 0 in the copy and in the matching real row, which i still
            ' points to because insertions only happen after this.
            If TypeOf (fila("item")) Is DBNull Then
                fila("item") = 0
                DTT_resultado.Rows(i)("item") = 0
            End If

            int_id = CInt(fila("id_tecnico"))
            If Not int_ultimo_id = int_id And fila("item") <> "-1" Then
                'Agrego el que no está.
                dtr_fila = DTT_resultado.NewRow
                dtr_fila("id_tecnico") = int_id
                dtr_fila("item") = -1
                dtr_fila("nombre") = fila("nombre")
                dtr_fila("usuario") = fila("usuario")
                dtr_fila("cargo") = fila("cargo")
                dtr_fila("orden") = 0

                DTT_resultado.Rows.InsertAt(dtr_fila, i)
                i += 1
            End If
            i += 1


            int_ultimo_id = int_id
        Next

        'Filtro de técnicos
        Dim str_tecnicos As String = f_str_listaIds(Me.Inc_seleccionarTecnico1.a_str_tecnicos)
        Dim str_tecnicosfiltrados As String = f_str_listaIds(Me.Inc_seleccionarTecnico1.a_str_tecnicosFiltrados)
        Dim str_resultado As String = ""


        ' Explicitly selected technicians take precedence over the filtered list; with neither,
        ' every enabled user with an active technician role is loaded.
        If str_tecnicos = "" And str_tecnicosfiltrados = "" Then
            ' Como no se ha seleccionado ningún técnico quiere decir que se cargarán todos
        ElseIf str_tecnicos = "" Then
            str_resultado = str_tecnicosfiltrados
        Else
            str_resultado = str_tecnicos
        End If

        If str_resultado <> "" Then
            DTT_informacionAdicional = seg_usuario.f_dttseg_usuarios("id in (" & str_resultado & ")", "", "id,usuario,seg_cargo_Cargo cargo,nombre", f_str_empresaActual("seg_usuario"))
        ElseIf Inc_seleccionarTecnico1.a_bol_hayFiltro Then
            Dim dttFefault As New DataTable
            dttFefault.Columns.Add("id")
            DTT_informacionAdicional = dttFefault
        Else
            ' Todos los técnicos del sam que no estén deshabilitados
            DTT_informacionAdicional = seg_usuario.f_dttseg_usuarios("habilitado=1 and id_cargo in (select id from seg_cargo where esTecnico=1 and active=1)", "", "id,usuario,seg_cargo_Cargo cargo,nombre", f_str_empresaActual("seg_usuario"))
        End If


        i = 0

        If Not DTT_informacionAdicional.Columns.Contains("orden") Then

            DTT_informacionAdicional.Columns.Add("orden", GetType(Integer))

        End If


        For Each fila As DataRow In f_dtt_ordenarTabla(DTT_informacionAdicional).Rows
            int_id = CInt(fila("id"))

            'La fila está mostrada
            If DTT_resultado.Select("id_tecnico=" & IIf(DTT_resultado.Columns("id_tecnico").DataType.Equals(GetType(Integer)), int_id, "'" & int_id & "'")).Length = 0 Then

                'NO ESTÁ MOSTRADA

                ' INFORMACIÓN ADICIONAL
                dtr_fila = DTT_resultado.NewRow
                dtr_fila("id_tecnico") = int_id
                dtr_fila("item") = -1
                dtr_fila("nombre") = fila("nombre")
                dtr_fila("usuario") = fila("usuario")
                dtr_fila("cargo") = fila("cargo")
                dtr_fila("orden") = 10000

                ' SE AGREGA AL FINAL
                DTT_resultado.Rows.Add(dtr_fila)
                i += 1
            End If

        Next


        If Not str_resultado = "" Then
            ' The final filter also drops rows from the programming query whose technician is not
            ' selected.
            Dim DTV_dv As New DataView(DTT_resultado, "id_tecnico in (" & str_resultado & ")", "", DataViewRowState.CurrentRows)
            Return DTV_dv.ToTable
        Else
            If Inc_seleccionarTecnico1.a_bol_hayFiltro Then
                Return DTT_informacionAdicional
            Else
                Dim DTV_dv As New DataView(DTT_resultado, "", "", DataViewRowState.CurrentRows)
                Return DTV_dv.ToTable
            End If

        End If

    End Function

    Private Function f_strV_festivos() As DateTime(,)

        Dim rows As DataTable
        rows = gen_diaFestivo.f_dttgen_diaFestivos("fecha_ff>=convert(smalldatetime,'1/" & f_dat_fechaSeleccionada.Month & "/" & f_dat_fechaSeleccionada.Year & "',103) and fecha_ff<convert(smalldatetime,'1/" & f_dat_fechaSeleccionada.AddMonths(4).Month & "/" & f_dat_fechaSeleccionada.AddMonths(4).Year & "',103)", "", " diaFestivo,fecha_ff", f_str_empresaActual())
        Dim preDateV As New ArrayList
        For Each dr As DataRow In rows.Rows
            preDateV.Add(CDate(dr("fecha_ff")).Date)
        Next
        Dim datesV(1, preDateV.Count - 1) As DateTime
        For i As Integer = 0 To preDateV.Count - 1
            datesV(0, i) = CDate(preDateV.Item(i))
        Next
        Return datesV


    End Function

    ''' <summary>
    ''' Extra lines for work order entries: the field codes from f_str_camposProgramacion are split
    ''' on "|", and each code fills one part prefixed with "&lt;br/&gt;". Output order is fixed by
    ''' the concatenation below, not by the list, so codes "3|1" still put the client before the
    ''' serial. Entries without a work order give an empty string.
    ''' </summary>
    Private Function f_str_infoCookie(ByVal p_dtr_infoProgramacion As DataRow) As String

        Dim str_resultado As String = ""

        Dim str_muestraTipoServicio As String = ""
        Dim str_muestrtCliente As String = ""
        Dim str_muestraSucursal As String = ""
        Dim str_muestrtEquipo As String = ""
        Dim str_muestrtSerial As String = ""
        Dim str_muestrtZona As String = ""
        Dim str_muestraContacto As String = ""
        Dim str_muestraEstado As String = ""
        Dim str_muestraDireccion As String = ""
        Dim str_muestrtCiudad As String = ""

        If p_dtr_infoProgramacion("id_ot") > 0 Then
            Const f_const_tipoServicio As Integer = 0
            Const f_const_cliente As Integer = 1
            Const f_const_sucursal As Integer = 2
            Const f_const_serial As Integer = 3
            Const f_const_equipo As Integer = 4
            Const f_const_zona As Integer = 5
            Const f_const_estado As Integer = 6
            Const f_const_contacto As Integer = 7
            Const f_const_direccion As Integer = 8
            Const f_const_ciudad As Integer = 9

            Dim campos As String = f_str_camposProgramacion()

            For Each str_campo As String In campos.Split("|"c)
                ' Each code is text compared with Integer constants, so VB converts it to a number
                ' first; code 9 takes the documento_codigo column.
                Select Case str_campo
                    Case f_const_tipoServicio
                        str_muestraTipoServicio = "<br/>" & p_dtr_infoProgramacion("tipoServicio")
                    Case f_const_cliente
                        str_muestrtCliente = "<br/>" & p_dtr_infoProgramacion("tercero_nombreCorto")
                    Case f_const_sucursal
                        str_muestraSucursal = "<br/>" & p_dtr_infoProgramacion("sucursal")
                    Case f_const_equipo
                        str_muestrtEquipo = "<br/>" & p_dtr_infoProgramacion("equipo")
                    Case f_const_serial
                        str_muestrtSerial = "<br/>" & p_dtr_infoProgramacion("equipo_serial")
                    Case f_const_zona
                        str_muestrtZona = "<br/>" & p_dtr_infoProgramacion("zona")
                    Case f_const_estado
                        str_muestraEstado = "<br/>" & p_dtr_infoProgramacion("estadoTipoDocumento")
                    Case f_const_contacto
                        str_muestraContacto = "<br/>" & p_dtr_infoProgramacion("contacto")
                    Case f_const_direccion
                        str_muestraDireccion = "<br/>" & p_dtr_infoProgramacion("direccionUbicacion")
                    Case f_const_ciudad
                        str_muestrtCiudad = "<br/>" & p_dtr_infoProgramacion("documento_codigo")
                End Select
            Next

        End If

        str_resultado = str_muestraEstado & str_muestraContacto & str_muestraTipoServicio & str_muestrtCliente & str_muestraSucursal & str_muestrtEquipo & str_muestrtSerial & str_muestrtZona & str_muestraDireccion & str_muestrtCiudad

        Return str_resultado

    End Function

    Private Function f_str_filtroOTs() As String
        Dim str_filtro As String = Me.busquedaOtProgramacion1.f_str_obtenerFiltro()
        ' The search control returns "1=1" when it has no criteria, which becomes an empty string;
        ' otherwise the criteria become a subquery of work order ids that callers place inside an
        ' IN clause.
        If str_filtro = "1=1" Then
            str_filtro = ""
        Else
            str_filtro = "select id from view_doc_documento_ot where " & str_filtro
        End If

        Return str_filtro
    End Function

    ''' <summary>
    ''' Retorna los usuarios que se deben filtrar en los datos de la programación
    ''' </summary>
    ''' <param name="p_bln_fromInfo">Determina si los datos vienen de la segunda vista (técnicos)</param>
    Private Function f_str_filtroUsuarios(Optional ByVal p_bln_fromInfo As Boolean = False) As String
        ' Returns an SQL fragment to append to a WHERE clause. With p=1 in the query string it
        ' limits to the current user and forces that user into the filtered list; otherwise
        ' filtered technicians give " and id_usuario in (...)", prefixed with "T0." when
        ' p_bln_fromInfo is True, and no filtered technicians give a condition on the enabled
        ' flag. Without search permission the technician selector is disabled as a side effect.
        Dim str_filtro As String = ""
        Dim m_obj_ot As doc_documento_ot = Nothing
        Dim _str_filtro As String = IIf(p_bln_fromInfo, "T0.", "")


        If Inc_seleccionarOT1.a_int_idOt > 0 Then
            m_obj_ot = New doc_documento_ot(Inc_seleccionarOT1.a_int_idOt, -1)
        End If

        If Not m_seg.f_bln_tienePermiso("ort_programacion", "buscar") Then
            Inc_seleccionarTecnico1.f_bus_tecnicos_deshabilitar()
        End If


        If Request.QueryString("p") = "1" Then
            Inc_seleccionarTecnico1.a_str_tecnicosFiltrados = CStr(f_int_usuarioActual)
            Return str_filtro & "and " & _str_filtro & "id_usuario=" & f_int_usuarioActual
        Else
            Dim str_tecnicos As String = f_str_listaIds(Inc_seleccionarTecnico1.a_str_tecnicosFiltrados)
            If str_tecnicos = "" Then
                str_filtro &= " and seg_usuario_habilitado=" & Inc_seleccionarTecnico1.f_str_filtroHabilitado
            Else
                str_filtro &= " and " & _str_filtro & "id_usuario in (" & str_tecnicos & ")"
            End If
        End If

        Return str_filtro

    End Function

    Private Function f_str_listaIds(ByVal p_str_ids As String) As String
        ' Normalises a comma list of ids: non-integer entries are dropped, so "3, x ,7" gives
        ' "3,7". Null or empty input gives "", which callers treat as no selection, while input
        ' with no valid id gives "0" so an IN list built from it stays valid.
        If String.IsNullOrEmpty(p_str_ids) Then Return ""
        Dim lst_ids As New System.Collections.Generic.List(Of String)
        For Each str_id As String In p_str_ids.Split(","c)
            Dim int_id As Integer
            If Integer.TryParse(str_id.Trim(), int_id) Then
                lst_ids.Add(int_id.ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        If lst_ids.Count = 0 Then Return "0"
        Return String.Join(",", lst_ids.ToArray())
    End Function

    Private Function f_str_truncarAnchoTexto(ByVal p_str_ancho As String, ByVal p_str_texto As String) As String

        ' Inserts "<br/>" every width characters: with width 10, a 25-character text becomes lines
        ' of 10, 10 and 5, and a 20-character text two lines of 10 with no trailing break. A
        ' non-numeric width returns the text unchanged.
        If EsNumero(p_str_ancho) Then
            Dim int_ancho As Integer = Integer.Parse(p_str_ancho)
            Dim str_nuevoTexto As String = ""
            Dim i As Integer = 0
            Do While i + int_ancho < p_str_texto.Length
                str_nuevoTexto &= p_str_texto.Substring(i, int_ancho) & "<br/>"
                i += int_ancho
            Loop
            str_nuevoTexto &= p_str_texto.Substring(i)
            Return str_nuevoTexto
        Else
            Return p_str_texto
        End If
    End Function


    Private Function f_str_truncarAncho(ByVal p_str_ancho As String, ByVal p_str_texto As String) As String


        ' Splits on "<" and treats segments containing ">" as following a break tag, dropping its
        ' four characters "br/>". Each segment is cut to the width and ends with "<br/>": with
        ' width 5, "08:00 - 09:00<br/>Cliente" becomes "08:00<br/>Clien<br/>". An empty width
        ' returns the text as is.
        If p_str_ancho <> "" Then

            ' Saco el texto que tiene en esta programación
            Dim str_textoaquienTrunca As String = ""
            For Each str_texto As String In p_str_texto.Split("<"c)
                If str_texto.Contains(">") Then
                    str_texto = str_texto.Substring(4)
                    If str_texto.StartsWith(">") Then
                        str_texto = str_texto.Substring(1)
                    End If
                End If

                If str_texto.Length > Integer.Parse(p_str_ancho) Then
                    str_textoaquienTrunca &= str_texto.Substring(0, p_str_ancho) & "<br/>"
                Else
                    str_textoaquienTrunca &= str_texto & "<br/>"
                End If

            Next


            Return str_textoaquienTrunca
        End If

        Return p_str_texto

    End Function

    ''' <summary>
    ''' Retorna la fecha seleccionada en el calendario cada vez que se vuelve a publicar 
    ''' </summary>
    ''' <returns>Fecha seleccionada en el calendario</returns>
    Private Function f_dat_fechaSeleccionada(Optional ByVal p_bol_iniciarControles As Boolean = False) As DateTime
        ' The session date wins and is pushed into the calendar control, so both agree after each
        ' postback. Without it, first-load setup stores the current week's Monday, going back
        ' (DayOfWeek + 6) Mod 7 days: 6 for a Sunday, 0 for a Monday, 5 for a Saturday; other
        ' callers get the control's own date.
        If Session("samm_fechaProgramacion") Is Nothing Then
            If p_bol_iniciarControles Then
                Dim dat_lunes As Date = Now.Date.AddDays(-((CInt(Now.DayOfWeek) + 6) Mod 7))
                Session("samm_fechaProgramacion") = dat_lunes
                Return dat_lunes
            Else
                Return Calendario4meses1.a_dat_fechaSeleccionada
            End If
        Else
            Dim dat_fecha As Date = CDate(Session("samm_fechaProgramacion"))
            Calendario4meses1.a_dat_fechaSeleccionada = CDate(Session("samm_fechaProgramacion"))
            Return dat_fecha
        End If

    End Function

    Private Function f_dtt_ordenarTabla(ByVal p_dtt As DataTable) As DataTable

        ' Saco el ordenamiento de los técnicos
        Dim seg_usuario As New seg_usuario(f_int_usuarioActual, 1)
        Dim preferencia As String = ""

        If seg_usuario.a_str_preferencias IsNot Nothing Then
            preferencia = System.Text.Encoding.Default.GetString(seg_usuario.a_str_preferencias)
        End If
        Dim str_1() As String = {":preferencia:"}
        Dim str_2() As String = {"=valor="}

        For Each rowPreferencias As String In preferencia.Split(str_1, System.StringSplitOptions.RemoveEmptyEntries)

            If rowPreferencias.Contains(samm_logica.enu_preferencias.preferencia_eje_ejecutivo.ToString) AndAlso rowPreferencias.Split(str_2, System.StringSplitOptions.RemoveEmptyEntries).Length > 1 Then
                rowPreferencias = rowPreferencias.Split(str_2, System.StringSplitOptions.RemoveEmptyEntries)(1)

                If rowPreferencias.Split("_"c).Length > 2 Then
                    'id_documento_consecutivoAuxiliar
                    Select Case rowPreferencias.Split("_"c)(2)
                        Case samm_logica.enu_ordenamiento.id_tecnico.ToString
                            Dim DTT_tecnicos As DataTable = p_dtt
                            '*********************************************

                            Dim DTV_dv As New DataView(p_dtt, "", "nombre ASC", DataViewRowState.CurrentRows)
                            DTT_tecnicos = DTV_dv.ToTable


                            Return DTT_tecnicos

                        Case samm_logica.enu_ordenamiento.priori_docu_cons_anio_codigo.ToString
                            Return p_dtt
                        Case samm_logica.enu_ordenamiento.cargo.ToString

                            Dim DTT_tecnicos As DataTable = p_dtt
                            If p_dtt.Rows.Count > 0 Then

                                If p_dtt.Columns.Contains("id_tecnico") Then
                                    Dim DTV_dv As New DataView(p_dtt, "", "cargo ASC", DataViewRowState.CurrentRows)
                                    DTT_tecnicos = DTV_dv.ToTable
                                Else
                                    DTT_tecnicos = p_dtt
                                End If
                            End If

                            Return DTT_tecnicos
                        Case Else
                            Exit For
                    End Select
                End If
            End If
        Next

        Return p_dtt

    End Function

    Private Sub s_cargarDTTcalendario(ByVal p_dtt_fechas As DataTable)
        Me.Calendario4meses1.a_dtt_fechas = p_dtt_fechas
        Me.Calendario4meses1.a_bol_mostrarFestivos = True
    End Sub

    ''' <summary>
    ''' Retorna el primer día del mes
    ''' </summary>
    ''' <returns>Fecha en formato de comparación BD</returns>
    Function f_str_obtenerFechaInicial() As String
        ' Moves the first calendar's visible date to day 1 of its month, so day 17 goes back 16
        ' days, and formats it for a database comparison.
        Dim dat_fechaMes As Date = CType(Calendario4meses1.FindControl("cld_1"), System.Web.UI.WebControls.Calendar).VisibleDate
        'Calcular el primer día del mes.
        dat_fechaMes = dat_fechaMes.AddDays(-(dat_fechaMes.Day - 1))

        Dim str_fecha As String = ""
        str_fecha = capadatos.samm_datos.Idae.f_str_fechaBD_hora(dat_fechaMes)

        Return str_fecha
    End Function

    ''' <summary>
    ''' Retorna el último día del mes
    ''' </summary>
    ''' <returns>Fecha en formato de comparación BD</returns>
    Function f_str_obtenerFechafinal() As String
        Dim str_fecha As String = ""

        ' Takes the fourth calendar's visible date and adds one month without moving to day 1, so
        ' day 17 of that month becomes day 17 of the next.
        Dim dat_fechaMes As Date = CType(Calendario4meses1.FindControl("cld_4"), System.Web.UI.WebControls.Calendar).VisibleDate
        'Calcular el ultimo  día del mes.
        dat_fechaMes = dat_fechaMes.AddMonths(1)

        str_fecha = capadatos.samm_datos.Idae.f_str_fechaBD_hora(dat_fechaMes)
        Return str_fecha
    End Function

    Public Sub s_programacionesCalendario()

        ' Builds the calendar marks: a style row per day with programming in the visible months,
        ' merged with the holidays, plus tooltips with hour totals for past days. The fourth
        ' underscore part of the preference can switch the programming part off; it is converted
        ' implicitly to Boolean, so it must read True or False.
        Dim dtt_resultado As New DataTable
        Dim strV_fechas As New ArrayList
        Dim strV_TTX As New ArrayList
        Dim dtt_programas As DataTable = Nothing
        Dim streamLiner As Boolean = True
        Dim param As String = f_str_leerPreferencia(enu_preferencias.preferencia_eje_ejecutivo.ToString)
        If param.Split("_"c).Length > 3 Then
            streamLiner = param.Split("_"c)(3)

        End If

        If streamLiner Then
            ' The work order criteria are wrapped in an IN on the work order column only when the
            ' search control has criteria, and the user filter fragment is appended as returned.
            dtt_programas = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("desde_fh>=" & Me.f_str_obtenerFechaInicial() & " and desde_fh<=" & f_str_obtenerFechafinal() & " and id_tipoProgramacion in(1,2,3,6) " & IIf(Me.f_str_filtroOTs = "", "", " and [id_documento.ot] in (" & Me.f_str_filtroOTs & ")") & Me.f_str_filtroUsuarios, "desde_fh asc", "id,id_usuario,seg_usuario_nombre as 'nombre',doc_documento_ot_prefijo as 'prefijo',[id_documento.ot] as 'ot',doc_documento_ot_documento_numero as 'numero' ,desde_fh as 'fecha',id_tipoProgramacion,duracion ", f_str_empresaActual())

            'Agrupar las programaciones por día
            Dim DTV_dv As New DataView(dtt_programas, "", "id", DataViewRowState.CurrentRows)

            Dim drw_filatodasLasProgramas As DataRow
            dtt_resultado.Columns.Add("diaFestivo")
            dtt_resultado.Columns.Add("fecha", GetType(DateTime))
            dtt_resultado.Columns.Add("estilo", GetType(Integer))

            For Each drw_filatodasLasProgramas In dtt_programas.Rows


                ' A day counts as past when the programming started before now. For each new past
                ' day a tooltip with reported and scheduled hours is added and the style compares
                ' those hours; strV_fechas and strV_TTX grow together, so the same index gives a
                ' date and its tooltip.
                If CDate(drw_filatodasLasProgramas("fecha")) < Now Then
                    If strV_fechas.Count = 0 Or strV_fechas.IndexOf(CDate(CDate(drw_filatodasLasProgramas("fecha")).ToString("dd/MM/yyyy"))) = -1 Then
                        DTV_dv.RowFilter = "fecha>=#" & CDate(drw_filatodasLasProgramas("fecha")).ToString("MM/dd/yyyy 00:00:00") & "# and fecha<=#" & CDate(drw_filatodasLasProgramas("fecha")).ToString("MM/dd/yyyy 23:59:59") & "#"
                        strV_fechas.Add(CDate(CDate(drw_filatodasLasProgramas("fecha")).ToString("dd/MM/yyyy")))
                        strV_TTX.Add(Me.f_str_horasReportadas(DTV_dv.ToTable))

                        dtt_resultado.Rows.Add(dtt_resultado.NewRow)
                        dtt_resultado.Rows(dtt_resultado.Rows.Count - 1)("diaFestivo") = ""
                        dtt_resultado.Rows(dtt_resultado.Rows.Count - 1)("fecha") = CDate(CDate(drw_filatodasLasProgramas("fecha")).ToString("dd/MM/yyyy"))
                        dtt_resultado.Rows(dtt_resultado.Rows.Count - 1)("estilo") = f_int_estiloCalendario(DTV_dv.ToTable, True)


                    End If

                Else
                    ' Days still ahead get a style from which types are present, without a
                    ' tooltip.
                    If strV_fechas.Count = 0 Or strV_fechas.IndexOf(CDate(CDate(drw_filatodasLasProgramas("fecha")).ToString("dd/MM/yyyy"))) = -1 Then

                        DTV_dv.RowFilter = "fecha>=#" & CDate(drw_filatodasLasProgramas("fecha")).ToString("MM/dd/yyyy 00:00:00") & "# and fecha<=#" & CDate(drw_filatodasLasProgramas("fecha")).ToString("MM/dd/yyyy 23:59:59") & "#"

                        dtt_resultado.Rows.Add(dtt_resultado.NewRow)
                        dtt_resultado.Rows(dtt_resultado.Rows.Count - 1)("diaFestivo") = ""
                        dtt_resultado.Rows(dtt_resultado.Rows.Count - 1)("fecha") = CDate(CDate(drw_filatodasLasProgramas("fecha")).ToString("dd/MM/yyyy"))
                        dtt_resultado.Rows(dtt_resultado.Rows.Count - 1)("estilo") = f_int_estiloCalendario(DTV_dv.ToTable, False)

                    End If
                End If

            Next

        End If

        ' Merging adds the holiday rows with their Festivo style to the programming days before
        ' the table goes to the calendar.
        dtt_resultado.Merge(f_dtt_cargarFestivos)

        s_cargarDTTcalendario(dtt_resultado)
        Me.Calendario4meses1.a_datV_fechasToolTip = strV_fechas
        Me.Calendario4meses1.a_strV_ToolTipXDia = strV_TTX
        Me.Calendario4meses1.a_bol_mostrarToolTip = True
    End Sub

    ''' <summary>
    ''' Determina si pintar o no de color rojo un día
    ''' </summary>
    ''' <param name="p_dtt_programacion">Conjunto de programaciones</param>
    ''' <returns>Entero de la fila determinada a los estilos del calendario</returns>
    Public Function f_int_estiloCalendario(ByVal p_dtt_programacion As DataTable, ByVal p_bol_ant As Boolean) As Integer

        ' Picks a calendar style from the day's programming; the default Festivo is kept when none
        ' of the tests below match.
        Dim int_color As Integer = enu_coloresCalendario.Festivo
        Dim dbl_horas As Double = 0
        Dim dbl_porcentaje As Double = 0
        Dim dbl_auxProgramada As Double = 0
        Dim dbl_auxReportada As Double = 0
        Dim drw_fila As DataRow
        Dim drw_filaReportada As DataRow
        Dim dtv_dv As DataView = p_dtt_programacion.DefaultView
        dtv_dv.RowStateFilter = DataViewRowState.CurrentRows

        If p_bol_ant Then
            'Las programadas
            dtv_dv.RowFilter = "id_tipoProgramacion='" & enu_tipoProgramacion.Programada & "' "


            For Each drw_fila In dtv_dv.ToTable.Rows
                dbl_auxProgramada += drw_fila("duracion")
            Next


            ' Past days compare reported to scheduled hours as 100 / scheduled × reported: with 8
            ' scheduled and 6 reported, 12.5 × 6 = 75, between 50 and 100, giving ProgramadaOt;
            ' 100 or more gives Diafestivo and 0 to 50 gives Reportada.
            dbl_porcentaje = 100 / dbl_auxProgramada

            dtv_dv.RowFilter = "id_tipoProgramacion='" & enu_tipoProgramacion.Reportada & "' "

            For Each drw_filaReportada In dtv_dv.ToTable.Rows
                dbl_auxReportada += drw_filaReportada("duracion")
            Next

            dbl_horas = dbl_porcentaje * dbl_auxReportada


            If dbl_horas >= 100 Then
                int_color = enu_coloresCalendario.Diafestivo
            End If

            If dbl_horas < 100 And dbl_horas > 50 Then
                int_color = enu_coloresCalendario.ProgramadaOt
            End If

            If dbl_horas <= 50 And dbl_horas >= 0 Then
                int_color = enu_coloresCalendario.Reportada
            End If

        Else


            ' Future days are styled by the first type found: scheduled gives ProgramadaOt, else
            ' not available gives Festivo, else available gives Disponible.
            dtv_dv.RowFilter = "id_tipoProgramacion='" & enu_tipoProgramacion.Programada & "'"
            If dtv_dv.ToTable.Rows.Count > 0 Then
                int_color = enu_coloresCalendario.ProgramadaOt
            Else
                dtv_dv.RowFilter = "id_tipoProgramacion='" & enu_tipoProgramacion.NoDisponible & "'"
                If dtv_dv.ToTable.Rows.Count > 0 Then
                    int_color = enu_coloresCalendario.Festivo
                Else
                    dtv_dv.RowFilter = "id_tipoProgramacion='" & enu_tipoProgramacion.Disponible & "'"
                    If dtv_dv.ToTable.Rows.Count > 0 Then
                        int_color = enu_coloresCalendario.Disponible
                    End If
                End If
            End If
        End If

        dtv_dv = Nothing

        Return int_color

    End Function


    ''' <summary>
    ''' Carga cada uno de los valores a pintar para un día determinado
    ''' </summary>
    ''' <param name="p_dtt_programacion">Programación que visualizar</param>
    ''' <returns>Texto con las horas reportadas y programadas del día</returns>
    Public Function f_str_horasReportadas(ByVal p_dtt_programacion As DataTable) As String

        ' Text of four lines: reported label, total reported hours, scheduled label, total
        ' scheduled hours; reported entries of 2.5 and 3 hours give 5.5 on the second line.
        Dim terxto As String = ""

        Dim dbl_horas As Double = 0

        Dim drw_fila As DataRow
        Dim drw_filaReportada As DataRow
        Dim dtv_dv As DataView = p_dtt_programacion.DefaultView
        dtv_dv.RowStateFilter = DataViewRowState.CurrentRows

        dtv_dv.RowFilter = "id_tipoProgramacion='" & enu_tipoProgramacion.Reportada & "'"

        terxto &= f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horasReportadas") & "<br/>"
        For Each drw_fila In dtv_dv.ToTable.Rows
            dbl_horas += drw_fila("duracion")
        Next

        terxto &= dbl_horas & "<br/>"

        dtv_dv.RowFilter = "id_tipoProgramacion='" & enu_tipoProgramacion.Programada & "'"

        dbl_horas = 0
        terxto &= f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "horasProgramadas") & "<br/>"
        For Each drw_filaReportada In dtv_dv.ToTable.Rows
            dbl_horas += drw_filaReportada("duracion")

        Next
        terxto &= dbl_horas & "<br/>"

        dtv_dv = Nothing

        Return terxto

    End Function

    ''' <summary>
    ''' Carga el filtro de técnicos segun la UBICACIÓN  de la OT
    ''' </summary>
    ''' <param name="p_int_ot">Id de la OT</param>
    Private Sub s_cargarfiltroporOT(ByVal p_int_ot As Integer)

        ' Looks up technicians linked to the work order's equipment catalog and service type; if
        ' any exist, the same condition is given to the technician selector as a subquery filter,
        ' otherwise the filter is empty and every technician stays listed. The selector is rebound
        ' so the change shows at once.
        Dim dtt As DataTable
        Dim str_filtro As String = ""
        Dim DOT As New doc_documento_ot(p_int_ot, -1)
        dtt = seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("active=1 and id_tiposervicio in (" & DOT.a_int_id_tipoServicio & ") and [id_catalogo.equipo] in (select [id_catalogo.equipo] from equ_equipo where id in (" & DOT.a_int_id_equipo & ") and id>0 and active=1)", "", "", "")

        If dtt.Rows.Count > 0 Then
            str_filtro = " and id in (  select id_usuario  from  [seg_usuario_catalogo.equipo] where active=1 and id_tiposervicio in (" & DOT.a_int_id_tipoServicio & ")and [id_catalogo.equipo] in (select [id_catalogo.equipo] from equ_equipo where id in (" & DOT.a_int_id_equipo & ") and id>0 and active=1) )"

        End If

        Me.Inc_seleccionarTecnico1.a_str_filtroOt = str_filtro

        Me.Inc_seleccionarTecnico1.s_enlazar(0)

    End Sub
    ''' <summary>
    ''' Page method called from the client with the programming id, new start text and target
    ''' technician; True enables session state, which it writes the reload flag into. The change is
    ''' saved only with edit permission and when f_int_validarHorario finds no clash with
    ''' not-available or scheduled entries; a positive clash id returns that message instead of
    ''' "ok".
    ''' </summary>
    <System.Web.Services.WebMethod(True)> _
    Public Shared Function EditarProgramacion(ByVal p_int_idProgramacion As Integer, ByVal p_str_Fecha As String, ByVal p_int_tecnico As Integer) As String

        'Seguridad
        Dim seguridad As New samm_logica.Seguridad

        seguridad.s_setPermisos(f_str_rolActual)

        Dim str_mensajeRetorno As String = ""
        Dim bln_permiso As Boolean = seguridad.f_bln_tienePermiso("ort_programacion", "editar")

        If bln_permiso Then
            Dim int_idAux As Integer

            Dim obj_ProgEditar As New capadatos.samm_datos.ort_programacion(p_int_idProgramacion, f_int_usuarioActual)

            ' The start text is converted to Date under the current culture when assigned.
            obj_ProgEditar.a_dat_desde_fh = p_str_Fecha
            obj_ProgEditar.a_int_id_usuario = p_int_tecnico

            ' Validar Horario
            int_idAux = samm_logica.Programacion.f_int_validarHorario(obj_ProgEditar, CStr(enu_tipoProgramacion.NoDisponible) & "," & CStr(enu_tipoProgramacion.Programada), f_str_empresaActual, False)


            If int_idAux > 0 Then
                str_mensajeRetorno = f_str_MensajeCruceProgramacion(int_idAux)
            Else
                obj_ProgEditar.f_strActualizar(Nothing)
                str_mensajeRetorno = "ok"
                ' The flag makes Page_LoadComplete rebuild the grid on the next postback; it is
                ' also set when permission is refused, so that request redraws too.
                System.Web.HttpContext.Current.Session("m_bol_cargoCalendario") = True
            End If
        Else
            ' No tiene permisos
            str_mensajeRetorno = f_str_textoDesdeArchivoRecurso("res_mensajes", "ValidarPermisoProgramacion")
            System.Web.HttpContext.Current.Session("m_bol_cargoCalendario") = True
        End If

        Return str_mensajeRetorno
    End Function

End Class
