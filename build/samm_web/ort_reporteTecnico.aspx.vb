Imports samm_logica
Imports capadatos.samm_datos
Imports controles
Imports samm_controles
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.Web.UI.webcontrols

Imports System
Imports System.Reflection
Imports System.Resources

Partial Class frm_ort_reporteTecnico
    Inherits samm_web.FormularioASPX
    ''' <summary>
    ''' Holds one View per tab the current role may see, built in s_crearViews and added to the
    ''' cph_general placeholder. Each View's ID is "svw_" plus the control name, and s_mostrarTab
    ''' and s_seleccionarItemGrilla depend on that prefix.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form control, loaded from controles/formsV when the permission row's control name
    ''' equals m_str_tabla. Its estado (inicio, nuevo, copiar, consulta) decides what buscar, tab
    ''' links, grid auto-selection and s_estadoInicial do. Its ActualizaGrilla event is wired to
    ''' s_enlazarGrilla.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Set in Page_Init from the last segment of the request path. It is used as the permission
    ''' key, the main control name, the tab name, the export table and the popup table, so it must
    ''' be set before s_inicializarControles runs.
    ''' </summary>
    Private m_str_tabla As String                           'Nombre de La Tabla
    ''' <summary>
    ''' Not kept in ViewState. s_inicializarBotones fills it again on every request from the role's
    ''' "eliminar" permission, and s_seleccionarItemGrilla reads it.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean                  'Almacena el resultado en caché, evite reconsultarlo muchas veces
    ''' <summary>
    ''' A plain field, so it lasts only for one request. s_estadoInicial copies it from the query
    ''' string, and Nuevo and Duplicar clear it. s_enlazarGrilla and the information builders read
    ''' it.
    ''' </summary>
    Private m_str_prog As String = ""                       'En caso de entrar desde el plan de reportes, focaliza en la grilla del reporte asociado a esa programacion
    Private m_str_ot As String = ""                         'En caso de entrar desde una orden de trabajo, focaliza en la grilla del reporte asociado a esa orden

    '''<resumen>
    ''' Variable de entrada que permite el funcionamiento de la pagina web.
    ''' </resumen>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' The getter returns the ViewState object converted to Integer. When the key was never
            ' set, Nothing converts to 0, and the whole page treats 0 as "no report selected".
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal Value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = Value
        End Set
    End Property
    '''<resumen>
    ''' Utilizado para filtar los registros, debido a que este formulario no manipula empresa.
    ''' </resumen>
    Public Property t_str_filtroFormulario() As String
        Get
            ' Kept in ViewState so it survives postbacks. When never set, it reads as Nothing.
            Return ViewState("t_str_filtroFormulario")
        End Get
        Set(ByVal Value As String)
            ViewState("t_str_filtroFormulario") = Value
        End Set
    End Property
    Private Enum m_enu_tabs
        reportar = 7
        tiempos = 3
        fallas = 2
        variables = 1
        pendientes = 4
        tecnico = 5
        gasto = 6
    End Enum

#Region "Inicializar y cargar"
    '''<resumen>
    ''' Inicializa variables para la construcción segura de la vista 
    ''' </resumen>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' Example: "/forms/ort/ort_reporteTecnico.aspx" splits on "/" to give the last segment
        ' "ort_reporteTecnico.aspx". Splitting that on ".aspx" and taking part 0 gives
        ' "ort_reporteTecnico".
        Dim m_str_pagina As String() = Request.Path.Split("/")
        m_str_tabla = Split(m_str_pagina(m_str_pagina.Length - 1), ".aspx")(0)

        ' Views and the form are created in Init on every request. Dynamically added controls must
        ' exist before ViewState is loaded and postback events run, otherwise their state and
        ' events are lost.
        s_inicializarControles()
        ' Points the base page's popup at this page's inner popup, so s_accionBarra and the delete
        ' confirmation use the same control. Page_Load assigns it again.
        popup = popupInterno
        ' Each include is registered under its own key, so it is emitted once. The application
        ' version is added as a query string, so browsers fetch the scripts again when the version
        ' changes.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "General", "../../js/Interfaz/general.js?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "Equipo", "../../js/Equipo/Equipo.js?" & Aplicacion.f_str_version)
        ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "arbol", "../../js/interfaz/arbol.js?" & Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "reporte", "../../js/reporte/reporte.js?" & Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "controlslider", "../../js/slider/controlslider.js?" & Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(System.Web.UI.Page), "recordatorio", "../../js/Interfaz/Recordatorios.js?" & Aplicacion.f_str_version)
    End Sub
    '''<resumen>
    ''' Define y captura eventos de la carga o postback
    ''' </resumen>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, because the permission flags and the button states it computes
        ' are read later in the same request.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters are read only on the first load. They seed the grid filter and the
            ' selection that s_enlazarGrilla, called with no sender or args, then uses as
            ' griPrincipal.a_str_filtro.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
        End If
        popup = popupInterno
    End Sub
    '''<resumen>
    ''' Define y captura eventos de la pagina maestra, barra de menu.
    ''' </resumen>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The toolbar raises CommandEventArgs. Its argument has the form "something|name", which
        ' s_accionBarra splits.
        s_accionBarra(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub
#End Region

#Region "Definicion Procesos Botones"
    '''<resumen>
    ''' Implementa buscar/Ok, limpiar el formulario, además si es una consulta exitosa cambia el estado del formulario a cargos
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' In the inicio state the button searches: the form's filter is sent as an
        ' "ActualizaGrilla" command, which s_enlazarGrilla uses as the grid filter. In any other
        ' state it cancels: it returns the form to inicio and clears the selection.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inicio Then
            s_enlazarGrilla(sender, New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inicio
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
        End If
        ' Runs after both branches. It resets the grid, form and toolbar selection and shows the
        ' main form tab.
        s_estadoInicial()
    End Sub
    '''<resumen>
    ''' Implementa Nuevo, limpiar el formulario 
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' When the page was opened with prog, ot or id, a postback redirects to a clean URL with
        ' nuevo=1, so those parameters stop focusing the grid. On that new request s_parametrosURL
        ' calls this handler with IsPostBack False, so the redirect does not repeat, and
        ' Response.Redirect ends the current request.
        If Me.IsPostBack And (Request.QueryString("prog") <> "" Or Request.QueryString("ot") <> "" Or Request.QueryString("id") <> "") Then
            Response.Redirect("ort_reporteTecnico.aspx?nuevo=1")
        End If
        ' s_estadoInicial reloads m_str_prog and m_str_ot from the query string. They are cleared
        ' right after, so the information tables built next show no OT or programación context.
        s_estadoInicial()
        m_obj_formulario.Focus()
        ' The state is set after s_estadoInicial because that method forces inicio on a first
        ' load, which would undo "nuevo" when this handler runs from s_parametrosURL.
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo
        m_str_prog = ""
        m_str_ot = ""
        s_llenarInformacion()
    End Sub
    '''<resumen>
    ''' Implementa Eliminar  
    ''' Llama al popup general 
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_controles", "eliminar")
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The popup receives a pipe-separated string "eliminar|confirmation text|table|id".
        ' Confirmation comes back through popup_aceptar as command "aceptarConfirmar" with
        ' argument "eliminar", and that handler reads the id from ViewState again.
        popupInterno.a_str_parametro = "eliminar|" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "|" & _
                                        m_str_tabla & "|" & _
                                        a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
    End Sub
    '''<resumen>
    ''' Implementa Girar,
    ''' Gira la pantalla, cambia la pagina maestra a la vertical o la horizontal
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        ' Page_PreInit picks the vertical master when the cookie is missing or equals "1", and the
        ' horizontal master otherwise. Writing "1" while the layout is horizontal therefore
        ' switches to vertical, and writing "0" switches to horizontal.
        Dim m_bln_horizontal As Boolean = web.f_bol_formularioHorizontal
        Dim cook As System.Web.HttpCookie
        If m_bln_horizontal Then
            cook = New System.Web.HttpCookie("samm_disposicionPantalla", "1")
        Else
            cook = New System.Web.HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' The hundred-year expiry keeps the layout choice across browser sessions.
        cook.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cook)
        ' The master page can only be set in PreInit, so the same URL is requested again for the
        ' new cookie to take effect.
        Response.Redirect(Request.RawUrl)
    End Sub
#End Region

#Region "Control de disposicion de la pagina"
    '''<resumen>
    ''' Asigna la pagina maestra antes de cargar la pagina.
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' A missing cookie falls through to the vertical master, which makes vertical the default
        ' layout.
        If Not Request.Cookies("samm_disposicionPantalla") Is Nothing AndAlso Request.Cookies("samm_disposicionPantalla").Value <> "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    '''<resumen>
    ''' Elije el control a mostrar
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Event-style overload. It forwards the command argument string to the string overload,
        ' which activates the View and binds its control.
        s_mostrarTab(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub
    '''<resumen>
    ''' Elije el item de la grilla junto con la página relacionada
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim str_rutaArchivos As String = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.rutaArchivos.ToString, "general", web.f_str_empresaActual("gen_archivo"))
        ' The command argument is an Object and converts implicitly to Integer. It becomes the
        ' selected report for every later step in this method.
        a_int_idRegistroSeleccionado = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
        ' Drops the four-character "svw_" prefix from the active View's ID; for example
        ' "svw_inc_equipo" becomes "inc_equipo". The tab the user was on is kept and bound again
        ' with the newly selected report.
        Dim str_nombreControlActivo As String = Strings.Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4)

        s_mostrarTab(str_nombreControlActivo)
        s_llenarInformacion()
        m_obj_formulario.Focus()
        barraHerramientas.a_str_mostrarBotonBarra = "archivos"
        ' The files button link carries the table and the selected id, so the files popup lists
        ' attachments of this report.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.s_enlazar(True)
        ' Delete is enabled only when the role allows it and Reporte.f_bol_puedereportar accepts
        ' this report for the current user. With id 0 and the permission granted, the button keeps
        ' its earlier state, which s_estadoInicial sets to disabled.
        If m_bln_puedeEliminar Then
            If a_int_idRegistroSeleccionado <> 0 Then
                imbEliminar.Enabled = samm_logica.Reporte.f_bol_puedereportar(a_int_idRegistroSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual)
            End If
        Else
            imbEliminar.Enabled = False
        End If
        ' Tab links stay disabled in the inicio state, so the secondary tabs cannot be opened
        ' without an active record.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inicio Then
            Tabs.s_inhabilitarLinks()
        Else
            Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        End If
        ' The report definition id is computed once and shared by the sign, sign-with-code and
        ' print scripts built below.
        Dim INT_REPORTE As Integer = f_int_asingarReporte(a_int_idRegistroSeleccionado)
        'SEGURIDAD DE FIRMA
        Dim objSeguridad As New samm_logica.Seguridad
        objSeguridad.s_setPermisos(web.f_str_rolActual())
        ' Without the toolbar "firmar" permission, the sign controls stay visible but disabled,
        ' and their client script is cleared so a click opens nothing. Either control may be
        ' absent from the toolbar, hence the Nothing checks.
        If objSeguridad.f_bol_tienePermisoEnBarraHerramientas(web.f_str_rolActual(), "ort_reporteTecnico", "firmar") = False Then
            If barraHerramientas.FindControl("imb_firmar") IsNot Nothing Then
                CType(barraHerramientas.FindControl("imb_firmar"), BotonImagen).Enabled = False
                CType(barraHerramientas.FindControl("imb_firmar"), BotonImagen).Visible = True 'como sea los ocultara boton deshabilitado por ejecucion del master previa
                CType(barraHerramientas.FindControl("imb_firmar"), BotonImagen).OnClientClick = ""
            End If
            If barraHerramientas.FindControl("lnk_firmar") IsNot Nothing Then
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Enabled = False
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Visible = True 'como sea los ocultara boton deshabilitado por ejecucion del master previa
            End If
        Else
            If barraHerramientas.FindControl("imb_firmar") IsNot Nothing Then
                CType(barraHerramientas.FindControl("imb_firmar"), BotonImagen).Enabled = True
                CType(barraHerramientas.FindControl("imb_firmar"), BotonImagen).Visible = True 'como sea los ocultara boton deshabilitado por ejecucion del master previa
                ' The sign popup query packs the report definition, the record id and acep=1 as
                ' "r=…|id=…|acep=1". For example, report 40 and record 7 give
                ' "&qry=r=40|id=7|acep=1". "return false" stops the postback.
                CType(barraHerramientas.FindControl("imb_firmar"), BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('ort_reporteTecnico','firma',null,null,'&qry=r=" & INT_REPORTE & _
                    "|id=" & a_int_idRegistroSeleccionado & "|acep=1');return false;"
            End If
            If barraHerramientas.FindControl("lnk_firmar") IsNot Nothing Then
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Enabled = True
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Visible = True 'como sea los ocultara boton deshabilitado por ejecucion del master previa
                CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).OnClientClick = "javascript: popup_ventanaNuevo('ort_reporteTecnico','firma',null,null,'&qry=r=" & INT_REPORTE & _
                                        "|id=" & a_int_idRegistroSeleccionado & "|acep=1');return false;"
            End If
        End If
        'SEGURIDAD DE FIRMACODIGO
        If barraHerramientas.FindControl("imb_firmarCodigo") IsNot Nothing Then
            CType(barraHerramientas.FindControl("imb_firmarCodigo"), BotonImagen).OnClientClick = "javascript: popup_ventanaNuevo('ort_reporteTecnico','firma',null,null,'&qry=r=" & INT_REPORTE & _
                                        "|id=" & a_int_idRegistroSeleccionado & "|acep=1');return false;"
        End If
        If barraHerramientas.FindControl("lnk_firmarCodigo") IsNot Nothing Then
            CType(barraHerramientas.FindControl("lnk_firmarCodigo"), LinkButton).OnClientClick = "javascript: popup_ventanaNuevo('ort_reporteTecnico','firma',null,null,'&qry=r=" & INT_REPORTE & _
                                        "|id=" & a_int_idRegistroSeleccionado & "|acep=1');return false;"
        End If
        ' When the "imprimiraspdf" preference equals "1", printing opens the export page directly
        ' in a new window with exportPDF=1. Otherwise it opens the print popup with the same
        ' r|id|acep query as signing.
        If web.f_str_leerPreferencia(samm_logica.enu_preferencias.imprimiraspdf.ToString) = "1" Then
            imbImprimir.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & INT_REPORTE & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idRegistroSeleccionado & "&exportPDF=1','_blank')"
        Else
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('ort_reporteTecnico','imp',null,null,'&qry=r=" & INT_REPORTE & _
                    "|id=" & a_int_idRegistroSeleccionado & "|acep=1');return false;"
        End If
    End Sub
    '''<resumen>
    ''' Limpia el formulario y almacena los cambios de la grilla
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        ' After sorting, the previously selected row index no longer points at the same report, so
        ' the selection and form are reset.
        s_estadoInicial()
    End Sub
    '''<resumen>
    ''' Limpia el formulario y almacena los cambios de la grilla
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        ' After paging, the selection and form are reset for the same reason as sorting.
        s_estadoInicial()
    End Sub
#End Region

#Region "Definicion Procesos de Controles"
    '''<resumen>
    ''' Activa y desactiva los botones de acuerdo a los permisos del usuario
    ''' </resumen>
    Public Overloads Sub s_inicializarBotones()
        Dim objSeguridad As New Seguridad
        objSeguridad.s_setPermisos(web.f_str_rolActual())
        ' Cached here for s_seleccionarItemGrilla, so delete permission is checked once per
        ' request.
        m_bln_puedeEliminar = objSeguridad.f_bln_tienePermiso(m_str_tabla, "eliminar")
        imbImprimir.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "imprimir")
        imbExportar.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "exportar")
        imbBuscar.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "buscar")
        ' The form receives the buscar permission, so it can enable its own search inputs to match
        ' the toolbar.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' The generic print script is set only on the first load. On postbacks the report-specific
        ' script assigned by s_seleccionarItemGrilla is left in place.
        If Not Page.IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','imp');return false;"
        ' Creation rules: in a leaf company, the crear and compartir permissions apply. In a
        ' non-leaf company, creation is disabled when the table is multi-company. Otherwise the
        ' permissions apply as in a leaf company.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
        ElseIf samm_logica.Aplicacion.f_bol_tablaMultiempresa("ort_reporteTecnico") Then
            imbNuevo.Enabled = False
        Else
            imbNuevo.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
        End If
        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = objSeguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")
        ' Copied after the branch above, so the form's create flag matches the button's final
        ' state.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = objSeguridad.f_bln_tienePermiso(m_str_tabla, "editar")

        ' The rotate button's image depends on the current orientation reported by
        ' web.f_bol_formularioHorizontal.
        If web.f_bol_formularioHorizontal Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help page receives the current page file name (the last path segment) as frm, so it
        ' opens the matching help entry.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" + m_str_tabla + "','col');return false;"
    End Sub
    '''<resumen>
    ''' m_mvw Secciones de la pagina
    ''' Carga el control de la tabla, inicializa el estado del formulario, tabs
    ''' </resumen>
    Public Sub s_inicializarControles()
        ' The views must exist and be placed in the master's cph_general placeholder before
        ' s_estadoInicial, because s_estadoInicial calls s_mostrarTab, which looks up "svw_" Views
        ' in m_mvw.
        s_crearViews()
        s_llenarInformacion()
        CType(Page.Master.FindControl("form1").FindControl("cph_general"), System.Web.UI.WebControls.ContentPlaceHolder).Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        ' Reset only on the first load. On postbacks the selection and form state come from
        ' ViewState and the event handlers.
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub
    '''<resumen>
    ''' Llena la informacion
    ''' </resumen>
    Public Sub s_llenarInformacion()
        ' With a selected report, both panels are pointed at this table and id. Without one, only
        ' the mobile panel is reset, and infPrincipal keeps whatever table and id it had.
        If a_int_idRegistroSeleccionado > 0 Then
            infPrincipal.a_str_tabla = m_str_tabla
            infPrincipal.a_int_id = a_int_idRegistroSeleccionado
            infPrincipal.s_eligeTabla()

            InformacionMovil.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_InformacionMovil(), False)
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()
        Else
            InformacionMovil.a_str_textoHtml = ""
            InformacionMovil.a_str_tabla = m_str_tabla
            InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            InformacionMovil.s_eligeTabla()
        End If

        ' Both HTML texts are assigned here for either branch, so the mobile text set above is
        ' replaced by this call's result. Both builders also handle id 0 by showing OT context or
        ' an empty table.
        InformacionMovil.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_InformacionMovil(), False)
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
    End Sub
    ''' <summary>
    ''' Builds the compact horizontal summary. Row 1 holds the report name, its code and the client
    ''' when known. Row 2 holds the date and time range, OT links and technicians. A map link row is
    ''' added when a location exists. With no report it shows the OT from the ot or prog context.
    ''' </summary>
    Function f_tbl_InformacionMovil() As Table
        Dim m_tbl As Table = New Table
        Dim m_tbr As TableRow
        Dim m_tbc As TableCell
        Dim m_lbl_detalle As Label
        Dim m_lbl_titulo As Label
        Dim m_objReporteTecnico As New capadatos.samm_datos.ort_reporteTecnico(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        If a_int_idRegistroSeleccionado > 0 Then
            Dim dtt_programaciones As DataTable
            Dim dtt_ots As DataTable
            Dim m_dtt_empleados As DataTable
            Dim m_dtt_ubicacion As DataTable
            ' Aggregate query, so it returns one row. It restricts to the programaciones of the
            ' highest active id_usuario on this report, sums their duracion, and takes the
            ' earliest desde_fh and the lowest client tercero across all of the report's
            ' programaciones.
            dtt_programaciones = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_usuario = (select max(id_usuario) from ort_programacion where id_reportetecnico=" & a_int_idRegistroSeleccionado & " and active=1) and id_reporteTecnico=" & a_int_idRegistroSeleccionado, "1", "sum(duracion) as duracion, (select min(desde_fh) from ort_programacion where id_reporteTecnico=" & a_int_idRegistroSeleccionado & ") as fecha, (select min([doc_documento_ot_id_tercero_cliente]) from view_ort_programacion where id_reporteTecnico=" & a_int_idRegistroSeleccionado & ") as tercero", web.f_str_empresaActual)
            ' The condition text closes a parenthesis and adds a GROUP BY, so the data layer
            ' returns one row per OT id, number and prefix linked through programaciones of the
            ' given tipo.
            dtt_ots = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & m_objReporteTecnico.a_int_id & " and id_tipoProgramacion=" & 6 & ") group by ([id_documento.ot]),([doc_documento_ot_documento_numero]),([doc_documento_ot_prefijo]", "[id_documento.ot]", "[id_documento.ot],[doc_documento_ot_documento_numero],[doc_documento_ot_prefijo]", web.f_str_empresaActual)
            ' Distinct users assigned to the report's programaciones, queried with the company
            ' scope of ort_programacion.
            m_dtt_empleados = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idRegistroSeleccionado, "", "distinct id_usuario as id,seg_usuario_usuario,seg_usuario_nombre", web.f_str_empresaActual("ort_programacion"))
            ' Locations stored for this report, matched by idobjeto and
            ' tabla='ort_reportetecnico'.
            m_dtt_ubicacion = capadatos.samm_datos.geo_ubicacion.f_dttgeo_ubicaciones("idobjeto=" & a_int_idRegistroSeleccionado & " and tabla='ort_reportetecnico'", "", "id", "")
            'Empieza Row1
            m_tbc = New TableCell
            m_lbl_titulo = New Label
            m_lbl_detalle = New Label
            m_lbl_detalle.CssClass = "lbl_textoInformacion"
            m_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            m_lbl_detalle.Text = m_objReporteTecnico.a_str_reporteTecnico
            m_lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_reportetecnico") & ":  "
            m_tbc.Controls.Add(m_lbl_titulo)
            m_tbc.Controls.Add(New LiteralControl("<br/>"))
            m_tbc.Controls.Add(m_lbl_detalle)

            m_tbr = New TableRow
            m_tbr.Controls.Add(m_tbc)

            m_tbc = New TableCell
            m_lbl_titulo = New Label
            m_lbl_detalle = New Label
            m_lbl_detalle.CssClass = "lbl_textoInformacion"
            m_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            m_lbl_detalle.Text = m_objReporteTecnico.a_str_reporteTecnico_codigo
            m_lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_numero") & ":  "
            m_tbc.Controls.Add(m_lbl_titulo)
            m_tbc.Controls.Add(New LiteralControl("<br/>"))
            m_tbc.Controls.Add(m_lbl_detalle)


            m_tbr.Controls.Add(m_tbc)
            ' The client cell appears only when the aggregated tercero is not NULL and is greater
            ' than 0.
            If Not IsDBNull(dtt_programaciones.Rows(0)("tercero")) AndAlso CInt(dtt_programaciones.Rows(0)("tercero")) > 0 Then
                m_tbc = New TableCell
                m_lbl_titulo = New Label
                m_lbl_detalle = New Label
                m_lbl_detalle.CssClass = "lbl_textoInformacion"
                m_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                Dim tercero As New capadatos.samm_datos.ter_tercero(CInt(dtt_programaciones.Rows(0)("tercero")), -1)
                m_lbl_detalle.Text = tercero.a_str_tercero
                m_lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & ":  "
                m_tbc.Controls.Add(m_lbl_titulo)
                m_tbc.Controls.Add(New LiteralControl("<br/>"))
                m_tbc.Controls.Add(m_lbl_detalle)

                m_tbr.Controls.Add(m_tbc)
            End If
            m_tbl.Controls.Add(m_tbr)
            'Termina Row1

            'Empieza Row2
            Dim fecha As DateTime = dtt_programaciones.Rows(0)("fecha")
            m_tbr = New TableRow
            m_tbc = New TableCell
            m_lbl_titulo = New Label
            m_lbl_detalle = New Label
            m_lbl_detalle.CssClass = "lbl_textoInformacion"
            m_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            ' Shows the short date, the start time and the end time, where the end time is the
            ' start plus the summed duracion in hours. For example, a start at 8:30 with duracion
            ' 2.5 shows "<date> 8:30-11:00" in the culture's formats.
            m_lbl_detalle.Text = fecha.ToString("d") & " " & fecha.ToString("t") & "-" & fecha.AddHours(dtt_programaciones.Rows(0)("duracion")).ToString("t")
            m_lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh") & ":  "
            m_tbc.Controls.Add(m_lbl_titulo)
            m_tbc.Controls.Add(New LiteralControl("<br/>"))
            m_tbc.Controls.Add(m_lbl_detalle)

            m_tbr.Controls.Add(m_tbc)

            If dtt_ots.Rows.Count > 0 Then
                For Each dtr_reporteTecnico As DataRow In dtt_ots.Rows
                    ' OT rows whose id is 0 or less are skipped. Each other OT gets its own cell
                    ' with a link that opens the OT form in a new window.
                    If dtr_reporteTecnico("id_documento.ot") > 0 Then
                        m_tbc = New TableCell
                        m_lbl_titulo = New Label
                        m_lbl_detalle = New Label
                        m_lbl_detalle.CssClass = "lbl_textoInformacion"
                        m_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                        m_lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": "
                        m_tbc.Controls.Add(m_lbl_titulo)
                        m_tbc.Controls.Add(New LiteralControl("<br/>"))
                        Dim lnk_ot As New HyperLink
                        lnk_ot.Target = "_blank"
                        lnk_ot.CssClass = "lnk"
                        lnk_ot.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & dtr_reporteTecnico("id_documento.ot")
                        lnk_ot.Text = dtr_reporteTecnico("doc_documento_ot_prefijo") & "-" & dtr_reporteTecnico("doc_documento_ot_documento_numero")
                        m_tbc.Controls.Add(lnk_ot)
                        m_tbr.Controls.Add(m_tbc)
                    End If
                Next
            End If
            If m_dtt_empleados.Rows.Count > 0 Then
                m_tbc = New TableCell
                m_lbl_titulo = New Label
                m_lbl_detalle = New Label
                m_lbl_detalle.CssClass = "lbl_textoInformacion"
                m_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                m_lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_estecnico") & ":"
                m_lbl_detalle.Text = ""
                Dim m_lbl_ordenes As New Label
                m_lbl_ordenes.CssClass = "lbl_textoInformacion"
                For Each dtr_reporteTecnico As DataRow In m_dtt_empleados.Rows
                    ' Blank names are skipped, and each name ends with a line break inside one
                    ' shared label.
                    If dtr_reporteTecnico("seg_usuario_nombre") <> "" Then
                        m_lbl_ordenes.Text &= dtr_reporteTecnico("seg_usuario_nombre") & "<br>"
                    End If
                Next

                m_tbc.Controls.Add(m_lbl_titulo)
                m_tbc.Controls.Add(New LiteralControl("<br/>"))
                m_tbc.Controls.Add(m_lbl_ordenes)
                m_tbr.Controls.Add(m_tbc)
            End If
            m_tbl.Controls.Add(m_tbr)
            'Termina Row2
            If m_dtt_ubicacion.Rows.Count > 0 Then
                ' Only the first stored location is linked.
                m_tbl.Controls.Add(f_str_crearLinkGEO(m_dtt_ubicacion.Rows(0)("id")))
            End If
        Else
            ' Without a selected report, the ot parameter takes priority. For prog, the OT is
            ' resolved through the programación's a_int_id_documento_ot.
            If m_str_ot <> "" Or m_str_prog <> "" Then
                Dim m_obj_ot As capadatos.samm_datos.doc_documento_ot
                If m_str_ot <> "" Then
                    m_obj_ot = New capadatos.samm_datos.doc_documento_ot(CInt(m_str_ot), -1)
                ElseIf m_str_prog <> "" Then
                    Dim m_obj_ort_programacion As New capadatos.samm_datos.ort_programacion(CInt(m_str_prog), -1)
                    m_obj_ot = New capadatos.samm_datos.doc_documento_ot(m_obj_ort_programacion.a_int_id_documento_ot, -1)
                End If
                m_tbr = New TableRow
                If m_obj_ot.a_int_id_tercero_cliente > 0 Then
                    Dim m_obj_tercero As New capadatos.samm_datos.ter_tercero(m_obj_ot.a_int_id_tercero_cliente, -1)
                    m_tbc = New TableCell
                    m_lbl_titulo = New Label
                    m_lbl_detalle = New Label
                    m_lbl_detalle.CssClass = "lbl_textoInformacion"
                    m_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                    m_lbl_detalle.Text = m_obj_tercero.a_str_tercero
                    m_lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & ": "

                    m_tbc.Controls.Add(m_lbl_titulo)
                    m_tbc.Controls.Add(New LiteralControl("<br/>"))
                    m_tbc.Controls.Add(m_lbl_detalle)

                    m_tbr.Controls.Add(m_tbc)
                End If
                m_tbc = New TableCell
                m_lbl_titulo = New Label
                m_lbl_detalle = New Label
                m_lbl_detalle.CssClass = "lbl_textoInformacion"
                m_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                m_lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": "

                m_tbc.Controls.Add(m_lbl_titulo)
                m_tbc.Controls.Add(New LiteralControl("<br/>"))

                Dim m_lnk_ot As New HyperLink
                m_lnk_ot.Target = "_blank"
                m_lnk_ot.CssClass = "lnk"
                m_lnk_ot.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & m_obj_ot.a_int_id
                m_lnk_ot.Text = m_obj_ot.a_str_prefijo & "-" & m_obj_ot.a_int_documento_numero
                m_tbc.Controls.Add(m_lnk_ot)
                m_tbr.Controls.Add(m_tbc)
                m_tbl.Controls.Add(m_tbr)
                m_tbl.Controls.Add(f_str_crearLink(m_obj_ot.a_int_id, m_obj_ot.a_str_prefijo, m_obj_ot.a_int_documento_numero))
            End If

        End If

        Return m_tbl
    End Function
    ''' <summary>
    ''' Builds the vertical summary as one table row per line through f_str_crearEtiqueta and
    ''' f_str_crearLink. It uses the same four queries and rules as f_tbl_InformacionMovil, but puts
    ''' the date and the time range on separate rows.
    ''' </summary>
    Function f_tbl_Informacion() As Table
        Dim m_tbl As New Table
        Dim m_obj_ot As capadatos.samm_datos.doc_documento_ot
        Dim m_obj_tercero As capadatos.samm_datos.ter_tercero
        Dim m_obj_reporteTecnico As New capadatos.samm_datos.ort_reporteTecnico(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        If a_int_idRegistroSeleccionado > 0 Then
            Dim dtt_programaciones As DataTable
            Dim dtt_ots As DataTable
            Dim m_dtt_empleados As DataTable
            Dim m_dtt_ubicacion As DataTable
            ' Same single-row aggregate as in f_tbl_InformacionMovil: summed duracion, earliest
            ' start and lowest client tercero.
            dtt_programaciones = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_usuario = (select max(id_usuario) from ort_programacion where id_reportetecnico=" & a_int_idRegistroSeleccionado & " and active=1) and id_reporteTecnico=" & a_int_idRegistroSeleccionado, "1", "sum(duracion) as duracion, (select min(desde_fh) from ort_programacion where id_reporteTecnico=" & a_int_idRegistroSeleccionado & ") as fecha, (select min([doc_documento_ot_id_tercero_cliente]) from view_ort_programacion where id_reporteTecnico=" & a_int_idRegistroSeleccionado & ") as tercero", web.f_str_empresaActual)
            dtt_ots = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & m_obj_reporteTecnico.a_int_id & " and id_tipoProgramacion=" & 6 & ") group by ([id_documento.ot]),([doc_documento_ot_documento_numero]),([doc_documento_ot_prefijo]", "[id_documento.ot]", "[id_documento.ot],[doc_documento_ot_documento_numero],[doc_documento_ot_prefijo]", web.f_str_empresaActual)

            m_dtt_empleados = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idRegistroSeleccionado, "", "distinct id_usuario as id,seg_usuario_usuario,seg_usuario_nombre", web.f_str_empresaActual("ort_programacion"))
            m_dtt_ubicacion = capadatos.samm_datos.geo_ubicacion.f_dttgeo_ubicaciones("idobjeto=" & a_int_idRegistroSeleccionado & " and tabla='ort_reportetecnico'", "", "id", "")
            m_tbl.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_reportetecnico"), m_obj_reporteTecnico.a_str_reporteTecnico))
            m_tbl.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_numero") & ": ", m_obj_reporteTecnico.a_str_reporteTecnico_codigo))
            If Not IsDBNull(dtt_programaciones.Rows(0)("tercero")) AndAlso CInt(dtt_programaciones.Rows(0)("tercero")) > 0 Then
                m_obj_tercero = New capadatos.samm_datos.ter_tercero(CInt(dtt_programaciones.Rows(0)("tercero")), -1)
                m_tbl.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & ": ", m_obj_tercero.a_str_tercero))
            End If
            Dim fecha As DateTime = dtt_programaciones.Rows(0)("fecha")
            ' The date row carries the title. The next row has no title and shows start-end, where
            ' end is the start plus the summed duracion in hours.
            m_tbl.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh") & ":", fecha.ToString("d")))
            m_tbl.Controls.Add(f_str_crearEtiqueta("", fecha.ToString("t") & "-" & fecha.AddHours(dtt_programaciones.Rows(0)("duracion")).ToString("t")))
            If dtt_ots.Rows.Count > 0 Then
                ' A single title row, then one link row per OT with a positive id.
                m_tbl.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": ", ""))
                For Each dtr_reporteTecnico As DataRow In dtt_ots.Rows
                    If dtr_reporteTecnico("id_documento.ot") > 0 Then
                        m_tbl.Controls.Add(f_str_crearLink(dtr_reporteTecnico("id_documento.ot"), dtr_reporteTecnico("doc_documento_ot_prefijo"), dtr_reporteTecnico("doc_documento_ot_documento_numero")))
                    End If
                Next
            End If

            If m_dtt_empleados.Rows.Count > 0 Then
                m_tbl.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_estecnico") & ":", ""))
                For Each dtr_reporteTecnico As DataRow In m_dtt_empleados.Rows

                    ' Unlike the mobile version, blank names are not filtered here. A blank name
                    ' yields a row with an empty cell.
                    m_tbl.Controls.Add(f_str_crearEtiqueta("", dtr_reporteTecnico("seg_usuario_nombre")))

                Next
            End If
            If m_dtt_ubicacion.Rows.Count > 0 Then
                m_tbl.Controls.Add(f_str_crearLinkGEO(m_dtt_ubicacion.Rows(0)("id")))
            End If
        Else
            ' Same context rule as the mobile table: the ot parameter first, otherwise the prog's
            ' OT.
            If m_str_ot <> "" Or m_str_prog <> "" Then
                If m_str_ot <> "" Then
                    m_obj_ot = New capadatos.samm_datos.doc_documento_ot(CInt(m_str_ot), -1)
                ElseIf m_str_prog <> "" Then
                    Dim m_obj_ort_programacion As New capadatos.samm_datos.ort_programacion(CInt(m_str_prog), -1)
                    m_obj_ot = New capadatos.samm_datos.doc_documento_ot(m_obj_ort_programacion.a_int_id_documento_ot, -1)
                End If

                If m_obj_ot.a_int_id_tercero_cliente > 0 Then
                    m_obj_tercero = New capadatos.samm_datos.ter_tercero(m_obj_ot.a_int_id_tercero_cliente, -1)
                    m_tbl.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero") & ": ", m_obj_tercero.a_str_tercero))

                End If
                m_tbl.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": ", ""))
                m_tbl.Controls.Add(f_str_crearLink(m_obj_ot.a_int_id, m_obj_ot.a_str_prefijo, m_obj_ot.a_int_documento_numero))
            End If
        End If
        Return m_tbl
    End Function
    '''<resumen>
    ''' Crea las etiquetas
    ''' </resumen>
    Private Function f_str_crearEtiqueta(Optional ByVal p_str_textoEtiqueta As String = "", Optional ByVal p_str_textoLabel As String = "") As TableRow
        ' A title is wrapped in line breaks before and after it, and a text gets a break after it.
        ' Empty arguments add nothing, so calling with both empty returns a row holding one empty
        ' cell.
        Dim m_tbl As New TableRow
        Dim m_tbc As New TableCell
        Dim m_lbl As New Label

        If p_str_textoEtiqueta <> "" Then
            m_tbc.Controls.Add(New LiteralControl("<br/>"))
            m_lbl.CssClass = "lbl_etiquetaInformacion"
            m_lbl.Text = p_str_textoEtiqueta
            m_tbc.Controls.Add(m_lbl)
            m_tbc.Controls.Add(New LiteralControl("<br/>"))
        End If
        If p_str_textoLabel <> "" Then
            m_tbc.Controls.Add(f_lbl_crearLabelTexto(p_str_textoLabel))
            m_tbc.Controls.Add(New LiteralControl("<br/>"))
        End If

        m_tbl.Controls.Add(m_tbc)
        Return m_tbl
    End Function
    '''<resumen>
    ''' Crea los labels
    ''' </resumen>
    Private Function f_lbl_crearLabelTexto(ByVal p_str_textoLabel As String) As Label
        Dim m_lbl As New Label
        m_lbl.CssClass = "lbl_textoInformacion"
        m_lbl.Text = p_str_textoLabel


        Return m_lbl
    End Function
    '''<resumen>
    ''' Crea los links de ot
    ''' </resumen>
    Private Function f_str_crearLink(ByVal p_str_idOT As String, p_str_prefijoOT As String, p_str_numeroOT As String) As TableRow

        ' Callers pass numbers, which convert implicitly to the String parameters. Link text is
        ' "prefix-number"; for example, prefix "A" with number 15 gives "A-15".
        Dim m_tbl As New TableRow
        Dim m_tbc As New TableCell
        Dim m_lnk_ot As New HyperLink

        m_lnk_ot.Target = "_blank"
        m_lnk_ot.CssClass = "lnk"
        m_lnk_ot.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & p_str_idOT
        m_lnk_ot.Text = p_str_prefijoOT & "-" & p_str_numeroOT

        m_tbc.Controls.Add(m_lnk_ot)
        m_tbl.Controls.Add(m_tbc)
        Return m_tbl
    End Function
    '''<resumen>
    ''' Crea los links de geo
    ''' </resumen>
    Private Function f_str_crearLinkGEO(ByVal p_int_id As Integer) As TableRow

        Dim m_tbl As New TableRow
        Dim m_tbc As New TableCell
        Dim m_lnk_ot As New HyperLink
        Dim m_obj_geo As New capadatos.samm_datos.geo_ubicacion(p_int_id, -1)
        m_lnk_ot.Target = "_blank"
        m_lnk_ot.CssClass = "lnk"
        m_lnk_ot.ImageUrl = "~/images/iconos/mundo.jpg"
        ' Without a text location, the coordinates are used. Decimal commas become dots and %20
        ' separates the two values, so latitude 4,6 and longitude -74,1 give "q=4.6%20-74.1".
        ' Otherwise the stored text is placed in q as it is.
        If m_obj_geo.a_str_ubicacion = "" Then
            m_lnk_ot.NavigateUrl = "http://maps.google.es/?q=" & m_obj_geo.a_dbl_latitud.ToString.Replace(",", ".") & "%20" & m_obj_geo.a_dbl_longitud.ToString.Replace(",", ".")
        Else
            m_lnk_ot.NavigateUrl = "http://maps.google.es/?q=" & m_obj_geo.a_str_ubicacion
        End If
        m_tbc.Controls.Add(m_lnk_ot)
        m_tbl.Controls.Add(m_tbc)
        Return m_tbl
    End Function
    '''<resumen>
    ''' Muestra el control seleccionado
    ''' </resumen>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim m_mtd_metodoEnlazar As MethodInfo
        Dim obj_control As Object
        Dim seccion As String = ""

        ' The name is rewritten only when a tab is already active and differs from the requested
        ' one. In that case a "control|code" request has its code translated into a section
        ' ("2"→"3", "4"→"2", "3"→"1") and the code is removed from the name.
        If Tabs.a_str_tabActivo IsNot Nothing AndAlso Tabs.a_str_tabActivo <> p_str_nombreControl Then
            If p_str_nombreControl.Contains("|") Then
                'hay caso especial 
                If "2" = p_str_nombreControl.Split("|")(1) Then
                    seccion = "3"
                End If
                If "4" = p_str_nombreControl.Split("|")(1) Then
                    seccion = "2"
                End If
                If "3" = p_str_nombreControl.Split("|")(1) Then
                    seccion = "1"
                End If
                p_str_nombreControl = p_str_nombreControl.Split("|")(0)
                Tabs.a_str_tabActivo = p_str_nombreControl.Split("|")(0)

            Else
                Tabs.a_str_tabActivo = p_str_nombreControl
                p_str_nombreControl = Tabs.a_str_tabActivo
            End If
        End If

        Try
            ' SetActiveView fails when no "svw_" View exists for the name. Views exist only for
            ' tabs in the role's permission rows, hence the permission hint in the message.
            m_mvw.SetActiveView(m_mvw.FindControl("svw_" + p_str_nombreControl))
        Catch ex As Exception
            Throw New Exception("Error no controlado, verifique permiso: " & p_str_nombreControl & " {" & ex.Message & "}", ex)
        End Try


        ' Finds the control by the ID s_crearViews gave it, which equals the control name.
        obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        If p_str_nombreControl = "inc_equipo" Then
            If seccion <> "" Then
                ' The section is handed to inc_equipo through reflection on the property
                ' m_str_tabDespuesREP, and only when a code was translated.
                obj_control.GetType().GetProperty("m_str_tabDespuesREP").SetValue(obj_control, seccion, Nothing)
            End If
        End If
        ' Every tab control must expose a public s_enlazar that accepts the selected id. Invoke
        ' wraps the control's own exception, so the inner exception is rethrown with its message.
        m_mtd_metodoEnlazar = obj_control.GetType().GetMethod("s_enlazar")
        Try
            m_mtd_metodoEnlazar.Invoke(obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            Throw New Exception("Error no controlado: " & ex.InnerException.Message, ex.InnerException)
        End Try

    End Sub
    '''<resumen>
    ''' m_mvw Secciones de la pagina
    ''' Carga los controles ASCX de la tabla principal
    ''' </resumen>
    Public Sub s_crearViews()
        Dim dtt_dataTable As DataTable
        ' Finds the functionality row whose nombreControl equals this page's table. Its id then
        ' selects which tabs the role may see.
        dtt_dataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla & "'", "", "", "")

        Dim int_contador As Integer = 0
        If dtt_dataTable.Rows.Count > 0 Then
            Dim int_id_funcionalidad As Integer = dtt_dataTable.Rows(0)("id")
            Dim m_obj_Seguridad As New Seguridad
            dtt_dataTable = m_obj_Seguridad.f_dtt_permisosTAB(web.f_str_rolActual(), int_id_funcionalidad)
            m_mvw = New MultiView

            For Each dtr_myRow As DataRow In dtt_dataTable.Rows

                Dim m_view As New View
                m_view.ID = "svw_" & dtr_myRow("nombreControl")
                Dim m_tbl As New Table
                m_tbl.CellPadding = 0
                m_tbl.CellSpacing = 0
                m_tbl.Width = New Unit(100, UnitType.Percentage)
                Dim m_tbr As New TableRow
                Dim m_tbc As New TableCell
                m_tbc.ColumnSpan = 3
                m_tbc.CssClass = "tbl_marcoFormulario"
                Dim obj_control As Control
                Dim str_nombreControl As String
                ' Rows for other controls load from controles/ort. The row matching the page's own
                ' table loads from controles/formsV whatever the orientation cookie says, and
                ' becomes m_obj_formulario.
                If dtr_myRow("nombreControl").ToString.ToLower <> m_str_tabla.ToLower Then
                    str_nombreControl = dtr_myRow("nombreControl")
                    obj_control = Me.LoadControl("../../controles/ort/" & str_nombreControl & ".ascx")
                Else
                    str_nombreControl = m_str_tabla
                    If Not Request.Cookies("samm_disposicionPantalla") Is Nothing AndAlso Request.Cookies("samm_disposicionPantalla").Value <> "1" Then
                        obj_control = Me.LoadControl("../../controles/formsV/" & str_nombreControl & ".ascx")
                    Else
                        obj_control = Me.LoadControl("../../controles/formsV/" & str_nombreControl & ".ascx")
                    End If
                    m_obj_formulario = obj_control
                    ' Saving or editing in the form raises ActualizaGrilla, which rebinds and
                    ' reselects the grid through s_enlazarGrilla.
                    AddHandler CType(obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The ID equals the row's control name, which s_mostrarTab uses to find the
                ' control inside the View.
                obj_control.ID = str_nombreControl

                m_tbc.Controls.Add(obj_control)

                m_tbr.Controls.Add(m_tbc)
                m_tbl.Controls.Add(m_tbr)

                'Precarga el Pie Del Formulario
                m_tbr = New TableRow
                m_tbc = New TableCell
                Dim m_img_pie As New Image
                m_img_pie.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                m_tbc.Controls.Add(m_img_pie)
                m_tbc.HorizontalAlign = HorizontalAlign.Left
                m_tbr.Controls.Add(m_tbc)

                m_tbc = New TableCell
                m_tbc.CssClass = "td_pieFormulario"
                m_tbc.Width = New Unit(100, UnitType.Percentage)
                m_tbr.Controls.Add(m_tbc)

                m_tbc = New TableCell
                m_img_pie = New Image
                m_img_pie.ImageUrl = "../../images/interfaz/pieFormDer.png"
                m_tbc.Controls.Add(m_img_pie)
                m_tbc.HorizontalAlign = HorizontalAlign.Right
                m_tbr.Controls.Add(m_tbc)

                m_tbl.Controls.Add(m_tbr)
                m_view.Controls.Add(m_tbl)

                m_mvw.Views.Add(m_view)

                int_contador += 1
            Next
            ' The first permitted tab is active until s_mostrarTab chooses another.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"

        End If
    End Sub
    ''' <resumen>
    ''' Enlaza los datos a la grilla y arma el modulo
    ''' item y clase generada en la grilla
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The role profile and the authenticated tercero decide the restrictions added below.
        ' m_int_idProveedor holds that tercero id for both clients and providers.
        Dim m_bol_esCliente As Boolean = Perfil.f_bool_esCliente(web.f_str_rolActual(), web.f_str_empresaUsuario())
        Dim m_bol_esProveedor As Boolean = Perfil.f_bool_esProveedor(web.f_str_rolActual(), web.f_str_empresaUsuario())
        Dim dtt_dataTable As DataTable
        Dim m_int_idProveedor As Integer = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)
        Dim m_str_sucursal As String = Perfil.f_str_sucursalAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)
        Dim m_str_filtro As String
        m_str_filtro = ""

        ' Filter sources: "actualizagrilla" uses its argument as the filter, and "filtroavanzado"
        ' wraps its argument as a condition on the OT view. The save and edit commands reuse the
        ' grid's filter and reselect the form's record. "mostrartaburl" only switches tab when n
        ' is present.
        If Not e Is Nothing AndAlso TypeOf e Is System.Web.UI.WebControls.CommandEventArgs Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                m_str_filtro = CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument
            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "filtroavanzado" Then
                m_str_filtro = "id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where " & CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument & ")and active=1)"
            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                ' "1=2" is the empty-grid filter set by s_parametrosURL for an ot URL. It is
                ' cleared here, so after saving or editing the grid shows records again.
                If griPrincipal.a_str_filtro = "1=2" Then
                    griPrincipal.a_str_filtro = ""
                End If
                m_str_filtro = griPrincipal.a_str_filtro
                If a_int_idRegistroSeleccionado > 0 Then
                    griPrincipal.a_int_valorSeleccionado = a_int_idRegistroSeleccionado
                Else
                    griPrincipal.a_int_indiceSeleccionado = 0
                    ' For a report just created (no id selected yet), the report is set up from
                    ' the form's new id plus the ot and prog of the URL. Val turns a missing
                    ' parameter into 0.
                    Reporte.f_str_crearReporteNuevo(m_obj_formulario.a_int_idRegistroSeleccionado, Val(Request.QueryString("ot")), Val(Request.QueryString("prog")), web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
                ' Can end the request with a redirect, depending on the user's preferences.
                s_enviarDespuesReportar()
            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "editarregistro" Then
                If griPrincipal.a_str_filtro = "1=2" Then
                    griPrincipal.a_str_filtro = ""
                End If
                m_str_filtro = griPrincipal.a_str_filtro
                If a_int_idRegistroSeleccionado > 0 Then
                    griPrincipal.a_int_valorSeleccionado = a_int_idRegistroSeleccionado
                Else
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            ElseIf CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName.ToLower = "mostrartaburl" AndAlso Request.QueryString("n") <> "" Then
                ' n=5 opens the technicians tab. Any other non-empty n opens the equipment tab.
                ' The trailing "|" marks the call as carrying no section code.
                If Request.QueryString("n") = 5 Then
                    s_mostrarTab("inc_tecnicos" & "|")
                Else
                    s_mostrarTab("inc_equipo" & "|")
                End If
            End If
        Else
            ' Without a command, the grid's current filter is reused, including the one set by
            ' s_parametrosURL.
            m_str_filtro = griPrincipal.a_str_filtro
        End If
        ' Nothing here means no filter was supplied at all, so the role restriction becomes the
        ' whole filter. A client who is not a provider and has a positive tercero sees reports of
        ' OTs where that tercero is the client. Otherwise a client matches the tercero on either
        ' side. A provider-only user without a tercero gets no restriction.
        If m_str_filtro Is Nothing Then


            If m_bol_esCliente Then
                If Not m_bol_esProveedor Then
                    If m_int_idProveedor > 0 Then
                        m_str_filtro = "id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_cliente=" & m_int_idProveedor & ")and active=1)"
                    Else
                        m_str_filtro = "id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_cliente=" & m_int_idProveedor & " or doc_documento_ot_id_tercero_proveedor=" & m_int_idProveedor & ")and active=1) "
                    End If
                Else
                    m_str_filtro = "id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_cliente=" & m_int_idProveedor & " or doc_documento_ot_id_tercero_proveedor=" & m_int_idProveedor & " )and active=1)"
                End If
            ElseIf m_bol_esProveedor Then
                If m_int_idProveedor > 0 Then
                    m_str_filtro = "id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_proveedor=" & m_int_idProveedor & ")and active=1)"
                End If
            End If
            ' When still unrestricted, a prog context limits the grid to reports whose
            ' programaciones share that programación's OT. Otherwise the empty filter lists
            ' everything.
            If m_str_filtro Is Nothing Then
                If (m_str_prog <> "") Then
                    m_str_filtro = " id in (select id_reportetecnico from view_ort_programacion where [id_documento.ot]=(select[id_documento.ot] from view_ort_programacion where id=" & CInt(m_str_prog) & ")and id_reporteTecnico>0) "
                Else
                    m_str_filtro = ""
                End If
            End If

        Else
            ' An empty filter becomes " 1=1 " so the " and …" clauses below can be appended. For
            ' example, "" with prog 12 becomes " 1=1  and id in (… where id=12 …) ".
            If m_str_filtro = "" Then
                m_str_filtro = " 1=1 "
            End If
            If (m_str_prog <> "") Then
                m_str_filtro = m_str_filtro & " and id in (select id_reportetecnico from view_ort_programacion where [id_documento.ot]=(select[id_documento.ot] from view_ort_programacion where id=" & CInt(m_str_prog) & ")and id_reporteTecnico>0) "
            End If
            ' Same role restrictions as above, but appended with AND. Here a client who is not a
            ' provider and has no positive tercero gets no extra clause.
            If m_bol_esCliente Then
                If Not m_bol_esProveedor Then
                    If m_int_idProveedor > 0 Then
                        m_str_filtro = m_str_filtro & " and id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_cliente=" & m_int_idProveedor & ")and active=1)"
                    End If
                Else
                    m_str_filtro = m_str_filtro & " and id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_cliente=" & m_int_idProveedor & " or doc_documento_ot_id_tercero_proveedor=" & m_int_idProveedor & " )and active=1)"
                End If
            ElseIf m_bol_esProveedor Then
                If m_int_idProveedor > 0 Then
                    m_str_filtro = m_str_filtro & " and id in(select id_reporteTecnico from ort_programacion where [id_documento.ot] in(select id from [view_doc_documento_ot] where doc_documento_ot_id_tercero_proveedor=" & m_int_idProveedor & ")and active=1)"
                End If
            End If
        End If
        If Tabs.a_str_tabActivo Is Nothing Then
            Tabs.a_str_tabActivo = "ort_reporteTecnico"
        End If
        ' The export link carries the final filter with each single quote replaced by the token
        ' "alt_39", so the filter fits in the URL.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" + m_str_tabla + "&f=" & m_str_filtro.Replace("'", "alt_39") & "','_blank');return false;"

        ' The total count gives the grid its page count. The second query then fetches only the
        ' rows for the grid's page size, newest modification first.
        dtt_dataTable = capadatos.samm_datos.ort_reporteTecnico.f_dttort_reporteTecnicos(m_str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("ort_reporteTecnico"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_dataTable.Rows(0)("cuenta"))
        ' The company scope is passed only for multi-company tables. An empty string means no
        ' company filter.
        dtt_dataTable = capadatos.samm_datos.ort_reporteTecnico.f_dttort_reporteTecnicos(m_str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(m_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & web.f_str_columnasGrilla("ort_reporteTecnico", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ort_reporteTecnico") = True, web.f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = m_str_filtro
        griPrincipal.s_enlazar(dtt_dataTable, False)
        ' A single result is selected automatically, as when the page opens with id=N, unless the
        ' form is creating a new report.
        If dtt_dataTable.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", dtt_dataTable.Rows(0)("id")))
        ElseIf Not sender Is Nothing And Not e Is Nothing Then
            s_llenarInformacion()
        ElseIf Request.QueryString("ot") <> "" Then
            Dim tbl_infPrin As New Table
            Dim ot As New capadatos.samm_datos.doc_documento_ot(Request.QueryString("ot"), -1)
            Dim estadoXtipo As New capadatos.samm_datos.doc_estadoTipoDocumento(ot.a_int_id_estadoTipoDocumento, -1)
            Dim equ As New capadatos.samm_datos.equ_equipo(ot.a_int_id_equipo, -1)
            tbl_infPrin.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": ", estadoXtipo.a_str_estadoTipoDocumento))
            tbl_infPrin.Controls.Add(f_str_crearLink(ot.a_int_id, ot.a_str_prefijo, ot.a_int_documento_numero))
            tbl_infPrin.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo") & ": ", ""))
            If equ.a_int_id > 0 Then
                tbl_infPrin.Controls.Add(f_str_crearEtiqueta("", equ.a_str_equipo))
            End If
            infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(tbl_infPrin, False)
            infPrincipal.a_str_tabla = "doc_documento_ot"
            infPrincipal.a_int_id = Request.QueryString("ot")
            infPrincipal.s_eligeTabla()
        ElseIf Request.QueryString("prog") <> "" Then
            Dim tbl_infPrin As New Table
            ' A prog URL shows the same OT panel, reaching the OT through the programación.
            Dim ort_prog As New capadatos.samm_datos.ort_programacion(Request.QueryString("prog"), web.f_str_empresaActual)
            Dim ot As New capadatos.samm_datos.doc_documento_ot(ort_prog.a_int_id_documento_ot, -1)
            Dim estadoXtipo As New capadatos.samm_datos.doc_estadoTipoDocumento(ot.a_int_id_estadoTipoDocumento, -1)
            Dim equ As New capadatos.samm_datos.equ_equipo(ot.a_int_id_equipo, -1)
            tbl_infPrin.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot") & ": ", estadoXtipo.a_str_estadoTipoDocumento))
            tbl_infPrin.Controls.Add(f_str_crearLink(ot.a_int_id, ot.a_str_prefijo, ot.a_int_documento_numero))
            tbl_infPrin.Controls.Add(f_str_crearEtiqueta(web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo") & ": ", ""))
            If equ.a_int_id > 0 Then
                tbl_infPrin.Controls.Add(f_str_crearEtiqueta("", equ.a_str_equipo))
            End If
            infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(tbl_infPrin, False)
            infPrincipal.a_str_tabla = "doc_documento_ot"
            infPrincipal.a_int_id = ot.a_int_id
            infPrincipal.s_eligeTabla()
        Else
            infPrincipal.a_str_textoHtml = ""
            infPrincipal.s_eligeTabla()
        End If
    End Sub
    '''<resumen>
    ''' Enlaza los datos al control detalle
    ''' </resumen>
    Public Sub s_estadoInicial()
        ' The context fields are refilled from the query string on each call, because they are not
        ' kept between requests.
        If Request.QueryString("prog") <> "" Then
            m_str_prog = Request.QueryString("prog")
        End If
        If Request.QueryString("ot") <> "" Then
            m_str_ot = Request.QueryString("ot")
        End If
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' Only a first load forces the inicio state. On postbacks the caller has already set the
        ' state it needs.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inicio
        End If
        s_mostrarTab(m_str_tabla)
        ' In the inicio and consulta states the secondary tabs stay locked, since no record is
        ' selected.
        If m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inicio Or m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consulta Then
            Tabs.s_inhabilitarLinks()
        Else
            Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        End If

        imbEliminar.Enabled = False
        ' The toolbar is disabled and rebound, and only the buscar button is left shown.
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        barraHerramientas.a_str_mostrarBotonBarra = "buscar"

        s_removerSeleccionGrilla(griPrincipal)
        barraHerramientas.a_bln_inhabilitarTodos = True
        ' Both sign controls are made visible only when both exist in the toolbar.
        If barraHerramientas.FindControl("imb_firmar") IsNot Nothing And barraHerramientas.FindControl("lnk_firmar") IsNot Nothing Then
            CType(barraHerramientas.FindControl("imb_firmar"), BotonImagen).Visible = True
            CType(barraHerramientas.FindControl("lnk_firmar"), LinkButton).Visible = True

        End If
    End Sub
    '''<resumen>
    ''' Implenta el bloque de cada accion de la barra de herramientas
    ''' </resumen>
    ''' <param name="p_str_comando">Argumento de ejecucion</param>
    Private Sub s_accionBarra(ByVal p_str_comando As String)

        ' Takes the first three characters of the URL's second-to-last segment. For example,
        ' "/forms/ort/ort_reporteTecnico.aspx" gives the segment "ort/" and the prefix "ort".
        Dim controlascx As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' Titles come from the global resource class "Resources.res_etiquetas_" plus that prefix,
        ' loaded from the App_GlobalResources assembly.
        Dim manager As New ResourceManager("Resources.res_etiquetas_" + controlascx, [Assembly].Load("App_GlobalResources"))
        ' The part after "|" is both the resource key for the title and the name of the control
        ' "prefix/name.ascx" loaded by the popup. A command without "|" throws here.
        popup.a_str_titulo = manager.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = controlascx + "/" + p_str_comando.Split("|")(1) + ".ascx"
        popup.a_bol_visible = True

    End Sub
    '''<resumen>
    ''' Define y captura eventos del control activado desde el popup principal
    ''' </resumen>
    ''' <param name="sender">Objeto del control que ocasionó la petición</param>
    ''' <param name="e">Evento del control que ocasionó la petición</param>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        ' A popup close without command data does nothing.
        If e Is Nothing Then
            Exit Sub
        End If
        'Si es sobre la entidad principal
        If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "filtroAvanzado" Then
            m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inicio
            s_estadoInicial()
            ' s_enlazarGrilla compares command names in lower case, so "filtroAvanzado" reaches
            ' its advanced-filter branch there.
            s_enlazarGrilla(sender, e)
        End If
        If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then

                Dim m_str_error As String = ""
                Dim m_obj_reporteTecnico As New capadatos.samm_datos.ort_reporteTecnico(web.f_int_usuarioActual)
                m_obj_reporteTecnico.a_int_id = a_int_idRegistroSeleccionado
                Dim m_obj_Reporte As New Reporte
                ' The report's expense records are removed first. The report itself is deleted
                ' only if that succeeds; otherwise the "noEliminaGastoLegalizado" message is used
                ' as the error.
                If m_obj_Reporte.f_bol_eliminarReporteGasto(a_int_idRegistroSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual) Then
                    m_str_error = Reporte.f_str_eliminarReporteTecnico(a_int_idRegistroSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual("doc_itemDocumento"))
                Else
                    m_str_error = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noEliminaGastoLegalizado")
                End If
                m_obj_Reporte = Nothing
                If m_str_error <> "" Then
                    ' Any error text aborts the handler with an exception, so the grid and form
                    ' are not reset.
                    Throw New Exception(m_str_error)
                End If
                m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.inicio
                ' Rebinding with no sender or args reuses the grid's own filter, then the form
                ' returns to its empty state.
                s_enlazarGrilla(Nothing, Nothing)
                s_estadoInicial()

            End If
        End If
    End Sub
    '''<resumen>
    ''' Carga los parametros de la URL
    ''' </resumen>
    Private Sub s_parametrosURL()
        ' nuevo=1 and prog both open the new-report state. Because IsPostBack is False here,
        ' imbNuevo_Click does not redirect.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("prog") <> "" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            ' CInt makes a non-numeric id throw instead of reaching the filter.
            griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            griPrincipal.a_int_indiceSeleccionado = 0
        End If
        If Request.QueryString("qry") <> "" Then
            ' A qry parameter is ANDed onto any filter already set, such as "id=7 and <qry>".
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= Request.QueryString("qry")

        End If
        If Request.QueryString("ot") <> "" Then

            ' An ot parameter replaces any earlier filter with "1=2", which matches no rows, so
            ' the grid starts empty while the OT context panel is shown.
            griPrincipal.a_str_filtro = "1=2"

        End If
    End Sub

    ''' <summary>
    ''' Same sequence as Nuevo, in the copiar state and without the redirect. The form can then copy
    ''' the record.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.copiar
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_str_prog = ""
        m_str_ot = ""
        s_llenarInformacion()
    End Sub

    Private Sub s_enviarDespuesReportar()
        ' Two user preferences decide where the user goes after saving. An empty
        ' volverOTLuegoReportar reloads this report through a redirect with n=1 and its id.
        Dim estado As String = web.f_str_leerPreferencia(samm_logica.enu_preferencias.volverOTLuegoReportar.ToString)
        Dim tab As String = web.f_str_leerPreferencia(samm_logica.enu_preferencias.tabLuegoGuardar.ToString)
        Dim dtt_piv As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico= " & a_int_idRegistroSeleccionado, "", "", web.f_str_empresaActual)
        If estado <> "" Then

            ' True sends the user to this page filtered by the OT of the report's first
            ' programación. With no programaciones, the current page stays. CBool throws on text
            ' that is not a boolean.
            If CBool(estado) Then
                If dtt_piv.Rows.Count > 0 Then
                    Response.Redirect("ort_reporteTecnico.aspx?ot=" & CInt(dtt_piv.Rows(0)("id_documento.ot")))
                End If
            ElseIf tab.Split("|").Length <> -1 Then

                ' Otherwise the tabLuegoGuardar preference picks a tab. Appending an enum value
                ' writes its number, which s_mostrarTab turns into an inc_equipo section. An empty
                ' preference behaves like "reportar", and "tecnico" redirects to the OT form.
                Select Case tab
                    Case samm_logica.enu_tabsReporte.pendientes.ToString
                        s_mostrarTab("inc_equipo" & "|" & samm_logica.enu_tabsReporte.pendientes)
                    Case samm_logica.enu_tabsReporte.gasto.ToString
                        s_mostrarTab("inc_gastos" & "|")
                    Case samm_logica.enu_tabsReporte.equipo.ToString
                        s_mostrarTab("inc_equipo" & "|" & samm_logica.enu_tabsReporte.equipo)
                    Case "", samm_logica.enu_tabsReporte.reportar.ToString
                        s_mostrarTab("inc_equipo" & "|" & samm_logica.enu_tabsReporte.reportar)
                    Case samm_logica.enu_tabsReporte.tecnico.ToString
                        If dtt_piv.Rows.Count > 0 Then
                            If dtt_piv.Rows(0)("id_documento.ot") > 0 Then
                                Response.Redirect("../../forms/doc/doc_documento_ot.aspx?n=0" & "&id=" & CInt(dtt_piv.Rows(0)("id_documento.ot")))
                            End If
                        End If
                End Select
            Else
                Response.Redirect("ort_reporteTecnico.aspx?n=" & 1 & "&id=" & a_int_idRegistroSeleccionado)
            End If
        Else
            Response.Redirect("ort_reporteTecnico.aspx?n=" & 1 & "&id=" & a_int_idRegistroSeleccionado)

        End If
    End Sub

    ''' <summary>
    ''' Starts from the report registered for the RDL path "formatos/reporteTecnico". If the report
    ''' has an active programación of the given tipo linked to an OT, the earliest by id decides the
    ''' OT. A send-mail configuration whose code starts with the recordatorio strategy number
    ''' followed by any character, and whose subtype matches that OT's, then supplies its
    ''' id_reporte.
    ''' </summary>
    Private Function f_int_asingarReporte(ByVal p_int_reporte As Integer) As Integer
        Dim INT_REPORTE As Integer
        INT_REPORTE = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/reporteTecnico", web.f_str_empresaActual("rep_reporte"))
        'OBTENER COMO SE ENVIO EL ORIGINAL
        Dim dtt_codigo As DataTable
        dtt_codigo = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("[id_documento.ot]>0 and id_tipoprogramacion=6 and active=1 and id_reportetecnico=" & p_int_reporte, " id asc ", " [id_documento.ot]as 'ot'", web.f_str_empresaActual)
        If Not dtt_codigo Is Nothing AndAlso dtt_codigo.Rows.Count > 0 Then
            Dim ot As New capadatos.samm_datos.doc_documento(dtt_codigo.Rows(0)("ot"), -1)
            dtt_codigo = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos(" id_reporte>0 and envioCorreo_codigo like '" & samm_logica.enu_estrategias.recordatorio & "_%' AND id_subtipodocumento=" & ot.a_int_id_subtipoDocumento, "", "id,envioCorreo,estrategia,envioCorreo_codigo,tabla,id_reporte,correoAdicional,plantillaAdjunto", web.f_str_empresaActual)
            If Not dtt_codigo Is Nothing AndAlso dtt_codigo.Rows.Count > 0 Then
                ' When several configurations match, the first row returned is used.
                INT_REPORTE = dtt_codigo.Rows(0)("id_reporte")
            End If
        End If
        Return INT_REPORTE
    End Function
#End Region
End Class
