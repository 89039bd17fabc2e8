Imports System.Reflection
Imports samm_controles
Imports samm_logica
Imports capadatos

Namespace Global.samm_web

''' <summary>
''' Página genérica de una tabla (forms/&lt;módulo&gt;/&lt;tabla&gt;.aspx) para los módulos sin página propia, como la de
''' terceros (030): la tabla sale de la dirección; la grilla de view_&lt;tabla&gt; con su búsqueda y el filtro qry; los
''' botones y la barra de herramientas; el formulario formsV|formsH/&lt;tabla&gt;.ascx según la preferencia
''' samm_disposicionPantalla, y las pestañas (filas de gui_funcionalidad hijas de la de la página) que se cargan de
''' controles/&lt;módulo&gt;/&lt;nombreControl&gt;.ascx y reciben el registro elegido con s_enlazar(id).
''' Cada tabla lleva sólo su marcado de una línea; los controles se crean aquí.
''' </summary>
Public Class frm_tabla
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' MultiView built by s_crearViews with one View per tab, each with ID
    ''' "svw_&lt;nombreControl&gt;"; s_mostrarTab switches between them by that ID.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The tab control whose nombreControl equals the table, loaded from formsH or formsV. It is
    ''' assigned only in s_crearViews, and nearly every handler dereferences it, so s_crearViews
    ''' must run before s_inicializarBotones or s_estadoInicial.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Table name taken from the page file name, for example forms/gen/gen_diaFestivo.aspx gives
    ''' "gen_diaFestivo". The text before the first underscore ("gen") is used as the module for
    ''' control folders, and the first three characters as the resource suffix.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Delete permission is recomputed on every request by s_inicializarBotones.
    ''' s_seleccionarItemGrilla combines it with the default-record check to enable the delete
    ''' button.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

    ''' <summary>
    ''' These WithEvents fields are assigned in code rather than by markup. Assigning them attaches
    ''' their Handles clauses, so they must be set before the events fire.
    ''' </summary>
    Protected WithEvents griPrincipal As controles_grilla
    Protected WithEvents Tabs As controles_generales_tabs
    Protected WithEvents imbNuevo, imbDuplicar, imbBuscar, imbEliminar, imbImprimir, imbColumnas, imbCompartir, imbExportar, imbGirar, imbAyuda As controles.BotonImagen
    Protected WithEvents barraHerramientas As controles_barraHerramientas
    Protected WithEvents popupInterno As controles_general_popup
    Protected WithEvents lbl_tituloPagina As Label
    Protected WithEvents InformacionMovil As controles_general_informacionMovil
    Protected WithEvents infPrincipal As controles_general_informacion

    ''' <summary>
    ''' Kept in ViewState so the selected record survives postbacks; 0 means no record is selected.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' On the first request the key is absent, and If() turns that Nothing into 0.
            Return CInt(If(ViewState("a_int_idRegistroSeleccionado"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>La clase de la capa de datos de la tabla (capadatos.samm_datos.&lt;tabla&gt;).</summary>
    Private ReadOnly Property a_tip_clase As Type
        Get
            ' Resolved on every access from m_str_tabla, so it is valid only after Page_Init has
            ' set the table name.
            Return samm_datos.tabla.f_tip_clase(m_str_tabla)
        End Get
    End Property

    ''' <summary>
    ''' The master page can only be chosen in PreInit. The choice follows
    ''' web.f_bol_formularioHorizontal, which imbGirar changes through a cookie and a redirect.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        If web.f_bol_formularioHorizontal() Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the table name is needed by the controls, and the controls must exist during
    ''' Init so that ViewState and postback events reach them.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        m_str_tabla = IO.Path.GetFileNameWithoutExtension(Request.Path)
        s_crearControles()
        s_inicializarControles()
        ' The base page shows its popups through this property, so the generic popup is the one
        ' created in s_crearControles.
        Me.popup = Me.popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Runs on postbacks too, so enabled states and client-side scripts are rebuilt from the
        ' current role on every request.
        s_inicializarBotones()
        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' s_parametrosURL has already narrowed the filter to "id=N", so the grid holds that
            ' record when it is selected here.
            If Request.QueryString("id") <> "" Then s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
        End If
    End Sub

    ''' <summary>Los controles que en las páginas con clase propia declara el marcado, en los marcadores de la maestra.</summary>
    Private Sub s_crearControles()
        lbl_tituloPagina = New Label With {.ID = "lbl_tituloPagina", .CssClass = "lbl_tituloPagina", .Text = f_str_titulo()}
        ' The browser title reuses the label text, so both come from f_str_titulo.
        Title = lbl_tituloPagina.Text
        s_agregar("cph_tituloPagina", lbl_tituloPagina)
        imbNuevo = f_imb_boton("Nuevo")
        imbDuplicar = f_imb_boton("Duplicar")
        imbBuscar = f_imb_boton("Buscar")
        imbEliminar = f_imb_boton("Eliminar")
        imbImprimir = f_imb_boton("Imprimir")
        imbColumnas = f_imb_boton("Columnas")
        imbCompartir = f_imb_boton("Compartir")
        imbExportar = f_imb_boton("Exportar")
        imbGirar = f_imb_boton("Girar")
        imbAyuda = f_imb_boton("Ayuda")
        griPrincipal = CType(f_ctl_cargar("grilla", "griPrincipal", "cph_grilla"), controles_grilla)
        ' Grid selection is wired with AddHandler, while Ordenar and Paginar use Handles clauses
        ' on the WithEvents field.
        AddHandler griPrincipal.Seleccionar, AddressOf s_seleccionarItemGrilla
        barraHerramientas = CType(f_ctl_cargar("barraHerramientas", "barraHerramientas", "cph_barraHerramientas"), controles_barraHerramientas)
        InformacionMovil = CType(f_ctl_cargar("informacionMovil", "InformacionMovil", "cph_informacionMovil"), controles_general_informacionMovil)
        infPrincipal = CType(f_ctl_cargar("informacion", "infPrincipal", "cph_informacion"), controles_general_informacion)
        Tabs = CType(f_ctl_cargar("tabs", "Tabs", "cph_general"), controles_generales_tabs)
        AddHandler Tabs.Tab, AddressOf s_mostrarTab
        popupInterno = CType(f_ctl_cargar("popup", "popupInterno", "cph_general"), controles_general_popup)
    End Sub

    ''' <summary>Carga el control compartido controles/general/&lt;archivo&gt;.ascx con su ID en el marcador de la maestra.</summary>
    Private Function f_ctl_cargar(ByVal p_str_archivo As String, ByVal p_str_id As String, ByVal p_str_marcador As String) As Control
        ' Only shared controls from controles/general are loaded this way; the module tabs are
        ' loaded in s_crearViews.
        Dim l_ctl As Control = LoadControl("~/controles/general/" & p_str_archivo & ".ascx")
        l_ctl.ID = p_str_id
        s_agregar(p_str_marcador, l_ctl)
        Return l_ctl
    End Function

    Private Function f_imb_boton(ByVal p_str_accion As String) As controles.BotonImagen
        ' For "Nuevo", this gives ID imbNuevo, image ~/images/botones/nuevo.gif and the tooltip
        ' from res_controles key "nuevo". CausesValidation is False so the form's validators never
        ' block the toolbar.
        Dim l_imb As New controles.BotonImagen With {.ID = "imb" & p_str_accion, .ImageUrl = "~/images/botones/" & p_str_accion.ToLower & ".gif", .CausesValidation = False,
            .ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", p_str_accion.ToLower)}
        s_agregar("cph_botones", l_imb)
        Return l_imb
    End Function

    Private Sub s_agregar(ByVal p_str_marcador As String, ByVal p_ctl As Control)
        ' The placeholder is looked up inside form1 of the master. If the master lacks it,
        ' FindControl returns Nothing and adding the control throws.
        Master.FindControl("form1").FindControl(p_str_marcador).Controls.Add(p_ctl)
    End Sub

    ''' <summary>El título: el nombre de la pantalla en gui_funcionalidad, o el plural de la tabla en res_metadata.</summary>
    Private Function f_str_titulo() As String
        ' Single quotes in the table name are doubled before it is embedded in the filter text.
        Dim l_dtt As DataTable = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipoFuncionalidad=" & CInt(enu_tipoFuncionalidad.Ventana) & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "id", "", "")
        ' Convert.ToString maps a DBNull name to "", so an empty name falls through to the
        ' resource plural.
        If l_dtt.Rows.Count > 0 AndAlso Convert.ToString(l_dtt.Rows(0)("nombre")) <> "" Then Return CStr(l_dtt.Rows(0)("nombre"))
        Return Miscelanea.f_str_plural(web.f_str_textoDesdeArchivoRecurso("res_metadata", m_str_tabla))
    End Function

    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is expected to look like "comando|nombreControl", and s_accionBarra
        ' splits it on the bar.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbBuscar.Click
        ' A first click switches the form into search mode. A second click while already in search
        ' mode applies the form's filter to the grid.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            ' Clearing the selection here makes the information block empty while the user types
            ' criteria.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
        End If
        ' Runs on a postback, so it clears the selection but leaves the form state just chosen
        ' unchanged.
        s_estadoInicial()
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbNuevo.Click
        ' The initial state is applied first because it shows the form tab with no record; only
        ' then is the form cleared and switched to create mode. Also reached from s_parametrosURL
        ' with Nothing arguments for ?nuevo=1.
        s_estadoInicial()
        m_obj_formulario.s_limpiarControles()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.crear
        s_llenarInformacion()
    End Sub

    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' The form controls are not cleared, so the values on screen remain the basis of the copy.
        ' s_estadoInicial then drops the selected id.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_controles", "eliminar")
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The parameter format is "eliminar|<message>|<table>|<id>". Confirming returns to
        ' popup_aceptar as the command aceptarConfirmar with the argument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion") & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshing upp_barra makes the now visible popup reach the page during a partial
        ' postback.
        CType(Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGirar.Click
        ' The cookie value depends on the current layout. The redirect to the same URL runs
        ' PreInit again, which picks the master from the new value. Expiry a hundred years ahead
        ' keeps the preference across sessions.
        Dim l_cok_cookieGirar As New HttpCookie("samm_disposicionPantalla", If(web.f_bol_formularioHorizontal, "1", "0"))
        l_cok_cookieGirar.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_cok_cookieGirar)
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        ' The tab event carries the tab's nombreControl as its argument.
        s_mostrarTab(CStr(CType(e, CommandEventArgs).CommandArgument))
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        a_int_idRegistroSeleccionado = CInt(CType(e, CommandEventArgs).CommandArgument)
        ' Substring(4) strips the "svw_" prefix, so the active tab is rebound to the new record
        ' instead of jumping back to the form.
        s_mostrarTab(m_mvw.GetActiveView.ID.Substring(4))
        s_llenarInformacion()
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' For id 15 with a rdlReporte button this gives
        ' "archivos,t=arc&tab=<tabla>&id=15|rdlReporte,t=rdlReporte&id=15". Archivos is always
        ' first, which is why f_str_parametrosBarra excludes it.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & f_str_parametrosBarra()
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.a_str_ocultarBotonBarra = ""
        barraHerramientas.s_enlazar(True)

        ' A form without uid is checked as "", so the default-record rule never receives Nothing.
        imbEliminar.Enabled = m_bln_puedeEliminar AndAlso Not Aplicacion.f_bln_registroPorDefecto(If(m_obj_formulario.a_str_uid, ""))
        ' Replaces the print script set in s_inicializarBotones with one that carries the selected
        ' id.
        imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting and paging change which row sits at each index, so the selection is cleared
        ' rather than left pointing at the wrong row.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

    ''' <summary>Los botones según los permisos del perfil sobre la página (nombreControl = tabla).</summary>
    Public Overrides Sub s_inicializarBotones()
        Dim l_seg_capaseguridad As New Seguridad
        l_seg_capaseguridad.s_setPermisos(web.f_str_rolActual())
        ' Every permission is checked against the page whose nombreControl is the table name.
        Dim l_fun_permiso As Func(Of String, Boolean) = Function(p) l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, p)
        m_bln_puedeEliminar = l_fun_permiso("eliminar")
        imbImprimir.Enabled = l_fun_permiso("imprimir")
        imbExportar.Enabled = l_fun_permiso("exportar")
        imbBuscar.Enabled = l_fun_permiso("buscar")
        ' The form is told of the search permission separately, because it may search through its
        ' own controls.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        ' En una empresa que no es hoja sólo se crea en las tablas que no son por empresa.
        imbNuevo.Enabled = (web.f_bln_empresaActualEsHoja() OrElse Not Aplicacion.f_bol_tablaMultiempresa(m_str_tabla)) AndAlso l_fun_permiso("crear")
        ' Sharing follows the same multi-company rule as creating.
        imbCompartir.Enabled = (web.f_bln_empresaActualEsHoja() OrElse Not Aplicacion.f_bol_tablaMultiempresa(m_str_tabla)) AndAlso l_fun_permiso("compartir")
        imbDuplicar.Enabled = l_fun_permiso("duplicar")
        ' The form's create permission mirrors the button, including the multi-company
        ' restriction.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        m_obj_formulario.a_bln_puedeEditar = l_fun_permiso("editar")
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        ' The icon shows the layout the button will switch to.
        imbGirar.ImageUrl = If(web.f_bol_formularioHorizontal, "~/images/botones/girarV.gif", "~/images/botones/girarH.gif")
        ' The help page receives the page file name, for example frm=gen_diaFestivo.aspx.
        imbAyuda.OnClientClick = "window.open('" & ResolveUrl("~/ayuda/indice/ayuda.aspx") & "?frm=" & IO.Path.GetFileName(Request.Path) & "','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    Public Sub s_inicializarControles()
        ' The views are built first because the information block, the placeholder and
        ' s_estadoInicial all need m_obj_formulario and m_mvw.
        s_crearViews()
        s_llenarInformacion()
        s_agregar("cph_general", m_mvw)

        Tabs.s_enlazar()
        ' On every request the bar is bound without a record; selecting a record binds it again
        ' with its links.
        barraHerramientas.s_enlazar(False)

        ' On postbacks the state comes from ViewState; only the first request starts in search
        ' with nothing selected.
        If Not IsPostBack Then s_estadoInicial()
        ' El formulario llena sus controles en su propia primera carga, después de esta; si sigue en búsqueda sin registro
        ' elegido (ni ?id= ni ?nuevo=1), el estado inicial se pone otra vez tras ella: la búsqueda empieza vacía.
        If Not IsPostBack Then AddHandler m_obj_formulario.Load, Sub() If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar AndAlso a_int_idRegistroSeleccionado = 0 Then s_estadoInicial()
    End Sub

    ''' <summary>
    ''' El bloque de información: el nombre y el código del registro (columnas &lt;tabla sin prefijo&gt; y _codigo; en los
    ''' subtipos del catálogo, cuya vista los nombra como su raíz, catalogo y catalogo_codigo).
    ''' </summary>
    Public Sub s_llenarInformacion()
        Dim l_str_html As String = ""
        If a_int_idRegistroSeleccionado > 0 Then
            ' For gen_diaFestivo this gives the columns diaFestivo and diaFestivo_codigo. With no
            ' underscore, IndexOf returns -1, so the whole name is used. Catalog subclasses use
            ' catalogo.
            Dim l_str_nombre As String = If(a_tip_clase.IsSubclassOf(GetType(samm_datos.cat_catalogo)), "catalogo", m_str_tabla.Substring(m_str_tabla.IndexOf("_"c) + 1))
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select * from [view_" & m_str_tabla & "] where id = @p0", a_int_idRegistroSeleccionado)
            For Each l_str_columna As String In {l_str_nombre, l_str_nombre & "_codigo"}
                ' Columns missing from the view are skipped, so a table without a code shows only
                ' its name.
                If l_dtt.Rows.Count > 0 AndAlso l_dtt.Columns.Contains(l_str_columna) Then
                    ' The resource label loses any trailing colon before ": " is added; both label
                    ' and value are HTML-encoded.
                    l_str_html &= "<span class=""lbl_etiquetaInformacion"">" & HttpUtility.HtmlEncode(web.f_str_textoRecurso(l_str_columna, m_str_tabla, False).TrimEnd(":"c)) & ": </span><br/>" &
                        "<span class=""lbl_textoInformacion"">" & HttpUtility.HtmlEncode(Convert.ToString(l_dtt.Rows(0)(l_str_columna))) & "</span><br/>"
                End If
            Next
        End If
        ' The desktop and mobile blocks get the same text. With nothing selected they receive ""
        ' and id 0, which clears them.
        For Each l_obj_informacion As controles_general_informacion In {infPrincipal, InformacionMovil}
            l_obj_informacion.a_str_textoHtml = l_str_html
            l_obj_informacion.a_str_tabla = m_str_tabla
            l_obj_informacion.a_int_id = a_int_idRegistroSeleccionado
            l_obj_informacion.s_eligeTabla()
        Next
    End Sub

    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        ' The view is found by its "svw_" ID, so p_str_nombreControl must be one of the names
        ' s_crearViews used.
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))
        Tabs.a_str_tabActivo = p_str_nombreControl
        Dim l_obj_controlACargar As Object = m_mvw.GetActiveView.FindControl(p_str_nombreControl)
        ' Every tab control must expose a public s_enlazar(Integer). It is found by reflection
        ' because the tabs share no common type here.
        Dim l_obj_metodo As MethodInfo = l_obj_controlACargar.GetType.GetMethod("s_enlazar", {GetType(Integer)})
        Try
            l_obj_metodo.Invoke(l_obj_controlACargar, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As TargetInvocationException
            ' Invoke wraps the control's exception, so it is rethrown with the control's own
            ' message and inner exception.
            Throw New Exception("Error no controlado: " & ex.InnerException.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Una vista por pestaña de la página que el perfil tiene: la de nombreControl = tabla es el formulario
    ''' (formsH o formsV), las demás controles/&lt;módulo&gt;/&lt;nombreControl&gt;.ascx.
    ''' </summary>
    Public Sub s_crearViews()
        ' The module folder is the table prefix, for example "doc" for doc_documento.
        Dim l_str_modulo As String = m_str_tabla.Split("_"c)(0)
        Dim l_dtt_controlesTab As DataTable = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CInt(enu_tipoFuncionalidad.Ventana) & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "id", "", "")
        Dim l_dtt_permisosTab As DataTable = New DataTable
        ' Tab permissions are read only when the page has a window row in gui_funcionalidad.
        ' Otherwise the empty table leaves only the form.
        If l_dtt_controlesTab.Rows.Count > 0 Then l_dtt_permisosTab = New Seguridad().f_dtt_permisosTAB(web.f_str_rolActual(), CInt(l_dtt_controlesTab.Rows(0).Item("id")))
        ' Tabs appear in the order of the permission rows.
        Dim l_lst_controles As List(Of String) = l_dtt_permisosTab.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("nombreControl"))).ToList
        ' Sin filas de pestañas, la página muestra sólo su formulario.
        If Not l_lst_controles.Contains(m_str_tabla) Then l_lst_controles.Insert(0, m_str_tabla)
        m_mvw = New MultiView With {.ID = "mvw_secciones"}
        For Each l_str_nombreControl As String In l_lst_controles
            Dim l_vws_view As New View With {.ID = "svw_" & l_str_nombreControl}
            Dim l_ctl_controlAAgregar As Control
            If l_str_nombreControl <> m_str_tabla Then
                l_ctl_controlAAgregar = LoadControl("~/controles/" & l_str_modulo & "/" & l_str_nombreControl & ".ascx")
            Else
                ' The form file must inherit formularioASCX, or the CType below throws.
                l_ctl_controlAAgregar = LoadControl("~/controles/" & If(web.f_bol_formularioHorizontal(), "formsH", "formsV") & "/" & m_str_tabla & ".ascx")
                m_obj_formulario = CType(l_ctl_controlAAgregar, formularioASCX)
                ' When the form saves or searches, its ActualizaGrilla event rebinds the grid
                ' through s_enlazarGrilla.
                AddHandler m_obj_formulario.ActualizaGrilla, AddressOf s_enlazarGrilla
            End If
            ' The control ID is the nombreControl, which is what s_mostrarTab searches for inside
            ' the view.
            l_ctl_controlAAgregar.ID = l_str_nombreControl
            Dim l_pnl As New Panel With {.CssClass = "tbl_marcoFormulario"}
            l_pnl.Controls.Add(l_ctl_controlAAgregar)
            l_vws_view.Controls.Add(l_pnl)
            m_mvw.Views.Add(l_vws_view)
        Next
        ' The first view is active until s_mostrarTab selects one. It is the form only when the
        ' form is not listed later among the permission rows.
        m_mvw.ActiveViewIndex = 0
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_str_filtroActual As String = ""
        Dim l_cea As CommandEventArgs = TryCast(e, CommandEventArgs)
        ' The command name is compared case-insensitively. Any other event reuses the filter
        ' stored in the grid.
        If l_cea IsNot Nothing AndAlso l_cea.CommandName.ToLower() = "actualizagrilla" Then
            l_str_filtroActual = CStr(l_cea.CommandArgument)
        Else
            l_str_filtroActual = griPrincipal.a_str_filtro
        End If
        If l_str_filtroActual Is Nothing Then l_str_filtroActual = ""
        'el enlace de exportar lleva los filtros aplicados
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & l_str_filtroActual.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39") & "','_blank');return false;"
        ' The buttons panel is refreshed so the new export link reaches the client on a partial
        ' postback.
        CType(Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' For class gen_diaFestivo the reader is f_dttgen_diaFestivos, matched ignoring case.
        ' Otherwise the first public static method starting with f_dttgen_diaFestivo is used, and
        ' First throws if there is none.
        Dim l_mti_leer As MethodInfo = a_tip_clase.GetMethod("f_dtt" & a_tip_clase.Name & "s", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.IgnoreCase)
        If l_mti_leer Is Nothing Then l_mti_leer = a_tip_clase.GetMethods(BindingFlags.Public Or BindingFlags.Static).First(Function(m) m.Name.StartsWith("f_dtt" & a_tip_clase.Name, StringComparison.OrdinalIgnoreCase))
        ' The first call passes order "1" and the columns "count(*) as cuenta" only to get the
        ' total for the grid's paging.
        Dim l_dtt_tablaTabla As DataTable = CType(l_mti_leer.Invoke(Nothing, {l_str_filtroActual, "1", "count(*) as cuenta", web.f_str_empresaActual(m_str_tabla)}), DataTable)
        griPrincipal.s_establecerCantidadTotalRegistros(CInt(l_dtt_tablaTabla.Rows(0).Item("cuenta")))
        ' The second call returns rows newest first. Its column list is the top clause followed by
        ' the user's grid columns, and the company filter applies only to multi-company tables.
        l_dtt_tablaTabla = CType(l_mti_leer.Invoke(Nothing, {l_str_filtroActual, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtroActual, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla(m_str_tabla, False, True, False), If(Aplicacion.f_bol_tablaMultiempresa(m_str_tabla), web.f_str_empresaActual, "")}), DataTable)
        ' Stored so later rebinds, such as after deletion, reuse the same filter.
        griPrincipal.a_str_filtro = l_str_filtroActual
        griPrincipal.s_enlazar(l_dtt_tablaTabla, False)

        If l_cea IsNot Nothing AndAlso l_cea.CommandName.ToLower() = "guardarregistro" Then
            ' If the saved id is not among the returned rows, FirstOrDefault gives Nothing and
            ' IndexOf returns -1, so no row is highlighted.
            Dim l_int_fila As Integer = l_dtt_tablaTabla.Rows.IndexOf(l_dtt_tablaTabla.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) CInt(r("id")) = m_obj_formulario.a_int_idRegistroSeleccionado))
            griPrincipal.a_int_indiceSeleccionado = l_int_fila
            griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
            s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
        ElseIf l_dtt_tablaTabla.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.crear Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtt_tablaTabla.Rows(0).Item("id")))
        Else
            ' Without a selection change, only the information block is refreshed.
            s_llenarInformacion()
        End If
    End Sub

    Public Sub s_estadoInicial()
        ' The page, grid and form ids are reset together so none of them keeps a stale record.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not Page.IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
        ' Shows the form tab, which s_mostrarTab binds with id 0.
        s_mostrarTab(m_str_tabla)
        'inhabilitar las pestañas y el botón eliminar de la barra
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        ' The whole bar is disabled and the hojaVida button is hidden until a record is selected.
        barraHerramientas.a_str_ocultarBotonBarra = "hojaVida"
        barraHerramientas.s_enlazar(False)
        s_removerSeleccionGrilla(griPrincipal)
    End Sub

    ''' <summary>Un botón de la barra sin dirección abre en el popup la ventana de su módulo (AccionBarra "comando|nombreControl").</summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The module is the first three characters of the table name.
        Dim l_str_localActual As String = m_str_tabla.Substring(0, 3)
        Dim l_str_control As String = p_str_comando.Split("|"c)(1)
        'una ventana de otro módulo ("../alq/pop_equipo") toma su título del recurso de ese módulo
        Dim l_str_recurso As String = If(l_str_control.StartsWith("../"), l_str_control.Substring(3, 3), l_str_localActual)
        ' For "../alq/pop_equipo" the title comes from res_etiquetas_alq, key "pop_equipo". A
        ' local "pop_turnos" uses res_etiquetas_<module>.
        popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_" & l_str_recurso, l_str_control.Substring(l_str_control.LastIndexOf("/"c) + 1))
        ' From a doc page, "../alq/pop_equipo" gives the path "doc/../alq/pop_equipo.ascx",
        ' relative to the module folder.
        popup.a_str_control = l_str_localActual & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
        ' frm_gen_diaFestivo overrides this to send the holiday's stored text instead of its id.
        popup.a_str_parametro = f_str_parametroBarra()
        popup.a_bol_visible = True
    End Sub

    ''' <summary>El parámetro del popup de un botón de la barra: el registro elegido.</summary>
    Protected Overridable Function f_str_parametroBarra() As String
        ' Returns "0" when nothing is selected.
        Return CStr(a_int_idRegistroSeleccionado)
    End Function

    ''' <summary>Confirmada la eliminación, desactiva el registro por su clase de la capa de datos.</summary>
    Protected Overridable Sub popup_aceptar(ByVal sender As Object, ByVal e As CommandEventArgs) Handles popupInterno.aceptar
        ' frm_gen_diaFestivo rewrites its "quitar" command into aceptarConfirmar with "eliminar"
        ' before calling this method.
        If e Is Nothing Then Return
        If e.CommandName = "aceptarConfirmar" AndAlso CStr(e.CommandArgument) = "eliminar" Then
            ' The data class must have a constructor that takes the user id. Deletion is a
            ' deactivation through f_strActivar with active set to False.
            Dim l_obj_registro As samm_datos.tabla = CType(Activator.CreateInstance(a_tip_clase, web.f_int_usuarioActual), samm_datos.tabla)
            l_obj_registro.a_int_id = a_int_idRegistroSeleccionado
            l_obj_registro.a_bol_active = False
            Dim l_str_error As String = l_obj_registro.f_strActivar(Nothing)
            If l_str_error <> "" Then
                ' La regla que lo impide se muestra en el mismo popup, como aviso.
                popupInterno.a_str_parametro = "aviso|" & l_str_error
                popupInterno.a_bol_visible = True
                Return
            End If

            ' Back to search: the grid is rebound with its stored filter, then the selection is
            ' cleared.
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
            s_enlazarGrilla(Nothing, Nothing)
            s_estadoInicial()
        ElseIf popupInterno.a_bol_abreDesdeTab AndAlso e.CommandName <> "aceptar" AndAlso e.CommandName <> "aceptarConfirmar" Then
            ' Guardó o eliminó el popup de una pestaña: se cierra y la pestaña vuelve a leer el registro.
            popupInterno.a_bol_visible = False
            ' Rebinding the active tab makes it read the record again after its popup changed it.
            s_mostrarTab(Tabs.a_str_tabActivo)
        End If
        ' Every path except the error notice refreshes the detail panel.
        CType(Master.FindControl("upp_detalle"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Cada botón de la barra de la página abre formNuevo con t=&lt;comando&gt; y el registro elegido (p. ej. t=rdlReporte&amp;id=);
    ''' los de generar un documento hijo (gen…) sólo donde el flujo del documento elegido lo da (doc_flujoDocumento con ese
    ''' código desde su subtipo y estado), con nuevo=1&amp;src=&lt;documento&gt;.
    ''' </summary>
    Private Function f_str_parametrosBarra() As String
        ' Parameters: p0 is the table, p1 the selected id, p2 the Comando type of the parent row,
        ' and p3 the Boton type of the buttons. A gen command survives only if a doc_documento row
        ' with that id has a flow from its subtype, with origin state 0 or its current state. For
        ' id 15 with rdlReporte and genOT this gives
        ' "|rdlReporte,t=rdlReporte&id=15|genOT,nuevo=1&src=15".
        Return String.Concat(Idae.f_dtt_consultar("select b.nombreComando from gui_funcionalidad b join gui_funcionalidad c on c.id = b.id_padre and c.id_tipoFuncionalidad = @p2 and c.nombreControl = @p0 where b.id_tipoFuncionalidad = @p3 and b.active = 1 and b.nombreComando <> 'archivos' " &
            "and (b.nombreComando not like 'gen%' or exists (select 1 from doc_flujoDocumento f join doc_documento d on d.id = @p1 where f.flujoDocumento_codigo = b.nombreComando and f.active = 1 " &
            "and f.id_subtipoDocumento_origen = d.id_subtipoDocumento and f.id_estadotipoDocumento_origen in (0, d.id_estadoTipoDocumento)))", m_str_tabla, a_int_idRegistroSeleccionado, CInt(enu_tipoFuncionalidad.Comando), CInt(enu_tipoFuncionalidad.Boton)).Rows.Cast(Of DataRow).
            Select(Function(r) "|" & CStr(r(0)) & If(CStr(r(0)).StartsWith("gen"), ",nuevo=1&src=", ",t=" & CStr(r(0)) & "&id=") & a_int_idRegistroSeleccionado))
    End Function

    Private Sub s_parametrosURL()
        ' Runs the new-record handler directly with Nothing arguments, which that handler does not
        ' read.
        If Request.QueryString("nuevo") = "1" Then imbNuevo_Click(Nothing, Nothing)

        If Request.QueryString("id") <> "" Then
            ' CInt throws on a non-numeric id.
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Request.QueryString("id"))
            ' The grid filter is narrowed to that id, and row 0 is marked selected before the grid
            ' is bound.
            griPrincipal.a_str_filtro = "id=" & CInt(Request.QueryString("id"))
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If Request.QueryString("qry") <> "" Then
            ' Query filters are combined with and, for example id=5 with qry activo=1 gives "id=5
            ' and activo=1".
            If griPrincipal.a_str_filtro <> "" Then griPrincipal.a_str_filtro &= " and "
            griPrincipal.a_str_filtro &= Request.QueryString("qry")
        End If
    End Sub
End Class

End Namespace
