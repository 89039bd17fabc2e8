Imports samm_logica
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports controles
Imports samm_controles

''' <summary>
''' Grid-and-form page. Selecting a row in griPrincipal loads that record into the form control
''' m_obj_formulario, binds the section tabs to it and decides which toolbar buttons are hidden.
''' m_mvw and m_obj_formulario are rebuilt on every request in Page_Init, so every later handler
''' relies on Init having run first.
''' </summary>
Public Class frm_gas_gasto
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Built in s_crearViews with one View per section row. It stays Nothing when the section
    ''' lookup returns no rows.
    ''' </summary>
    Private m_mvw As System.Web.UI.WebControls.MultiView
    ''' <summary>
    ''' The section whose control name equals m_str_tabla. Its ActualizaGrilla event is wired to
    ''' s_enlazarGrilla, so saving in the form rebinds the grid.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' The page file name without its extension, for example "gas_gasto". It is the table key for
    ''' permissions, the section lookup, popups, printing and export.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' The current role's delete permission. It is a plain field, so it is recomputed on every
    ''' request in s_inicializarBotones.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    ''' <summary>
    ''' The selected record id, kept in ViewState so it survives postbacks; 0 means no selection.
    ''' Before any set, the ViewState read returns Nothing, which converts to 0.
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
    ''' Runs on every request, including postbacks, because the dynamically created views and user
    ''' controls must exist before ViewState and postback events are processed.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' Takes the last path segment and cuts it at ".aspx". For "/app/forms/gas/gas_gasto.aspx",
        ' the split on "/" gives "gas_gasto.aspx", and splitting that on ".aspx" leaves
        ' "gas_gasto".
        m_str_tabla = Split(Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1), ".aspx")(0)

        ' Must follow the assignment above, because the section lookup and the control paths are
        ' built from m_str_tabla.
        s_inicializarControles()


    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Buttons are reinitialised on each request so that m_bln_puedeEliminar and the Enabled
        ' states always reflect the current role.
        s_inicializarBotones()

        ' Query-string options are applied before the first grid bind so that the filter they set
        ' in griPrincipal is the one used.
        If Not IsPostBack Then
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)

            ' With an id in the URL, that record is also loaded into the form, the tabs and the
            ' toolbar.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If

        End If

        ' Points the base page's popup at this page's popupInterno, which s_accionBarra then
        ' fills.
        popup = popupInterno


    End Sub
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra

        ' The toolbar sends a CommandEventArgs whose argument is the pipe-separated command string
        ' parsed in s_accionBarra.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)

    End Sub
    ''' <summary>
    ''' The search button toggles. In Consulta mode it runs the search with the form's filter; in
    ''' any other mode it only switches the form back to Consulta and clears the selection.
    ''' </summary>
    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click

        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then

            s_estadoInicial()
            ' The command name "ActualizaGrilla" makes s_enlazarGrilla use this filter instead of
            ' the grid's saved one.
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro))

            m_obj_formulario.Focus()

        Else

            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()

        End If

    End Sub
    ''' <summary>
    ''' s_estadoInicial runs first: on a first request it forces Consulta mode, so setting Creacion
    ''' afterwards keeps it when this handler is called from s_parametrosURL.
    ''' </summary>
    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click

        s_estadoInicial()

        m_obj_formulario.Focus()

        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Creacion

        s_llenarInformacion()

    End Sub
    ''' <summary>
    ''' Nothing is deleted here. The confirmation popup receives "eliminar|message|table|id", and
    ''' the deactivation happens in popup_aceptar once the user confirms.
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click

        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' The master's upp_barra update panel is refreshed so that the popup change renders during
        ' a partial postback.
        CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

    End Sub
    ''' <summary>
    ''' Flips the layout preference. When the form is horizontal, "1" is stored; Page_PreInit treats
    ''' empty or "1" as vertical. The redirect reloads the page so that PreInit and s_crearViews
    ''' pick the other master and form folder.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim bln_cambioPantalla As Boolean = web.f_bol_formularioHorizontal

        Dim hc_cookie As HttpCookie
        If bln_cambioPantalla Then
            hc_cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            hc_cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' The 100-year expiry keeps the preference across sessions.
        hc_cookie.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(hc_cookie)

        Response.Redirect(Request.RawUrl)
    End Sub
    ''' <summary>
    ''' MasterPageFile can only be changed in PreInit. Any stored value other than empty or "1"
    ''' selects the horizontal master; otherwise the vertical one is used.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit

        If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then

            Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub
    ''' <summary>
    ''' Event-handler overload: the CommandArgument carries the section control name to show.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)

        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)

    End Sub
    ''' <summary>
    ''' The CommandEventArgs argument is the record id. This method sets the id, rebinds the current
    ''' tab, sets toolbar visibility from the record type and state, then refreshes the info panel,
    ''' the tabs, delete and print.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As System.EventArgs)

        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument

        ' View IDs are "svw_" plus the control name, so dropping the first four characters
        ' recovers the name, for example "svw_gas_gasto" gives "gas_gasto". Re-showing the tab
        ' rebinds it to the new id.
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))

        Dim obj_gas_gasto As New capadatos.samm_datos.gas_gasto(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        ' s_estadoInicial disables the whole toolbar, so it is re-enabled here before buttons are
        ' hidden one by one.
        barraHerramientas.a_bln_inhabilitarTodos = False
        ' For type id 2, "aprobarGasto" is hidden in every case. The legalizar and deslegalizar
        ' buttons then depend on the state code, and a code outside the listed ones hides only
        ' "aprobarGasto".
        If obj_gas_gasto.a_int_id_tipogasto = 2 Then

            barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto"

            Dim objEstadoGasto As New capadatos.samm_datos.doc_estadoTipoDocumento(obj_gas_gasto.a_int_id_estadoTipoDocumento, -1)
            Select Case objEstadoGasto.a_str_estadoTipoDocumento_codigo

                Case "CER"

                    barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto,legalizar"

                Case "NUE"

                    barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto,deslegalizar"

                Case "APR"

                    barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto,deslegalizar"

                Case "ANU"
                    barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto,legalizar,deslegalizar"
            End Select

        ElseIf obj_gas_gasto.a_int_id_tipogasto = 1 Then
            Dim objEstadoGasto As New capadatos.samm_datos.doc_estadoTipoDocumento(obj_gas_gasto.a_int_id_estadoTipoDocumento, -1)
            Select Case objEstadoGasto.a_str_estadoTipoDocumento_codigo

                Case "NUE"

                    barraHerramientas.a_str_ocultarBotonBarra = "legalizar"

                Case "APR"

                    barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto"

                Case Else

                    barraHerramientas.a_str_ocultarBotonBarra = "aprobarGasto,legalizar"

            End Select

        End If

        ' Parameters for the attachments link. For example, table gas_gasto and id 15 give
        ' "archivos,t=arc&tab=gas_gasto&id=15".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.s_enlazar(True)

        s_llenarInformacion()

        m_obj_formulario.Focus()

        ' Tabs are enabled for the selected id; s_estadoInicial disables them again.
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)

        If m_bln_puedeEliminar Then
            ' Even with permission, default records cannot be deleted. A Nothing uid is passed as
            ' "".
            imbEliminar.Enabled = (Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid)))
        Else
            imbEliminar.Enabled = False
        End If
        ' Replaces the print link set in s_inicializarBotones with one that carries the selected
        ' id.
        imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp',null,null,'&id=" & a_int_idRegistroSeleccionado & "');return false;"
    End Sub
    ''' <summary>
    ''' Sorting changes row positions, so the selection is cleared.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()


    End Sub
    ''' <summary>
    ''' Paging changes the visible rows, so the selection is cleared.
    ''' </summary>
    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub
    ''' <summary>
    ''' Reads the current role's permissions on m_str_tabla, sets each button's Enabled state, and
    ''' passes the search, create and edit rights on to the form control.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim obj_seg As New Seguridad
        obj_seg.s_setPermisos(web.f_str_rolActual)
        m_bln_puedeEliminar = obj_seg.f_bln_tienePermiso(m_str_tabla, "eliminar")
        imbImprimir.Enabled = obj_seg.f_bln_tienePermiso(m_str_tabla, "imprimir")
        imbExportar.Enabled = obj_seg.f_bln_tienePermiso(m_str_tabla, "exportar")
        imbBuscar.Enabled = obj_seg.f_bln_tienePermiso(m_str_tabla, "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' Set only on the first request. Button properties persist in ViewState, so on postbacks
        ' the id-specific link from s_seleccionarItemGrilla is kept.
        If Not IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"


        ' In a leaf company, create and share follow the permissions. Otherwise, creation is off
        ' for multi-company tables and share is left untouched; for other tables both follow the
        ' permissions.
        If web.f_bln_empresaActualEsHoja() Then
            imbNuevo.Enabled = obj_seg.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = obj_seg.f_bln_tienePermiso(m_str_tabla, "compartir")
        ElseIf Aplicacion.f_bol_tablaMultiempresa("gas_gasto") Then
            imbNuevo.Enabled = False
        Else
            imbNuevo.Enabled = obj_seg.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = obj_seg.f_bln_tienePermiso(m_str_tabla, "compartir")
        End If

        imbDuplicar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = obj_seg.f_bln_tienePermiso(m_str_tabla, "duplicar")
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('gas_detalleGasto','gas');return false;"
        m_obj_formulario.a_bln_puedeEditar = obj_seg.f_bln_tienePermiso(m_str_tabla, "editar")
        If web.f_bol_formularioHorizontal Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' The help page receives the page file name, for example "frm=gas_gasto.aspx".
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?frm=" & Me.Request.Path.Split("/")(Me.Request.Path.Split("/").Length - 1) & " ','_blank','');return false;"

        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"

    End Sub
    ''' <summary>
    ''' Order matters: the views must exist before the info panel is filled and before m_mvw is
    ''' added to the master's cph_general placeholder.
    ''' </summary>
    Public Sub s_inicializarControles()

        s_crearViews()
        s_llenarInformacion()


        Me.Master.FindControl("form1").FindControl("cph_general").Controls.Add(m_mvw)


        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        ' Selection is reset only on the first request; on postbacks the selection comes back from
        ' ViewState.
        If Not IsPostBack Then
            s_estadoInicial()
        End If

    End Sub
    Public Sub s_llenarInformacion()

        ' The panel receives the table from f_tbl_Informacion rendered as plain HTML, together
        ' with the table name and id it applies to.
        infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(f_tbl_Informacion, False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()

    End Sub
    ''' <summary>
    ''' Builds a single-cell table with two label/value pairs, the gasto name and its code. Each
    ''' label is followed by a line break and then its value.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_informacion As New Table

        Dim row As TableRow
        Dim cel As TableCell

        Dim lbl_texto As Label
        Dim lbl_etiqueta As Label

        ' The record is loaded for the selected id and the current user.
        Dim obj_doc_documento As New capadatos.samm_datos.gas_gasto(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        With obj_doc_documento

            row = New TableRow
            cel = New TableCell

            cel.Controls.Add(New LiteralControl("<br/>"))

            lbl_texto = New Label
            lbl_etiqueta = New Label

            lbl_texto.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

            lbl_etiqueta.Text = Resources.res_metadata.gas_gasto_gasto & ": "
            lbl_texto.Text = .a_str_gasto

            cel.Controls.Add(lbl_etiqueta)
            cel.Controls.Add(New LiteralControl("<br/>"))
            cel.Controls.Add(lbl_texto)
            cel.Controls.Add(New LiteralControl("<br/>"))

            lbl_texto = New Label
            lbl_etiqueta = New Label

            lbl_texto.CssClass = "lbl_textoInformacion"
            lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

            lbl_etiqueta.Text = Resources.res_metadata.gas_gasto_gasto_codigo & ": "
            lbl_texto.Text = .a_str_gasto_codigo

            cel.Controls.Add(lbl_etiqueta)
            cel.Controls.Add(New LiteralControl("<br/>"))
            cel.Controls.Add(lbl_texto)

        End With

        row.Controls.Add(cel)
        tbl_informacion.Controls.Add(row)


        Return tbl_informacion
    End Function
    ''' <summary>
    ''' Activates the view "svw_" plus the name, finds the control with that ID inside it, and calls
    ''' its public s_enlazar method by reflection with the selected id. Any section control with an
    ''' s_enlazar method taking the id can be shown this way.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)


        Dim mtd_enlazar As MethodInfo

        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), System.Web.UI.WebControls.View))
        Dim controlUC As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        mtd_enlazar = controlUC.GetType().GetMethod("s_enlazar")
        Try

            ' Invoke wraps exceptions thrown inside the target method, so the inner exception is
            ' rethrown as the cause.
            mtd_enlazar.Invoke(controlUC, New Object() {a_int_idRegistroSeleccionado})

        Catch exc As Exception
            Throw New Exception("Error no controlado: " & exc.InnerException.Message, exc.InnerException)
        End Try


    End Sub
    ''' <summary>
    ''' Makes two lookups. The type-3 row whose nombreControl matches this page gives a parent id;
    ''' then every type-1 row under that parent, ordered by "orden", becomes one View holding its
    ''' control in a framed table.
    ''' </summary>
    Public Sub s_crearViews()

        Dim dtt_info As DataTable

        ' Single quotes are doubled so the name stays a valid SQL string literal.
        dtt_info = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim intContador As Integer = 0

        If dtt_info.Rows.Count > 0 Then


            Dim intFuncionalidad As Integer = dtt_info.Rows(0)("id")

            dtt_info = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & intFuncionalidad, "orden", "", "")

            m_mvw = New MultiView

            For Each rowSeccion As DataRow In dtt_info.Rows

                Dim svw_seccion As New View


                svw_seccion.ID = "svw_" & rowSeccion("nombreControl")

                Dim tbl_formulario As New Table

                tbl_formulario.CellPadding = 0
                tbl_formulario.CellSpacing = 0
                tbl_formulario.Width = New Unit(100, UnitType.Percentage)


                Dim row As New TableRow
                Dim cel As New TableCell

                cel.ColumnSpan = 3
                cel.CssClass = "tbl_marcoFormulario"
                Dim strNombreFormulario As String
                Dim ctl_control As Control
                ' Secondary sections load from controles/gas. The main form loads from formsH or
                ' formsV using the same preference rule as Page_PreInit, so the form matches the
                ' master layout.
                If rowSeccion("nombreControl") <> m_str_tabla Then
                    strNombreFormulario = rowSeccion("nombreControl")
                    ctl_control = LoadControl("../../controles/gas/" & strNombreFormulario & ".ascx")
                Else
                    strNombreFormulario = m_str_tabla
                    If web.f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso web.f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then

                        ctl_control = LoadControl("../../controles/formsH/" & strNombreFormulario & ".ascx")
                    Else
                        ctl_control = LoadControl("../../controles/formsV/" & strNombreFormulario & ".ascx")

                    End If
                    m_obj_formulario = ctl_control
                    AddHandler CType(ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The ID equals the control name so that s_mostrarTab can find it under "svw_"
                ' plus that name.
                ctl_control.ID = strNombreFormulario

                cel.Controls.Add(ctl_control)
                row.Controls.Add(cel)
                tbl_formulario.Controls.Add(row)

                ' Footer row: a left image and a right image in fixed 8-pixel cells, with a styled
                ' middle cell between them.
                Dim img_pie As Image

                row = New TableRow
                cel = New TableCell

                img_pie = New Image
                img_pie.ImageUrl = "../../images/interfaz/pieFormIzq.png"

                cel.Controls.Add(img_pie)

                cel.HorizontalAlign = HorizontalAlign.Left

                cel.Width = New Unit(8, UnitType.Pixel)

                row.Controls.Add(cel)

                cel = New TableCell

                cel.CssClass = "td_pieFormulario"

                row.Controls.Add(cel)

                cel = New TableCell

                img_pie = New Image
                img_pie.ImageUrl = "../../images/interfaz/pieFormDer.png"

                cel.Controls.Add(img_pie)

                cel.HorizontalAlign = HorizontalAlign.Right

                cel.Width = New Unit(8, UnitType.Pixel)

                row.Controls.Add(cel)

                tbl_formulario.Controls.Add(row)

                svw_seccion.Controls.Add(tbl_formulario)

                m_mvw.Views.Add(svw_seccion)

                intContador += 1
            Next

            ' The first section by "orden" is shown by default.
            m_mvw.ActiveViewIndex = 0

            m_mvw.ID = "mvw_secciones"

        End If


    End Sub
    ''' <summary>
    ''' Picks the filter: "ActualizaGrilla" takes the argument, "GuardarRegistro" keeps the grid's
    ''' filter and reselects the saved record, and anything else keeps the grid's filter. It then
    ''' counts rows, binds a page, and auto-selects when exactly one row is returned.
    ''' </summary>
    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dtt_info As DataTable

        Dim str_filtro As String = ""

        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then

            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then

                str_filtro = CType(e, CommandEventArgs).CommandArgument

            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then

                str_filtro = griPrincipal.a_str_filtro
                ' When sorted by modification date or unsorted, a just-saved record sorts to the
                ' top, so row 0 is marked.
                If Me.Session("columna_Ordenar") = "fechaModificacion" Or Me.Session("columna_Ordenar") = Nothing Then griPrincipal.a_int_indiceSeleccionado = 0
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))

            End If

        Else

            str_filtro = griPrincipal.a_str_filtro

        End If

        ' A Nothing filter becomes "" so that the Replace calls and the queries below accept it.
        If str_filtro Is Nothing Then str_filtro = ""

        ' Quote sequences in the filter are replaced by tokens before it goes into the URL and the
        ' JavaScript string. "'%" and "%'" must be replaced before the lone "'", or those pairs
        ' would never match.
        imbExportar.OnClientClick = "javascript: window.open('" & "../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39") & "','_blank');return false;"
        CType(Me.Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' The first query only counts matches, giving the pager its total. The second fetches the
        ' top rows by newest modification with the grid's columns.
        dtt_info = capadatos.samm_datos.gas_gasto.f_dttgas_gastos(str_filtro, "1", "count(*) as cuenta", web.f_str_empresaActual("gas_gasto"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_info.Rows(0)("cuenta"))

        dtt_info = capadatos.samm_datos.gas_gasto.f_dttgas_gastos(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros) & web.f_str_columnasGrilla("gas_gasto", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("gas_gasto"), web.f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_info, False)

        ' A single result is auto-selected, except in Creacion mode, so that a blank new form is
        ' not overwritten by a loaded record.
        If dtt_info.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Creacion Then

            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_info.Rows(0)("id")))

        Else

            s_llenarInformacion()

        End If


    End Sub
    ''' <summary>
    ''' Clears the selection: ids to 0, grid index -1, main tab shown, and tabs, delete and toolbar
    ''' disabled. Consulta mode is forced only on the first request; on postbacks the mode set by
    ''' the caller is kept.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
        End If

        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()

        imbEliminar.Enabled = False

        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub
    ''' <summary>
    ''' The command string is pipe-separated. The second field is both the resource key for the
    ''' popup title and the popup control name.
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)

        Dim rm_etiquetas As System.Resources.ResourceManager

        ' Takes the first three characters of the URL segment just above the page. For
        ' ".../gas/frm_gas_gasto.aspx" this gives "gas", so resources load from
        ' "Resources.res_etiquetas_gas".
        Dim str_idioma As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)

        rm_etiquetas = New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_idioma,
            System.Reflection.Assembly.Load("App_GlobalResources"))

        If p_str_comando.Split("|")(0) = "importarGastos" Then
            ScriptManager.RegisterStartupScript(Page, GetType(Page), "importar", "javascript: popup_ventanaNuevo('gas_detalleGasto','gas')", True)
        Else
            popup.a_str_titulo = rm_etiquetas.GetString(p_str_comando.Split("|")(1))
            ' For the folder "gas" and the command "x|pop_deslegalizar", this gives
            ' "gas/pop_deslegalizar.ascx", which the check below matches.
            popup.a_str_control = str_idioma & "/" & p_str_comando.Split("|")(1) & ".ascx"
            ' The selected id is passed to the popup as its parameter.
            popup.a_str_parametro = a_int_idRegistroSeleccionado

            If popup.a_str_control = "gas/pop_deslegalizar.ascx" Then
                popup.a_str_titulo = "Deslegalizado"
            End If

            popup.a_bol_visible = True
        End If

    End Sub
    ''' <summary>
    ''' Confirming the delete popup deactivates the record by setting a_bol_active to False, rather
    ''' than removing it. A non-empty error string is thrown; on success the grid is rebound and the
    ''' selection reset. After legalizar or aprobar the record is reloaded so the toolbar follows
    ''' its new state.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            Select Case CType(e, CommandEventArgs).CommandName
                Case "aceptarConfirmar"
                    If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                        Dim str_ms_error As String = ""
                        Dim obj_gas_gasto As New capadatos.samm_datos.gas_gasto(web.f_int_usuarioActual)
                        obj_gas_gasto.a_int_id = a_int_idRegistroSeleccionado
                        obj_gas_gasto.a_bol_active = False
                        str_ms_error = obj_gas_gasto.f_strActivar(Nothing)
                        If str_ms_error <> "" Then
                            Throw New Exception(str_ms_error)

                        Else
                            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                            s_enlazarGrilla(Nothing, Nothing)
                            s_estadoInicial()
                            CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                        End If

                    End If
                Case "legalizar", "aprobar"

                    s_seleccionarItemGrilla(Nothing, New CommandEventArgs("", a_int_idRegistroSeleccionado))
                    CType(Me.Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
                    CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()


            End Select
        End If
    End Sub
    ''' <summary>
    ''' nuevo=1 opens a blank form. id filters the grid to "id=&lt;id&gt;" and marks row 0. qry is
    ''' appended with " and ", so id=7 with qry "x=1" gives the filter "id=7 and x=1".
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            ' imbNuevo_Click does not read its arguments, so Nothing is passed for both.
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        If Request.QueryString("qry") <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= Request.QueryString("qry")
        End If
    End Sub
    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click

        ' The mode is set before s_estadoInicial. On a postback that method does not reset the
        ' mode, so Duplicacion stays in place while the selection is cleared.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.Duplicacion
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub
End Class
