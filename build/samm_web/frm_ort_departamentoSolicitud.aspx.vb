Imports samm_logica
Imports capadatos.samm_datos
Imports system.web.HttpContext
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Public Class frm_ort_departamentoSolicitud
    Inherits FormularioASPX

    'estäs vacia, no es la mejor forma de controlar esta seleccion, no confio en el viewstate de asp y las grillas
    Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' The selected record id lives in ViewState so it survives postbacks. When nothing was
            ' stored, the Nothing read back converts to 0, and 0 is the value the page treats as
            ' "no record selected" (s_estadoInicial resets to it).
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#Region "Variables miembro"
    ''' <summary>
    ''' Holds one View per form section and is built in s_crearViews. It stays Nothing when no
    ''' functionality row matches m_str_tabla.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main section's form control, assigned in s_crearViews. Search, new, duplicate, grid
    ''' binding and selection all read or set its state and selected id.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The requested page's file name without ".aspx". It is the key for permissions, section
    ''' lookup, popups and export links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed in s_inicializarBotones on every request and read by s_seleccionarItemGrilla to
    ''' decide whether delete can be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
#End Region

#Region "codigo generado por el asistente"

    ''' <summary>
    ''' Page_PreInit has already chosen the master page; controls are built here so the dynamically
    ''' loaded sections exist before ViewState and postback events are processed.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Must be set before s_inicializarControles, because s_crearViews looks up sections by it.
        ' For a path "/app/forms/frm_x.aspx", the last segment "frm_x.aspx" split on ".aspx" gives
        ' "frm_x".
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        'llama al metodo que inicializa los controles de la forma
        s_inicializarControles()

        'llama el metodo que crea el popupInterno que se va a inyectar al master
        popup = popupInterno
    End Sub


    ''' <summary>
    ''' Button permissions are recomputed on every request; the grid is bound and URL parameters
    ''' applied only on the first request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'inicializa los botones comunes a todos los formularios
        s_inicializarBotones()

        If Not IsPostBack Then
            'Crea los mvw para mostrar los controles
            'Carga variable
            s_parametrosURL()

            'carga la información de la grilla
            s_enlazarGrilla(sender, Nothing)

            ' Runs after the grid is bound so the tabs, info panel and toolbar reflect the id
            ' requested in the URL.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The command argument is expected to be pipe-separated; s_accionBarra uses the part after the
    ''' first "|".
    ''' </summary>
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)

    End Sub

#End Region

#Region "Botones"

    ''' <summary>
    ''' In query state this binds the grid with the form's filter; in any other state it returns the
    ''' form to query state and clears the selection instead. Both paths finish in s_estadoInicial.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        'actualiza la grilla con el filtro del formulario
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            ' The command name matches, case-insensitively, the "actualizagrilla" branch in
            ' s_enlazarGrilla, which takes the argument as the grid filter.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))
            m_obj_formulario.Focus()
        Else
            'muestra el primer tab
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta
            a_int_idRegistroSeleccionado = 0
            Me.s_llenarInformacion()
        End If

        'Estado inicial
        s_estadoInicial()
    End Sub

    ''' <summary>
    ''' s_estadoInicial runs first to clear the selection and show the main tab. Because this is a
    ''' postback, it leaves the form state alone, so the inserta state set afterwards is kept.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        'Estado inicial
        s_estadoInicial()
        m_obj_formulario.Focus()

        'permitir nuevo
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.inserta
        Me.s_llenarInformacion()

    End Sub

    ''' <summary>
    ''' Only opens a confirmation popup. The record is deactivated later, in popup_aceptar, when the
    ''' popup raises aceptar with "aceptarConfirmar" and "eliminar".
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        'titulo popup
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        'inicializando las propiedades del popupInterno
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated action, message, table and id. For selected id 42 the parameter ends in
        ' "|" & m_str_tabla & "|42".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        'nota: el update panel debe estar en el botón para el IDE por eso no se ha movido
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub

    ''' <summary>
    ''' Stores the opposite layout: a horizontal page writes "1", and Page_PreInit treats an empty
    ''' value or "1" as vertical. So the next request flips between the two master pages.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        'guarda el cookie con la disposicion
        Dim l_cki_disposicion As HttpCookie
        If f_bol_formularioHorizontal() Then
            l_cki_disposicion = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            l_cki_disposicion = New HttpCookie("samm_disposicionPantalla", "0")
        End If

        ' A far expiry keeps the layout choice across browser sessions.
        l_cki_disposicion.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(l_cki_disposicion)
        ' Reloading the same URL makes Page_PreInit run again with the new cookie, since the
        ' master page can only be changed that early.
        Response.Redirect(Request.RawUrl)
    End Sub

#End Region

#Region "Eventos de los controles estandar"

    ''' <summary>
    ''' ASP.NET only accepts a MasterPageFile change at or before PreInit. Any non-empty value other
    ''' than "1" selects horizontal. s_crearViews repeats this test so the form control (formsH or
    ''' formsV) matches the master.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
            Page.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Page.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    ''' <summary>
    ''' Event-handler overload that forwards the command argument, a section name, to the string
    ''' overload.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Makes a record current: stores its id, enables the toolbar with a link carrying table and
    ''' id, rebinds the active tab, refreshes the info panel, enables tab links and decides on
    ''' delete.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        'Guarda el valor seleccionado
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        'permitir buscar hijos
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        ' The toolbar stays disabled until a record is chosen; s_estadoInicial disables it again.
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)

        'muestra el primer tab
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        'carga información
        Me.s_llenarInformacion()
        ' The tab re-shown just above keeps the current View. For example, stripping four
        ' characters from a View id "svw_abc" gives "abc", the control id s_crearViews assigned
        ' inside it, which is then rebound to the new id.
        m_obj_formulario.Focus()

        'permitir editar
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        ' Delete needs the permission and also depends on Aplicacion.f_bln_registroPorDefecto for
        ' the form's uid. A Nothing uid is passed as "".
        If m_bln_puedeEliminar Then
            'permitir eliminar
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            ' Without the delete permission the button stays off regardless of the record.
            imbEliminar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sorting returns the page to its initial state, with no row, record or tab selected.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()

    End Sub

    ''' <summary>
    ''' Paging likewise clears the selection through s_estadoInicial.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()

    End Sub

    ''' <summary>
    ''' Reads permissions for the current role and sets each button's Enabled state, keyed by
    ''' m_str_tabla and an action name.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim l_obj_seguridad As New Seguridad
        l_obj_seguridad.s_setPermisos(f_str_rolActual())

        'permiso de eliminar
        m_bln_puedeEliminar = l_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "eliminar")
        'permiso de imprimir
        imbImprimir.Enabled = l_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "imprimir")
        'permiso de exportar
        imbExportar.Enabled = l_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "exportar")
        'permiso de buscar
        imbBuscar.Enabled = l_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "buscar")
        ' The form receives the search permission as well, so it can apply the same restriction
        ' inside the control.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' Set only on the first request; ASP.NET keeps OnClientClick in the control's ViewState
        ' across postbacks.
        If Page.IsPostBack = False Then
            imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"
        End If

        ' Three cases. A leaf company gets create and share by permission. Otherwise a
        ' multi-company table disables create and leaves share untouched. Any other case gets
        ' create and share by permission.
        If f_bln_empresaActualEsHoja() Then

            'permiso de crear
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
            'permiso de compartir
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")


        ElseIf Aplicacion.f_bol_tablaMultiempresa("ort_departamentoSolicitud") Then

            'permiso de nuevo, esToda=false
            imbNuevo.Enabled = False

        Else

            'permiso de nuevo, esToda=true
            imbNuevo.Enabled = l_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "crear")
            ' Same share rule as the leaf-company case.
            imbCompartir.Enabled = l_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "compartir")
        End If

        'permiso de duplicar
        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")

        ' Duplicate depends only on its permission, not on the company case above.
        imbDuplicar.Enabled = l_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "duplicar")
        'actualiza la propiedad del formulario que indica si puede o no crear
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        'proceso de setear el javascript del compartir
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"


        'permiso de editar
        m_obj_formulario.a_bln_puedeEditar = l_obj_seguridad.f_bln_tienePermiso(m_str_tabla, "editar")

        ' The rotate button shows the layout it would switch to: a horizontal page shows the
        ' vertical image.
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help link uses the full page file name, including ".aspx", not m_str_tabla.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1) & " ','_blank','');return false;"
        ' Column selection opens the same popup helper as print and share, with the code 'col'.
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub

    ''' <summary>
    ''' Order matters. The sections must exist before the info panel, tabs and toolbar are bound,
    ''' and the MultiView is added to the master's placeholder during Init so its dynamic controls
    ''' take part in ViewState and events.
    ''' </summary>
    Public Sub s_inicializarControles()
        'Crea los mvw para mostrar los controles
        s_crearViews()

        'llena la informacion
        s_llenarInformacion()

        'agrega el mvw a la página
        Master.FindControl("form1").FindControl("cph_general").Controls.Add(m_mvw)

        'carga los tabs
        Tabs.s_enlazar()

        'enlaza la barray a la página
        barraHerramientas.s_enlazar(False)

        'estado inicial
        If Page.IsPostBack = False Then
            ' Only the first request resets to the initial state; postbacks keep the selection
            ' held in ViewState.
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' s_eligeTabla is called last, after the HTML, table name and id are set on the info panel.
    ''' </summary>
    Public Sub s_llenarInformacion()
        ' The table built by f_tbl_Informacion is rendered to HTML before being handed to the
        ' panel.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a one-row, one-cell table that shows two label/value pairs of the selected record,
    ''' loaded by id for the current user.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table

        Dim l_tbl_informacion As New Table
        Dim l_tcl_tabla As TableCell
        Dim l_trw_canal As TableRow
        Dim l_ort_departamentoSolicitud As capadatos.samm_datos.ort_departamentoSolicitud
        Dim l_lbl_etiqueta As Label
        Dim l_lbl_texto As Label
        l_trw_canal = New TableRow
        l_tcl_tabla = New TableCell
        'carga una instancia del canal
        l_ort_departamentoSolicitud = New capadatos.samm_datos.ort_departamentoSolicitud(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        ' Each pair is a metadata label ending in ": ", a line break, then the value, with CSS
        ' classes distinguishing label from value.
        With l_ort_departamentoSolicitud
            l_tcl_tabla.Controls.Add(New LiteralControl("<br/>"))
            l_lbl_texto = New Label
            l_lbl_etiqueta = New Label
            l_lbl_texto.CssClass = "lbl_textoInformacion"
            l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            l_lbl_etiqueta.Text = "" & Resources.res_metadata.ort_departamentosolicitud_departamentosolicitud & ": "
            l_lbl_texto.Text = .a_str_departamentoSolicitud
            l_tcl_tabla.Controls.Add(l_lbl_etiqueta)
            l_tcl_tabla.Controls.Add(New LiteralControl("<br/>"))
            l_tcl_tabla.Controls.Add(l_lbl_texto)
            l_tcl_tabla.Controls.Add(New LiteralControl("<br/>"))

            ' The second pair, for the code, follows the same pattern but has no trailing break.
            l_lbl_texto = New Label
            l_lbl_etiqueta = New Label
            l_lbl_texto.CssClass = "lbl_textoInformacion"
            l_lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            l_lbl_etiqueta.Text = "" & Resources.res_metadata.ort_departamentosolicitud_departamentosolicitud_codigo & ": "
            l_lbl_texto.Text = .a_str_departamentoSolicitud_codigo
            l_tcl_tabla.Controls.Add(l_lbl_etiqueta)
            l_tcl_tabla.Controls.Add(New LiteralControl("<br/>"))
            l_tcl_tabla.Controls.Add(l_lbl_texto)


        End With
        ' The single cell goes into the single row, which is the only row of the returned table.
        l_trw_canal.Controls.Add(l_tcl_tabla)
        l_tbl_informacion.Controls.Add(l_trw_canal)
        Return l_tbl_informacion

    End Function

#End Region

#Region "Logica inicial"

    ''' <summary>
    ''' Activates the View "svw_" + name, then finds the control with id name inside it and calls
    ''' its s_enlazar with the selected id through reflection. For "abc", View "svw_abc" and control
    ''' "abc" are used. Each section control therefore needs a public s_enlazar taking one argument.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))

        'llena el control con el id del registro
        Dim obj As Object
        Dim met As Reflection.MethodInfo
        obj = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        ' The method is found by name only, so section controls need not share a common base type.
        met = obj.GetType.GetMethod("s_enlazar")
        Try
            met.Invoke(obj, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As System.Exception
            ' Reflection wraps exceptions from the invoked method; rethrowing the inner
            ' exception's message and the inner exception itself surfaces the section's real
            ' error.
            Throw New System.Exception("Error no controlado: " & ex.InnerException.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Two lookups. A type-3 functionality whose nombreControl equals m_str_tabla gives an id, and
    ''' its type-1 children, ordered by "orden", each become one View holding a framed section
    ''' control.
    ''' </summary>
    Public Sub s_crearViews()


        Dim l_dtt_funcionalidad As DataTable
        Dim l_img_image As Image
        Dim l_int_idFuncionalidad As Integer
        Dim llControl As Control
        Dim l_str_nombreArchivo As String
        Dim l_wv_seccion As View
        Dim l_dtr_funcionalidad As DataRow
        Dim l_tbl_table As Table
        Dim l_tcl_tablaCelda As TableCell
        Dim l_trw_fila As TableRow
        Dim l_int_cantidadSecciones As Integer
        ' Single quotes are doubled so the name can sit inside the quoted filter literal; "o'x"
        ' becomes "o''x".
        l_dtt_funcionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        l_int_cantidadSecciones = 0
        ' With no match m_mvw is never created.
        If l_dtt_funcionalidad.Rows.Count > 0 Then
            l_int_idFuncionalidad = l_dtt_funcionalidad.Rows(0)("id")
            l_dtt_funcionalidad = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & l_int_idFuncionalidad, "orden", "", "")
            m_mvw = New MultiView
            For Each l_dtr_funcionalidad In l_dtt_funcionalidad.Rows
                l_wv_seccion = New View()
                ' The "svw_" prefix is what s_mostrarTab and s_seleccionarItemGrilla add and
                ' strip.
                l_wv_seccion.ID = "svw_" & l_dtr_funcionalidad("nombreControl")
                l_tbl_table = New Table
                l_tbl_table.CellPadding = 0
                l_tbl_table.CellSpacing = 0
                l_tbl_table.Width = New Unit(100, UnitType.Percentage)
                l_trw_fila = New TableRow
                l_tcl_tablaCelda = New TableCell
                l_tcl_tablaCelda.ColumnSpan = 3
                l_tcl_tablaCelda.CssClass = "tbl_marcoFormulario"
                ' Child sections load from controles/ort. The section named like the page is the
                ' main form, loaded from formsH or formsV by the same preference test as
                ' Page_PreInit.
                If l_dtr_funcionalidad("nombreControl") <> m_str_tabla Then
                    l_str_nombreArchivo = l_dtr_funcionalidad("nombreControl")
                    llControl = LoadControl("../../controles/ort/" & l_str_nombreArchivo & ".ascx")
                Else
                    l_str_nombreArchivo = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                        llControl = LoadControl("../../controles/formsH/" & l_str_nombreArchivo & ".ascx")
                    Else
                        llControl = LoadControl("../../controles/formsV/" & l_str_nombreArchivo & ".ascx")
                    End If
                    ' The implicit conversion requires the main section control to be a
                    ' formularioASCX.
                    m_obj_formulario = llControl
                    ' The handler is attached on every request because the control is recreated on
                    ' every request. A form save then reaches s_enlazarGrilla.
                    AddHandler DirectCast(llControl, formularioASCX).ActualizaGrilla, AddressOf Me.s_enlazarGrilla
                End If
                ' The ID equals the section name so s_mostrarTab can find the control inside its
                ' View.
                llControl.ID = l_str_nombreArchivo
                l_tcl_tablaCelda.Controls.Add(llControl)
                l_trw_fila.Controls.Add(l_tcl_tablaCelda)
                l_tbl_table.Controls.Add(l_trw_fila)
                ' Footer row of left image, middle cell and right image; the content cell's
                ' ColumnSpan of 3 spans these three cells.
                l_trw_fila = New TableRow
                l_tcl_tablaCelda = New TableCell
                l_img_image = New Image
                l_img_image.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                l_tcl_tablaCelda.Controls.Add(l_img_image)
                l_tcl_tablaCelda.HorizontalAlign = HorizontalAlign.Left
                l_tcl_tablaCelda.Width = New Unit(8, UnitType.Pixel)
                l_trw_fila.Controls.Add(l_tcl_tablaCelda)
                l_tcl_tablaCelda = New TableCell
                l_tcl_tablaCelda.CssClass = "td_pieFormulario"
                l_trw_fila.Controls.Add(l_tcl_tablaCelda)
                l_tcl_tablaCelda = New TableCell
                l_img_image = New Image
                l_img_image.ImageUrl = "../../images/interfaz/pieFormDer.png"
                l_tcl_tablaCelda.Controls.Add(l_img_image)
                l_tcl_tablaCelda.HorizontalAlign = HorizontalAlign.Right
                l_tcl_tablaCelda.Width = New Unit(8, UnitType.Pixel)
                l_trw_fila.Controls.Add(l_tcl_tablaCelda)
                l_tbl_table.Controls.Add(l_trw_fila)
                l_wv_seccion.Controls.Add(l_tbl_table)
                m_mvw.Views.Add(l_wv_seccion)
                l_int_cantidadSecciones += 1
            Next
            ' The first section by "orden" is active until a tab is chosen.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If

    End Sub

    ''' <summary>
    ''' Three entry modes. "actualizagrilla" uses the search filter, "guardarregistro" reuses the
    ''' stored filter and reselects the saved record, and Nothing or other args rebind with the
    ''' stored filter.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_str_filtro As String = ""
        Dim l_dtt_grilla As DataTable
        ' A save event sets the grid's selected value and reselects the record from the form's id.
        If Not e Is Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                'Viene del boton busqueda
                l_str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                'POST:Viene de guardar registro
                'asignar el filtro de la grilla al control grilla usado en el formulario
                l_str_filtro = griPrincipal.a_str_filtro
                'si ya existe el registro y se habia realizado ordenamiento reiniciarlo
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    'si el ordenamiento es por fechaModificacion Desc, el elemento se ubicará en el primer indice independiente del ordenamiento
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If

                'ubica la grilla en el elemento editado inmediatamente después de enlazar la grilla, esto está más arriba
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado

                'muestra el registro seleccionado en los tabs, si aplica
                s_seleccionarItemGrilla(Me, New System.Web.UI.WebControls.CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            'Realmente usado para enlazar toda la grilla
            l_str_filtro = griPrincipal.a_str_filtro

        End If

        ' A Nothing filter is treated as no filter.
        If l_str_filtro Is Nothing Then
            l_str_filtro = ""
        End If

        'poner el javascript del exportar
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & l_str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39") & "','_blank');return false;"
        'enlazar la barra de herramientas, enlaza la de ingreso o modificación
        DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        'obtener el total de registros de la tabla, usado para el paginador de la grilla
        l_dtt_grilla = ort_departamentoSolicitud.f_dttort_departamentoSolicitudes(l_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("ort_departamentoSolicitud"))
        ' First query only counts rows, selecting "count(*) as cuenta", so the pager knows the
        ' total.
        griPrincipal.s_establecerCantidadTotalRegistros(CInt(l_dtt_grilla.Rows(0)("cuenta")))

        'enlazar la grilla
        l_dtt_grilla = ort_departamentoSolicitud.f_dttort_departamentoSolicitudes(l_str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(l_str_filtro, griPrincipal.s_obtenerNumeroRegistros) & f_str_columnasGrilla("ort_departamentoSolicitud", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("ort_departamentoSolicitud"), f_str_empresaActual(), ""))
        ' The data query, ordered by fechaModificacion DESC, has a row limit and columns from
        ' helpers and a company filter only for multi-company tables. Storing the filter back lets
        ' later rebinds (sort, page, save, delete) reuse it.
        griPrincipal.a_str_filtro = l_str_filtro

        'enlaza la grilla
        griPrincipal.s_enlazar(l_dtt_grilla, False)

        'selecciona el primer elemento sino trajo ninguno carga la info
        If l_dtt_grilla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.inserta Then
            ' Exactly one row outside insert mode auto-selects it. For example, the URL filter
            ' "id=5" returns that record. Otherwise only the info panel is refreshed for the
            ' current id.
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New System.Web.UI.WebControls.CommandEventArgs("seleccion", l_dtt_grilla.Rows(0)("id")))
        Else
            'busca la información
            s_llenarInformacion()
        End If

    End Sub

    ''' <summary>
    ''' Clears the selection in the page, the grid (index -1, value 0) and the form. It shows the
    ''' main tab, disables tab links, delete and the toolbar, and deselects the grid.
    ''' </summary>
    Public Sub s_estadoInicial()
        'deja el id del archvio seleccionado vacio
        a_int_idRegistroSeleccionado = 0
        'selecciona ningún elemento en la grilla por performance
        griPrincipal.a_int_indiceSeleccionado = -1
        ' Value 0 matches the page's "no record" id.
        griPrincipal.a_int_valorSeleccionado = 0
        'reiniciar el formulario a no tener ningun elemento
        m_obj_formulario.a_int_idRegistroSeleccionado = 0

        ' The form's state is reset only on the first request, so a state set by a postback
        ' handler before this call (duplica in imbDuplicar_Click) is kept.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta
        End If

        'muestra el primer tab
        s_mostrarTab(m_str_tabla)

        'deshabilita los enlaces del tab
        Tabs.s_inhabilitarLinks()

        'inhabilita el eliminar
        imbEliminar.Enabled = False

        'Inhabilita la barra de herramientas
        barraHerramientas.a_bln_inhabilitarTodos = True
        ' All toolbar actions stay off until s_seleccionarItemGrilla enables them.
        barraHerramientas.s_enlazar(False)

        'deselecciona la grilla
        Me.s_removerSeleccionGrilla(griPrincipal)
    End Sub

#End Region

#Region "Popups"

    ''' <summary>
    ''' Opens the popup named by the command's second pipe part. For a URL "/a/esp/page.aspx" the
    ''' segments are "/", "a/", "esp/", "page.aspx"; the second-to-last, cut to three characters,
    ''' gives "esp".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim l_res_etiquetas As System.Resources.ResourceManager
        Dim l_str_cultureInfoName As String
        'Cargar template
        l_str_cultureInfoName = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' The culture code picks the label resource set "Resources.res_etiquetas_" + code.
        l_res_etiquetas = New System.Resources.ResourceManager("Resources.res_etiquetas_" & l_str_cultureInfoName, Reflection.Assembly.Load("App_GlobalResources"))

        'cargar la informacion del popup
        popup.a_str_titulo = l_res_etiquetas.GetString(p_str_comando.Split("|")(1))
        ' For command "x|b" and code "esp", the title is resource key "b" and the control is
        ' "esp/b.ascx".
        popup.a_str_control = l_str_cultureInfoName & "/" & p_str_comando.Split("|")(1) & ".ascx"

        ' The popup is shown only after its title and control path are set.
        popup.a_bol_visible = True

    End Sub

    ''' <summary>
    ''' Only "aceptarConfirmar" with argument "eliminar" acts. It deactivates the selected record
    ''' (active set to False via f_strActivar), rebinds the grid and resets the page. The detail
    ''' panel refreshes for any non-Nothing event.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        Dim l_ort_departamentoSolicitud As capadatos.samm_datos.ort_departamentoSolicitud
        Dim l_str_mensajeError As String
        If Not e Is Nothing Then
            If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "aceptarConfirmar" Then
                'confirmado, si es del borrar
                If CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument = "eliminar" Then
                    l_str_mensajeError = ""
                    l_ort_departamentoSolicitud = New capadatos.samm_datos.ort_departamentoSolicitud(f_int_usuarioActual())
                    l_ort_departamentoSolicitud.a_int_id = a_int_idRegistroSeleccionado
                    ' Deletion is a deactivation; the record is saved as inactive rather than
                    ' removed.
                    l_ort_departamentoSolicitud.a_bol_active = False
                    l_str_mensajeError = l_ort_departamentoSolicitud.f_strActivar(Nothing)
                    If l_str_mensajeError <> "" Then
                        ' A non-empty message from f_strActivar stops the handler before the grid
                        ' is rebound.
                        Throw New System.Exception(l_str_mensajeError)
                    End If
                    'Si todo salio bien, muestra la grilla vacia
                    'enlaza la grilla
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta
                    ' Nothing args take the branch that reuses the grid's stored filter.
                    s_enlazarGrilla(Nothing, Nothing)

                    ' Reset comes after rebinding, so a single remaining row auto-selected by
                    ' s_enlazarGrilla is cleared again.
                    s_estadoInicial()
                End If
            End If
            DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()

        End If
    End Sub

#End Region

#Region "logica propia"


    ''' <summary>
    ''' Applies the first request's URL options. "nuevo=1" opens insert mode. "id" preselects a
    ''' record and filters the grid to it. "qry" is ANDed onto the filter: id=5 with qry "x=1" gives
    ''' "id=5 and x=1".
    ''' </summary>
    Private Sub s_parametrosURL()
        'muestra el detallado de la difusión
        If Request.QueryString("nuevo") = "1" Then
            ' The handler does not use its arguments, so Nothing is passed for both.
            imbNuevo_Click(Nothing, Nothing)
        End If


        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            ' The grid is primed with the id so binding selects the same row.
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)

        End If

        ' Runs after the id filter so both conditions combine.
        If Request.QueryString("qry") <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= Request.QueryString("qry")
        End If
    End Sub

    ''' <summary>
    ''' The state is set to duplica before s_estadoInicial. Because a click is a postback,
    ''' s_estadoInicial does not reset it, while the selection is still cleared.
    ''' </summary>
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        'Estado inicial
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplica
        s_estadoInicial()
        m_obj_formulario.Focus()

        s_llenarInformacion()
    End Sub

#End Region

End Class
