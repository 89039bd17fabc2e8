Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Reflection
Imports samm_logica
Imports capadatos
Imports Resources

Partial Class frm_ter_tercero
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' The MultiView built by s_crearViews, with one View per tab the current role may see. It
    ''' stays Nothing when no Ventana functionality matches m_str_tabla, and every later call on it
    ''' depends on s_crearViews having found that row.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form user control, captured in s_crearViews from the tab whose control name equals
    ''' m_str_tabla. Grid binding, state changes, searching and deletion all read its mode and its
    ''' selected id.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The page file name without its extension; for example, "/forms/ter/tercero.aspx" gives
    ''' "tercero". It is the key for permission checks, tab lookup, popups, print, column and export
    ''' links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' The delete permission, cached by s_inicializarBotones on every request.
    ''' s_seleccionarItemGrilla reads it when it decides whether the delete button can be enabled
    ''' for the chosen record.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Me.Context.Profile
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' The selected record id, kept in ViewState so it survives postbacks. A value of 0 means no
    ''' record is selected, as in search or create mode. Before any set, the missing entry converts
    ''' to 0.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
    ''' <summary>
    ''' The table name has to be worked out first, because s_inicializarControles uses it to find
    ''' the tabs and load their controls. Building the dynamic controls during Init on every request
    ''' lets their view state and events be restored on postback.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' This takes the last path segment and cuts it at ".aspx", so "/a/b/tercero.aspx" becomes
        ' "tercero".
        m_str_tabla = Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' popup is pointed at popupInterno, so toolbar actions and the delete confirmation share
        ' the same popup control.
        Me.popup = Me.popupInterno
    End Sub
    ''' <summary>
    ''' Buttons are set up again on every request because permissions are not stored between
    ''' requests. URL parameters and the first grid binding run only on the first load; postbacks
    ''' rely on the grid's own state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()
        If Not (IsPostBack) Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' After the grid is bound, an id in the query string selects that record, which
            ' enables the tabs and the toolbar links for it.
            If Me.Request.QueryString("id") <> "" Then s_seleccionarItemGrilla(Me, New CommandEventArgs("", Me.Request.QueryString("id")))
        End If
    End Sub
    ''' <summary>
    ''' Toolbar commands arrive as a pipe-delimited CommandArgument, and s_accionBarra uses only its
    ''' second part.
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    ''' <summary>
    ''' Search works in two clicks. The first click puts the form in search mode and clears the
    ''' selection. A click while already in search mode runs the filter built by the form. Either
    ''' way, the grid selection and the tabs are reset afterwards.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            ' The "ActualizaGrilla" command name is what tells s_enlazarGrilla to use the argument
            ' as the new filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
        End If
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' The reset runs first so the previous selection is cleared. Create mode is set afterwards; on
    ''' a postback, s_estadoInicial would not overwrite it anyway.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.crear
        s_llenarInformacion()
    End Sub
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        'Se hace el llamado al PopUp enviando Identificador(eliminar), Texto o Pregunta a realizar y como parametro adicional el ID a eliminar
        Me.popupInterno.a_str_titulo = res_controles.eliminar
        ' The control is cleared so that the popup shows the confirmation message instead of
        ' loading a user control.
        Me.popupInterno.a_str_control = ""
        Me.popupInterno.a_str_control = ""
        Me.popupInterno.a_bol_mostrarSAMM = True
        ' The parameter is pipe-delimited: action, confirmation text, table and id, for example
        ' "eliminar|<texto>|tercero|42". popup_aceptar acts only when the accepted command
        ' argument is "eliminar".
        Me.popupInterno.a_str_parametro = "eliminar|" & res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        Me.popupInterno.a_bol_visible = True
        ' The toolbar update panel is refreshed so the popup appears during a partial postback.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub
    ''' <summary>
    ''' This toggles the layout. It writes "1" when the form is currently horizontal and "0"
    ''' otherwise. Page_PreInit and s_crearViews treat an empty value or "1" as vertical and any
    ''' other value as horizontal, so each click flips the orientation.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim l_cok_cookieGirar As HttpCookie

        If web.f_bol_formularioHorizontal Then
            l_cok_cookieGirar = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_cok_cookieGirar = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' A 100-year expiry keeps the chosen layout across sessions.
        l_cok_cookieGirar.Expires = DateTime.Now.AddYears(100)

        Response.Cookies.Add(l_cok_cookieGirar)
        ' A redirect is needed because the master page can only be chosen in PreInit, so the new
        ' cookie must reach a fresh request.
        Response.Redirect(Me.Request.RawUrl)
    End Sub
    ''' <summary>
    ''' An empty preference or "1" selects the vertical master, and any other value selects the
    ''' horizontal one. s_crearViews applies the same rule to choose between formsH and formsV, so
    ''' the two checks must stay in step.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    ''' <summary>
    ''' This event-handler overload serves the tab links, which pass the tab's control name as their
    ''' command argument.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub
    ''' <summary>
    ''' Records the chosen id, rebinds the currently open tab with it, refreshes both information
    ''' panels, then enables the tabs, the toolbar links and the record-specific buttons.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' View IDs are "svw_" plus the control name, so dropping the first four characters gives
        ' the active tab's control; "svw_tercero" becomes "tercero". The tab the user had open
        ' stays open.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()

        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        ' Entries are separated by "|", and each has the form "name,querystring". The selected id
        ' is placed in every link so the linked pages open for this record.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado & "|hojaVida,t=t&id=" & a_int_idRegistroSeleccionado & "|cotizacion,t=t&id_tercero=" & a_int_idRegistroSeleccionado & "|seguimientoTer,t=sgt&id_tercero=" & a_int_idRegistroSeleccionado & "|comentarios,t=t&id_tercero=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.a_str_ocultarBotonBarra = ""
        barraHerramientas.s_enlazar(True)


        ' Delete is enabled only with permission and when Aplicacion.f_bln_registroPorDefecto
        ' rejects the form's uid. A Nothing uid is passed as an empty string.
        If m_bln_puedeEliminar Then
            Me.imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            Me.imbEliminar.Enabled = False
        End If
        ' This replaces the generic print link set in s_inicializarBotones with one that carries
        ' the record id.
        Me.imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
    End Sub
    ''' <summary>
    ''' Sorting resets the selection, the tabs and the toolbar to the initial state.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Paging also returns the page to the initial state with nothing selected.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Enables each button from the current role's permissions on m_str_tabla and copies the
    ''' search, create and edit rights into the form control so it can apply the same rules.
    ''' m_obj_formulario must already exist, which requires s_crearViews to have loaded the main
    ''' tab.
    ''' </summary>
    Public Sub s_inicializarBotones()
        'Instanciación de la capa seguridad para la posterior verificación de la
        'disponibilidad de botones
        Dim l_seg_capaseguridad As New Seguridad
        l_seg_capaseguridad.s_setPermisos(web.f_str_rolActual())
        m_bln_puedeEliminar = l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, "eliminar")
        Me.imbImprimir.Enabled = l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, "imprimir")
        Me.imbExportar.Enabled = l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, "exportar")
        Me.imbBuscar.Enabled = l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, "buscar")
        m_obj_formulario.a_bln_puedeBuscar = Me.imbBuscar.Enabled
        Me.imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        ' In a leaf company, new and share follow the permissions. Otherwise, a multi-company
        ' table disables creation, and a single-company table still follows the permissions.
        If web.f_bln_empresaActualEsHoja() Then
            Me.imbNuevo.Enabled = l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, "crear")
            Me.imbCompartir.Enabled = l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
        Else
            If Aplicacion.f_bol_tablaMultiempresa("ter_tercero") Then
                Me.imbNuevo.Enabled = False
            Else
                Me.imbNuevo.Enabled = l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, "crear")
                Me.imbCompartir.Enabled = l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
            End If
        End If
        Me.imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        Me.imbDuplicar.Enabled = l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")
        ' The form's create right follows the final state of the New button, so the multi-company
        ' restriction also reaches the form.
        m_obj_formulario.a_bln_puedeCrear = Me.imbNuevo.Enabled
        Me.imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = l_seg_capaseguridad.f_bln_tienePermiso(m_str_tabla, "editar")

        ' The icon shows the orientation a click would switch to: the vertical icon is shown when
        ' the form is horizontal.
        If web.f_bol_formularioHorizontal = True Then
            Me.imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            Me.imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help link passes the full page file name, including ".aspx".
        Me.imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?frm=" & Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1) & " ','_blank','');return false;"
        Me.imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub
    ''' <summary>
    ''' Builds the tab views, fills the information panels and places the MultiView inside
    ''' cph_general, then binds the tabs and the toolbar. The initial state is applied only on first
    ''' load; on postbacks it comes back from ViewState.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        ' Adding the MultiView during Init puts it in the tree early enough for view state and
        ' postback events.
        Me.Master.FindControl("form1").FindControl("cph_general").Controls.Add(m_mvw)

        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        If Not IsPostBack Then s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Renders both information panels as plain HTML from tables built for the selected record.
    ''' When no record is selected, the mobile panel gets empty HTML, but its table and id are still
    ''' set before s_eligeTabla runs.
    ''' </summary>
    Public Sub s_llenarInformacion()
        Me.infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        Me.infPrincipal.a_str_tabla = m_str_tabla
        Me.infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        Me.infPrincipal.s_eligeTabla()

        If a_int_idRegistroSeleccionado > 0 Then
            Me.InformacionMovil.a_str_textoHtml = web.f_str_controlToHtmlPlano(Me.f_tbl_InformacionMovil, False)
            Me.InformacionMovil.a_str_tabla = m_str_tabla
            Me.InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            Me.InformacionMovil.s_eligeTabla()
        Else
            Me.InformacionMovil.a_str_textoHtml = ""
            Me.InformacionMovil.a_str_tabla = m_str_tabla
            Me.InformacionMovil.a_int_id = a_int_idRegistroSeleccionado
            Me.InformacionMovil.s_eligeTabla()
        End If

    End Sub
    ''' <summary>
    ''' Builds a single-cell table of title and value labels separated by "&lt;br/&gt;": name and
    ''' code, plus branch and equipment counts for an existing record.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim l_tbl_contenerdor As New Table
        Dim l_tbr_fila As New TableRow
        Dim l_lbl_titulo, l_lbl_valor As Label
        Dim l_tbc_celda As TableCell
        l_tbc_celda = New TableCell

        ' With id 0, the loaded object is expected to have no id, so the counts are skipped. The
        ' check uses the loaded object's id rather than the requested one.
        With New samm_datos.ter_tercero(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            l_lbl_valor = New Label
            l_lbl_titulo = New Label

            l_lbl_valor.CssClass = "lbl_textoInformacion"
            l_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            l_lbl_titulo.Text = res_metadata.ter_tercero_tercero & ": "
            l_lbl_valor.Text = .a_str_tercero

            l_tbc_celda.Controls.Add(l_lbl_titulo)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            l_tbc_celda.Controls.Add(l_lbl_valor)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            l_lbl_valor = New Label
            l_lbl_titulo = New Label

            l_lbl_valor.CssClass = "lbl_textoInformacion"
            l_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            l_lbl_titulo.Text = res_metadata.ter_tercero_tercero_codigo & ": "
            l_lbl_valor.Text = .a_str_tercero_codigo

            l_tbc_celda.Controls.Add(l_lbl_titulo)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            l_tbc_celda.Controls.Add(l_lbl_valor)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))


            If .a_int_id > 0 Then
                l_lbl_valor = New Label
                l_lbl_titulo = New Label
                l_lbl_valor.CssClass = "lbl_textoInformacion"
                l_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                l_lbl_titulo.Text = samm_logica.Miscelanea.f_str_plural(res_metadata.ter_sucursal_sucursal) & ": "
                ' Counts branches: filter "id_tercero=<id>", order "1", select "count (id) as
                ' cantidad" in the current company for ter_sucursal. The single result row is read
                ' as text.
                l_lbl_valor.Text = CType(samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero=" & .a_int_id, "1", "count (id) as cantidad", web.f_str_empresaActual("ter_sucursal")).Rows(0).Item("cantidad"), String)

                l_tbc_celda.Controls.Add(l_lbl_titulo)
                l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                l_tbc_celda.Controls.Add(l_lbl_valor)
                l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

                l_lbl_valor = New Label

                l_lbl_titulo = New Label
                l_lbl_valor.CssClass = "lbl_textoInformacion"
                l_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                l_lbl_titulo.Text = samm_logica.Miscelanea.f_str_plural(res_metadata.equ_equipo_equipo) & ": "
                ' Equipment is counted the same way, using the company scope for equ_equipo. No
                ' trailing break follows, because this is the last entry.
                l_lbl_valor.Text = CType(samm_datos.equ_equipo.f_dttequ_equipos("id_tercero=" & .a_int_id, "1", "count (id) as cantidad", web.f_str_empresaActual("equ_equipo")).Rows(0).Item("cantidad"), String)

                l_tbc_celda.Controls.Add(l_lbl_titulo)
                l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                l_tbc_celda.Controls.Add(l_lbl_valor)

            End If
        End With

        l_tbr_fila.Controls.Add(l_tbc_celda)

        l_tbl_contenerdor.Controls.Add(l_tbr_fila)


        Return l_tbl_contenerdor
    End Function
    ''' <summary>
    ''' Shows the same data laid out across cells. The first row has name, code and, for an existing
    ''' record, branches; the equipment count goes in a second row. A new record gets one row with
    ''' two cells.
    ''' </summary>
    Public Function f_tbl_InformacionMovil() As Table
        Dim l_tbl_contenerdor As New Table
        Dim l_tbr_fila As New TableRow
        Dim l_lbl_titulo, l_lbl_valor As Label
        Dim l_tbc_celda As TableCell
        l_tbc_celda = New TableCell

        With New samm_datos.ter_tercero(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            l_lbl_valor = New Label
            l_lbl_titulo = New Label

            l_lbl_valor.CssClass = "lbl_textoInformacion"
            l_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            l_lbl_titulo.Text = res_metadata.ter_tercero_tercero & ": "
            l_lbl_valor.Text = .a_str_tercero

            l_tbc_celda.Controls.Add(l_lbl_titulo)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            l_tbc_celda.Controls.Add(l_lbl_valor)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            l_tbr_fila.Controls.Add(l_tbc_celda)


            l_tbc_celda = New TableCell
            l_lbl_valor = New Label
            l_lbl_titulo = New Label

            l_lbl_valor.CssClass = "lbl_textoInformacion"
            l_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
            l_lbl_titulo.Text = res_metadata.ter_tercero_tercero_codigo & ": "
            l_lbl_valor.Text = .a_str_tercero_codigo

            l_tbc_celda.Controls.Add(l_lbl_titulo)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            l_tbc_celda.Controls.Add(l_lbl_valor)
            l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            l_tbr_fila.Controls.Add(l_tbc_celda)

            If .a_int_id > 0 Then
                l_tbc_celda = New TableCell

                l_lbl_valor = New Label
                l_lbl_titulo = New Label
                l_lbl_valor.CssClass = "lbl_textoInformacion"
                l_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                l_lbl_titulo.Text = samm_logica.Miscelanea.f_str_plural(res_metadata.ter_sucursal_sucursal) & ": "
                l_lbl_valor.Text = CType(samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero=" & .a_int_id, "1", "count (id) as cantidad", web.f_str_empresaActual("ter_sucursal")).Rows(0).Item("cantidad"), String)

                l_tbc_celda.Controls.Add(l_lbl_titulo)
                l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                l_tbc_celda.Controls.Add(l_lbl_valor)
                l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))

                l_tbr_fila.Controls.Add(l_tbc_celda)

                ' The first row is added here only in the existing-record branch, and the Else
                ' adds it otherwise, so it is added exactly once either way.
                l_tbl_contenerdor.Controls.Add(l_tbr_fila)

                Dim l_tbr_fila2 As New TableRow

                l_tbc_celda = New TableCell

                l_lbl_valor = New Label

                l_lbl_titulo = New Label
                l_lbl_valor.CssClass = "lbl_textoInformacion"
                l_lbl_titulo.CssClass = "lbl_etiquetaInformacion"
                l_lbl_titulo.Text = samm_logica.Miscelanea.f_str_plural(res_metadata.equ_equipo_equipo) & ": "
                l_lbl_valor.Text = CType(samm_datos.equ_equipo.f_dttequ_equipos("id_tercero=" & .a_int_id, "1", "count (id) as cantidad", web.f_str_empresaActual("equ_equipo")).Rows(0).Item("cantidad"), String)

                l_tbc_celda.Controls.Add(l_lbl_titulo)
                l_tbc_celda.Controls.Add(New LiteralControl("<br/>"))
                l_tbc_celda.Controls.Add(l_lbl_valor)

                l_tbr_fila2.Controls.Add(l_tbc_celda)

                l_tbl_contenerdor.Controls.Add(l_tbr_fila2)
            Else
                l_tbl_contenerdor.Controls.Add(l_tbr_fila)
            End If
        End With

        Return l_tbl_contenerdor
    End Function
    ''' <summary>
    ''' Activates view "svw_"+name, finds the control with that ID inside it and calls its public
    ''' s_enlazar through reflection, passing the selected id. Every tab control must expose an
    ''' s_enlazar that accepts one argument.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        Dim l_obj_metodo As MethodInfo
        Dim l_obj_controlACargar As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        l_obj_metodo = l_obj_controlACargar.GetType.GetMethod("s_enlazar")

        Try
            l_obj_metodo.Invoke(l_obj_controlACargar, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            ' Reflection wraps the method's exception in a TargetInvocationException, so the inner
            ' exception is rethrown with its message.
            Throw New Exception("Error no controlado: " & ex.InnerException.Message, ex.InnerException)
        End Try
    End Sub
    Public Sub s_crearViews()

        Dim l_dtt_controlesTab, l_dtt_permisosTab As DataTable
        ' Looks up the Ventana functionality named after the page; single quotes are doubled so
        ' the name stays a valid SQL literal.
        l_dtt_controlesTab = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & CType(tipo_funcionalidades.Ventana, Integer).ToString & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim l_int_contViews As Integer = 0
        If l_dtt_controlesTab.Rows.Count > 0 Then
            Dim l_int_idFuncionalidad As Integer = CType(l_dtt_controlesTab.Rows(0).Item("id"), Integer)
            ' The tab permissions for the role and that functionality decide which views are
            ' created and in what order.
            l_dtt_permisosTab = New Seguridad().f_dtt_permisosTAB(web.f_str_rolActual(), l_int_idFuncionalidad)
            m_mvw = New MultiView

            Dim l_vws_view As View
            Dim l_img_imagen As Image

            For Each l_dtr_fila As DataRow In l_dtt_permisosTab.Rows
                l_vws_view = New View
                l_vws_view.ID = "svw_" & l_dtr_fila.Item("nombreControl")

                Dim l_tbl_principal As New Table
                l_tbl_principal.CellPadding = 0
                l_tbl_principal.CellSpacing = 0
                l_tbl_principal.Width = New Unit(100, UnitType.Percentage)

                'agrego el control
                Dim l_tbr_fila As New TableRow
                Dim l_tbc_celda As New TableCell
                l_tbc_celda.ColumnSpan = 3
                l_tbc_celda.CssClass = "tbl_marcoFormulario"
                Dim l_str_nombreControl As String
                Dim l_ctl_controlAAgregar As Control
                ' The tab named after the table is the main form; every other tab name is loaded
                ' from controles/ter. For example, "ter_sucursal" would load
                ' "../../controles/ter/ter_sucursal.ascx".
                If l_dtr_fila.Item("nombreControl") <> m_str_tabla Then
                    l_str_nombreControl = CStr(l_dtr_fila.Item("nombreControl"))
                    l_ctl_controlAAgregar = Me.LoadControl("../../controles/ter/" & l_str_nombreControl & ".ascx")
                Else
                    l_str_nombreControl = m_str_tabla
                    If Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not web.f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                        l_ctl_controlAAgregar = Me.LoadControl("../../controles/formsH/" & l_str_nombreControl & ".ascx")
                    Else
                        l_ctl_controlAAgregar = Me.LoadControl("../../controles/formsV/" & l_str_nombreControl & ".ascx")
                    End If

                    ' The implicit cast requires the main control to derive from formularioASCX.
                    ' Its ActualizaGrilla event is routed to s_enlazarGrilla so the form's saves
                    ' and searches reach the grid.
                    m_obj_formulario = l_ctl_controlAAgregar
                    AddHandler CType(l_ctl_controlAAgregar, formularioASCX).ActualizaGrilla, AddressOf Me.s_enlazarGrilla
                End If

                ' Giving the control its name as its ID is what lets s_mostrarTab and the
                ' active-view lookup find it.
                l_ctl_controlAAgregar.ID = l_str_nombreControl
                l_tbc_celda.Controls.Add(l_ctl_controlAAgregar)

                l_tbr_fila.Controls.Add(l_tbc_celda)
                l_tbl_principal.Controls.Add(l_tbr_fila)

                'pie del formulario
                l_tbr_fila = New TableRow
                l_tbc_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tbc_celda.Controls.Add(l_img_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Left
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_tbc_celda.CssClass = "td_pieFormulario"
                l_tbr_fila.Controls.Add(l_tbc_celda)

                l_tbc_celda = New TableCell
                l_img_imagen = New Image
                l_img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tbc_celda.Controls.Add(l_img_imagen)
                l_tbc_celda.HorizontalAlign = HorizontalAlign.Right
                l_tbc_celda.Width = New Unit(8, UnitType.Pixel)
                l_tbr_fila.Controls.Add(l_tbc_celda)


                l_tbl_principal.Controls.Add(l_tbr_fila)
                l_vws_view.Controls.Add(l_tbl_principal)

                m_mvw.Views.Add(l_vws_view)
                l_int_contViews += 1
            Next
            ' The first allowed tab is active by default; s_estadoInicial later switches to the
            ' main form tab.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub
    ''' <summary>
    ''' Chooses the filter. "ActualizaGrilla" uses the command argument. "GuardarRegistro" keeps the
    ''' grid filter and selects the saved record. Any other case keeps the grid filter. Then it
    ''' updates the export link, counts the matches, loads the rows and binds the grid.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_str_filtroActual As String = ""

        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower() = "actualizagrilla" Then
                l_str_filtroActual = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower() = "guardarregistro" Then
                l_str_filtroActual = griPrincipal.a_str_filtro
                ' When sorting by modification date, or with no sort column stored, the saved
                ' record is expected first, so row 0 is marked.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then griPrincipal.a_int_indiceSeleccionado = 0
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            l_str_filtroActual = griPrincipal.a_str_filtro
        End If
        If l_str_filtroActual Is Nothing Then l_str_filtroActual = ""
        'cambiamos el link de exportar con los filtros aplicados
        Me.imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & l_str_filtroActual.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39") & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()


        Dim l_dtt_tablaTabla As DataTable
        'se obtiene el número total de registros que satisfacen la consulta para la grilla
        l_dtt_tablaTabla = samm_datos.ter_tercero.f_dttter_terceros(l_str_filtroActual, "1", "count(*) as cuenta", web.f_str_empresaActual("ter_tercero"))
        griPrincipal.s_establecerCantidadTotalRegistros(CType(l_dtt_tablaTabla.Rows(0).Item("cuenta"), Integer))
        'Se obtienen los registros de la grilla
        l_dtt_tablaTabla = samm_datos.ter_tercero.f_dttter_terceros(l_str_filtroActual, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtroActual, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("ter_tercero", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("ter_tercero"), web.f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = l_str_filtroActual
        griPrincipal.s_enlazar(l_dtt_tablaTabla, False)

        ' A single match is selected automatically unless the form is creating. With And, both
        ' conditions are always evaluated.
        If l_dtt_tablaTabla.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.crear Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", l_dtt_tablaTabla.Rows(0).Item("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub
    ''' <summary>
    ''' Returns to the no-selection state. It clears the ids in the page, grid and form, shows the
    ''' main tab, disables the tabs and delete, disables the toolbar and hides hojaVida. Search mode
    ''' is forced only on first load, so postback callers can set their own mode.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        'Deseleccionar la fila seleccionada en la grilla
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not Page.IsPostBack Then m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
        ' This runs after the form id is set to 0, so the main tab binds with no record.
        s_mostrarTab(m_str_tabla)
        'inhabilitar las tabs y el botón eliminar de la barra
        Tabs.s_inhabilitarLinks()
        Me.imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.a_str_ocultarBotonBarra = "hojaVida"
        barraHerramientas.s_enlazar(False)


        s_removerSeleccionGrilla(griPrincipal)
    End Sub
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The second-to-last URL segment gives the folder; "/forms/ter/tercero.aspx" yields
        ' "ter/", cut to "ter".
        Dim l_str_localActual As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' The title comes from resource set "Resources.res_etiquetas_<folder>" in
        ' App_GlobalResources, keyed by the command's second part.
        Dim l_rsm_etiquetas As New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_localActual, System.Reflection.Assembly.Load("App_GlobalResources"))
        popup.a_str_titulo = l_rsm_etiquetas.GetString(p_str_comando.Split("|")(1))
        ' For example, the command "x|archivos" in folder "ter" loads control "ter/archivos.ascx".
        popup.a_str_control = l_str_localActual & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_str_parametro = a_int_idRegistroSeleccionado
        popup.a_bol_visible = True
    End Sub
    ''' <summary>
    ''' Handles the accepted popup. Only "aceptarConfirmar" with "eliminar" deactivates the record
    ''' by setting active to False. It then returns to search mode, rebinds the grid and resets the
    ''' page. The detail panel is refreshed for any non-null event.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    Dim l_str_error As String = ""
                    Dim l_dtt_tabla As DataTable
                    'Capacidad para eliminar sucursales a la vez
                    l_dtt_tabla = samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero = " & a_int_idRegistroSeleccionado, "", "id, active,sucursal, id_tercero", web.f_str_empresaActual())
                    ' Only a third party with exactly one branch has that branch deactivated
                    ' first; zero or several branches skip this step.
                    If l_dtt_tabla.Rows.Count = 1 And Not m_obj_formulario.a_int_idRegistroSeleccionado = 0 Then
                        With New samm_datos.ter_sucursal(CInt(l_dtt_tabla.Rows(0).Item("id")), web.f_int_usuarioActual)
                            .a_bol_active = False
                            l_str_error = .f_strActivar(Nothing)
                        End With
                    End If
                    ' The third party is deactivated only if no error came back from the branch
                    ' step.
                    If l_str_error = "" Then
                        With New samm_datos.ter_tercero(web.f_int_usuarioActual)
                            .a_int_id = a_int_idRegistroSeleccionado
                            .a_bol_active = False
                            l_str_error = .f_strActivar(Nothing)
                        End With
                    End If
                    ' Any error text is raised as an exception before the grid and state are
                    ' reset.
                    If l_str_error <> "" Then Throw New Exception(l_str_error)

                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.buscar
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If

            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub
    ''' <summary>
    ''' Reads URL options on first load. "nuevo=1" enters create mode, and "id" preselects and
    ''' filters to that record. "t" replaces the filter by type: c, p, f, t, l. "qry" is appended
    ''' with " and ". For example, "id=5&amp;t=p" ends as "esProveedor=1".
    ''' </summary>
    Private Sub s_parametrosURL()
        If Me.Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        If Me.Request.QueryString("id") <> "" Then
            ' CInt throws on a non-numeric id.
            a_int_idRegistroSeleccionado = CInt(Me.Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado = CInt(Me.Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Me.Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        If Me.Request.QueryString("t") <> "" Then
            If (Me.Request.QueryString("t") = "c") Then
                griPrincipal.a_str_filtro = "esCliente=1"
            ElseIf (Me.Request.QueryString("t") = "p") Then
                griPrincipal.a_str_filtro = "esProveedor=1"
            ElseIf (Me.Request.QueryString("t") = "f") Then
                griPrincipal.a_str_filtro = "esFabricante=1"
            ElseIf (Me.Request.QueryString("t") = "t") Then
                griPrincipal.a_str_filtro = "esTransportador=1"
            ElseIf (Me.Request.QueryString("t") = "l") Then
                griPrincipal.a_str_filtro = "esProspecto=1"
            End If
        End If

        If Me.Request.QueryString("qry") <> "" Then
            ' This joins with " and " only when a filter exists; "t=c&qry=x=1" gives "esCliente=1
            ' and x=1".
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= Me.Request.QueryString("qry")
        End If
    End Sub

    ''' <summary>
    ''' Duplicate mode is set before the reset. Because this runs on a postback, s_estadoInicial
    ''' does not force search mode, so duplicar survives.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
