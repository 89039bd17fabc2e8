Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Reflection
Imports samm_logica

Partial Class frm_ort_motivoCancelacion
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

#Region "variables"

    ''' <summary>
    ''' Holds the tab views built by s_crearViews. It is recreated on every request in Page_Init and
    ''' added to the page, so it must exist before any method reads ActiveViewIndex or calls
    ''' FindControl on it. When no configuration row matches the page name, no MultiView is created.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' The main form user control, assigned in s_crearViews to the tab whose nombreControl equals
    ''' m_str_tabla. Many methods use it without a check, so the tab configuration is expected to
    ''' include that tab.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without path or extension, for example "ort_motivoCancelacion". It is the key
    ''' for permissions, control file names, popups and export links.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed from the role's permissions on each Load and read by s_seleccionarItemGrilla when
    ''' deciding whether delete can be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean

#End Region
#Region "propiedades"

    ''' <summary>
    ''' Id of the current record, kept in ViewState so it survives postbacks; 0 means no record is
    ''' selected.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' Before any value is stored, ViewState returns Nothing, which converts to 0, so the
            ' property starts out as "no selection".
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

#End Region
#Region "eventos"
    ''' <summary>
    ''' Runs after PreInit has chosen the master page. Dynamic controls are rebuilt here on every
    ''' request so their view state and events can be restored.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Takes the last path segment and cuts it at ".aspx". For
        ' "/forms/ort/ort_motivoCancelacion.aspx" this gives "ort_motivoCancelacion". It must come
        ' before s_inicializarControles, which builds the tabs from this name.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        s_inicializarControles()
        ' s_accionBarra writes through popup, which here points at the page's own popupInterno.
        popup = popupInterno
    End Sub
    ''' <summary>
    ''' Button states are recalculated on every request because they depend on the current role and
    ''' company.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarBotones()
        If Not IsPostBack Then
            ' Query-string parameters set the grid filter before the first bind, so an "id"
            ' parameter limits the grid to that record.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            ' When the URL carries an id, the record is also selected after binding. This fills
            ' the detail panel and enables the toolbar.
            If Request.QueryString("id") <> "" Then
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As System.EventArgs) Handles barraHerramientas.AccionBarra
        ' The command argument is pipe-separated; s_accionBarra uses its second part as the
        ' resource and control name.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' In query mode the button runs the search with the form's filter. In any other mode it
        ' only returns the form to query mode and clears the selection, without rebinding the
        ' grid.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            s_enlazarGrilla(sender, New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro()))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
        End If
        s_estadoInicial()
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' The reset comes first. s_estadoInicial forces query mode only on the first load, so the
        ' creation mode set afterwards wins even when s_parametrosURL calls this on that first
        ' load.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.creacion
        s_llenarInformacion()
    End Sub

    ''' <summary>
    ''' Nothing is deleted here. The popup is opened, and the record is deactivated in popup_aceptar
    ''' once the user confirms with "eliminar".
    ''' </summary>
    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' The parameter is pipe-separated as action, message, table and id, for example
        ' "eliminar|<message>|ort_motivoCancelacion|12".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    ''' <summary>
    ''' Toggles the layout preference. If the layout is currently horizontal it stores "1", which
    ''' PreInit reads as vertical; otherwise it stores "0". The redirect makes PreInit and
    ''' s_crearViews pick the other master page and form control.
    ''' </summary>
    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim _Cookie As HttpCookie
        If f_bol_formularioHorizontal() = True Then
            _Cookie = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            _Cookie = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        ' The hundred-year expiry makes the layout choice persist across sessions.
        _Cookie.Expires = System.DateTime.Now.AddYears(100)
        Response.Cookies.Add(_Cookie)
        Response.Redirect(Request.RawUrl)
    End Sub

    ''' <summary>
    ''' The master page can only be chosen in PreInit. A value of "1" or an empty value gives the
    ''' vertical master, and any other value gives the horizontal one. s_crearViews applies the same
    ''' rule when choosing formsV or formsH, so the two must stay in step.
    ''' </summary>
    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As EventArgs)
        ' Overload used as a tab-click handler; the tab's control name arrives in CommandArgument.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' Central selection routine, reached from grid clicks, a URL id, saved records and searches
    ''' that return a single row.
    ''' </summary>
    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, ByVal e As EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Link parameters for the files action include table and id, for example
        ' "archivos,t=arc&tab=ort_motivoCancelacion&id=12".
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' Rebinds the tab that is already active to the new record. View IDs are "svw_" plus the
        ' control name, so dropping the first four characters turns "svw_ort_motivoCancelacion"
        ' back into "ort_motivoCancelacion".
        s_mostrarTab(Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar = True Then
            ' Delete needs the permission and also a uid that f_bln_registroPorDefecto does not
            ' flag. A Nothing uid is passed as an empty string.
            imbEliminar.Enabled = Not samm_logica.Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Sorting and paging change which rows are shown, so the selection is cleared in both cases.
    ''' </summary>
    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Ordenar
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles griPrincipal.Paginar
        s_estadoInicial()
    End Sub

#End Region
#Region "funciones"

    ''' <summary>
    ''' Called on every Load, after Page_Init has set m_str_tabla and m_obj_formulario.
    ''' </summary>
    Public Sub s_inicializarBotones()
        Dim _seg As New Seguridad()
        _seg.s_setPermisos(f_str_rolActual())

        m_bln_puedeEliminar = _seg.f_bln_tienePermiso(m_str_tabla, "eliminar")
        imbImprimir.Enabled = _seg.f_bln_tienePermiso(m_str_tabla, "imprimir")
        imbExportar.Enabled = _seg.f_bln_tienePermiso(m_str_tabla, "exportar")
        imbBuscar.Enabled = _seg.f_bln_tienePermiso(m_str_tabla, "buscar")
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled

        ' The print script is set only on the first load; on postbacks the button keeps its
        ' current value.
        imbImprimir.OnClientClick() = IIf(Not Page.IsPostBack, "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;", imbImprimir.OnClientClick())

        ' In a leaf company, create and share follow the role's permissions. Outside a leaf
        ' company, a multi-company table has creation disabled and share left unchanged; other
        ' tables follow the permissions.
        If f_bln_empresaActualEsHoja() = True Then
            imbNuevo.Enabled = _seg.f_bln_tienePermiso(m_str_tabla, "crear")
            imbCompartir.Enabled = _seg.f_bln_tienePermiso(m_str_tabla, "compartir")
        Else
            If samm_logica.Aplicacion.f_bol_tablaMultiempresa("ort_motivoCancelacion") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = _seg.f_bln_tienePermiso(m_str_tabla, "crear")
                imbCompartir.Enabled = _seg.f_bln_tienePermiso(m_str_tabla, "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = _seg.f_bln_tienePermiso(m_str_tabla, "duplicar")
        ' The form takes its create right from the button, after the company rules above have been
        ' applied.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled

        imbCompartir.OnClientClick() = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        m_obj_formulario.a_bln_puedeEditar = _seg.f_bln_tienePermiso(m_str_tabla, "editar")

        ' The icon shows the layout the button would switch to.
        If f_bol_formularioHorizontal() = True Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If

        ' The help link passes the page file name, for example frm=ort_motivoCancelacion.aspx.
        imbAyuda.OnClientClick = "window.open('" & web.f_str_sitioWeb & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Order matters here. The views must exist, and m_obj_formulario be set, before the detail
    ''' panel is filled and before s_estadoInicial touches the form, tabs and toolbar.
    ''' </summary>
    Public Sub s_inicializarControles()
        s_crearViews()
        s_llenarInformacion()
        ' The MultiView is added to the content placeholder on every request so it is in the
        ' control tree before view state is loaded.
        Page.Master.FindControl("form1").FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        barraHerramientas.s_enlazar(False)

        ' On postbacks the selection comes back from view state instead of being reset.
        If Not IsPostBack Then
            s_estadoInicial()
        End If
    End Sub

    Public Sub s_llenarInformacion()
        ' The detail table is rendered to plain HTML for the info panel, which also receives the
        ' table name and the current id. This runs again whenever the selection changes.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Builds a one-row, one-cell table holding two label/value pairs, reason and code, for the
    ''' record in a_int_idRegistroSeleccionado.
    ''' </summary>
    Public Function f_tbl_Informacion() As Table
        Dim _tbl_tabla As New Table
        Dim _tbc_celda As TableCell
        Dim _tbr_fila As New TableRow


        _tbc_celda = New TableCell()
        ' Loads the record for the current id and user; with no selection the id passed is 0.
        Dim _ort_motivoCancelacion As New capadatos.samm_datos.ort_motivoCancelacion(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        'Aquí se llenan los datos de acuerdo al registro seleccionado
        With _ort_motivoCancelacion
            _tbc_celda.Controls.Add(New LiteralControl("<br/>"))

            Dim _lbl_contenido As New Label
            Dim _lbl_etiqueta As New Label

            _lbl_contenido.CssClass = "lbl_textoInformacion"
            _lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"

            _lbl_etiqueta.Text = Resources.res_metadata.ort_motivocancelacion_motivocancelacion & ": "
            _lbl_contenido.Text = .a_str_motivoCancelacion
            _tbc_celda.Controls.Add(_lbl_etiqueta)
            _tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            _tbc_celda.Controls.Add(_lbl_contenido)
            _tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            _lbl_contenido = New Label
            _lbl_etiqueta = New Label
            _lbl_contenido.CssClass = "lbl_textoInformacion"
            _lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
            _lbl_etiqueta.Text = Resources.res_metadata.ort_motivocancelacion_motivocancelacion_codigo & ": "
            _lbl_contenido.Text = .a_str_motivoCancelacion_codigo
            _tbc_celda.Controls.Add(_lbl_etiqueta)
            _tbc_celda.Controls.Add(New LiteralControl("<br/>"))
            _tbc_celda.Controls.Add(_lbl_contenido)
        End With
        _ort_motivoCancelacion = Nothing
        _tbr_fila.Controls.Add(_tbc_celda)

        _tbl_tabla.Controls.Add(_tbr_fila)

        Return _tbl_tabla
    End Function

    ''' <summary>
    ''' Activates the view "svw_" plus the name, then calls that control's s_enlazar by reflection
    ''' with the current id. Every tab control is therefore expected to have a public s_enlazar that
    ''' takes the record id.
    ''' </summary>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        m_mvw.SetActiveView(CType(m_mvw.FindControl("svw_" & p_str_nombreControl), View))

        Dim _obj_control As Object = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)
        Dim _mth_metodo As MethodInfo = _obj_control.GetType.GetMethod("s_enlazar")

        Try
            ' Invoke wraps any exception from the target method, so the catch rethrows with the
            ' inner exception's message and object.
            _mth_metodo.Invoke(_obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch _ex As Exception
            Throw New Exception("Error no controlado: " + _ex.InnerException.Message(), _ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the tabs from configuration. It first finds the type-3 row whose nombreControl is
    ''' this page name, then creates one View for each type-1 child of that row, in "orden" order.
    ''' </summary>
    Public Sub s_crearViews()
        ' Single quotes in the page name are doubled before it is placed inside the quoted filter
        ' value.
        Dim _dtt_tablas As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        Dim _int_contador As Integer = 0
        If _dtt_tablas.Rows.Count > 0 Then
            Dim _int_id As Integer = _dtt_tablas.Rows(0)("id")
            _dtt_tablas = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & _int_id, "orden", "", "")
            ' Para cada tab se crea una view
            m_mvw = New MultiView
            For Each _dtr_tabla As DataRow In _dtt_tablas.Rows
                Dim _svw_fila As New View
                _svw_fila.ID = "svw_" & _dtr_tabla("nombreControl")
                Dim _tbl_tabla As New Table
                _tbl_tabla.CellPadding = 0
                _tbl_tabla.CellSpacing = 0
                _tbl_tabla.Width = New UI.WebControls.Unit(100, UnitType.Percentage)
                Dim _tbr_fila As New TableRow
                Dim _tbc_celda As New TableCell
                _tbc_celda.ColumnSpan = 3
                _tbc_celda.CssClass = "tbl_marcoFormulario"
                Dim _str_tabla_Temp As String
                Dim _ctl_control As Control

                ' Child tabs load from controles/ort. The tab named like the page is the main
                ' form, loaded from formsH or formsV by the same cookie rule PreInit uses.
                If _dtr_tabla("nombreControl") <> m_str_tabla Then
                    _str_tabla_Temp = _dtr_tabla("nombreControl")
                    _ctl_control = LoadControl("../../controles/ort/" & _str_tabla_Temp & ".ascx")
                Else
                    _str_tabla_Temp = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            _ctl_control = LoadControl("../../controles/formsH/" & _str_tabla_Temp & ".ascx")
                        Else
                            _ctl_control = LoadControl("../../controles/formsV/" & _str_tabla_Temp & ".ascx")
                        End If
                    Else
                        _ctl_control = LoadControl("../../controles/formsV/" & _str_tabla_Temp & ".ascx")
                    End If
                    ' The main form is kept for the rest of the page, and its ActualizaGrilla
                    ' event is wired to rebind the grid.
                    m_obj_formulario = _ctl_control
                    AddHandler CType(_ctl_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If
                ' The control ID equals the tab name so s_mostrarTab can find it after "svw_" plus
                ' the name.
                _ctl_control.ID = _str_tabla_Temp
                _tbc_celda.Controls.Add(_ctl_control)
                _tbr_fila.Controls.Add(_tbc_celda)
                _tbl_tabla.Controls.Add(_tbr_fila)

                ' The second row is a footer made of a left corner image, a styled middle cell and
                ' a right corner image, with both corner cells 8 px wide.
                _tbr_fila = New TableRow

                _tbc_celda = New TableCell

                Dim _img_esquina As New Image()
                _img_esquina.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                _tbc_celda.Controls.Add(_img_esquina)
                _tbc_celda.HorizontalAlign = HorizontalAlign.Left
                _tbc_celda.Width = New UI.WebControls.Unit(8, UnitType.Pixel)

                _tbr_fila.Controls.Add(_tbc_celda)

                _tbc_celda = New TableCell
                _tbc_celda.CssClass = "td_pieFormulario"
                _tbr_fila.Controls.Add(_tbc_celda)

                _tbc_celda = New TableCell
                _img_esquina = New Image()
                _img_esquina.ImageUrl = "../../images/interfaz/pieFormDer.png"
                _tbc_celda.Controls.Add(_img_esquina)
                _tbc_celda.HorizontalAlign = HorizontalAlign.Right
                _tbc_celda.Width = New UI.WebControls.Unit(8, UnitType.Pixel)
                _tbr_fila.Controls.Add(_tbc_celda)

                _tbl_tabla.Controls.Add(_tbr_fila)

                _svw_fila.Controls.Add(_tbl_tabla)
                m_mvw.Views.Add(_svw_fila)
                _int_contador = _int_contador + 1
            Next
            ' The first tab in "orden" is the one shown initially.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    Public Sub s_enlazarGrilla(ByVal sender As Object, ByVal e As EventArgs)
        Dim _str_filtro As String = ""
        ' The filter comes from the argument of an "ActualizaGrilla" command. A "GuardarRegistro"
        ' command or any other call reuses the grid's current filter.
        If Not e Is Nothing AndAlso TypeOf (e) Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                _str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                _str_filtro = griPrincipal.a_str_filtro
                ' After a save, when the sort column is modification date or not set, the saved
                ' record is moved to index 0 so it can be highlighted there.
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                griPrincipal.a_int_valorSeleccionado = m_obj_formulario.a_int_idRegistroSeleccionado()
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", m_obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            _str_filtro = griPrincipal.a_str_filtro
        End If
        If _str_filtro Is Nothing Then
            _str_filtro = ""
        End If
        ' The filter travels in the export URL with the sequences "'%" and "%'" replaced by tokens
        ' before lone quotes are. If the order were reversed, the quotes in those pairs would
        ' already have been replaced.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & m_str_tabla & "&f=" & _str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39") & "','_blank');return false;"

        CType(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()
        ' The first query returns only "count(*) as cuenta", which the grid uses as its total for
        ' paging.
        Dim _dtt_motivoCancelacion As DataTable = capadatos.samm_datos.ort_motivoCancelacion.f_dttort_motivoCancelaciones(_str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("ort_motivoCancelacion"))
        griPrincipal.s_establecerCantidadTotalRegistros(_dtt_motivoCancelacion.Rows(0)("cuenta"))
        ' The second query fetches the rows, newest modification first. The column list starts
        ' with the top clause from f_str_topBusquedas, and the company filter applies only to
        ' multi-company tables.
        _dtt_motivoCancelacion = capadatos.samm_datos.ort_motivoCancelacion.f_dttort_motivoCancelaciones(_str_filtro, " fechaModificacion DESC ", samm_logica.Aplicacion.f_str_topBusquedas(_str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("ort_motivoCancelacion", False, True, False), IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("ort_motivoCancelacion"), f_str_empresaActual(), ""))
        griPrincipal.a_str_filtro = _str_filtro
        griPrincipal.s_enlazar(_dtt_motivoCancelacion, False)

        ' Exactly one result outside creation mode is selected automatically. For example, a URL
        ' filter "id=12" opens record 12 straight away.
        If _dtt_motivoCancelacion.Rows.Count = 1 And Not m_obj_formulario.a_enu_estadoFormulario() = enu_estadoFormulario.creacion Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", _dtt_motivoCancelacion.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection in the page, the grid (index -1) and the form, then shows the main tab
    ''' and disables delete, tab links and the toolbar.
    ''' </summary>
    Public Sub s_estadoInicial()
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado() = 0
        ' Query mode is forced only on the first load, so on postbacks the form keeps the mode its
        ' caller set, such as duplicar in imbDuplicar_Click.
        If Not Page.IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta
        End If
        s_mostrarTab(m_str_tabla)
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)

        s_removerSeleccionGrilla(griPrincipal)
    End Sub


    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' The resource prefix is the first three characters of the folder segment. For
        ' ".../forms/ort/page.aspx" that segment is "ort/", which gives "ort".
        Dim _str_recurso As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim _res_general As New System.Resources.ResourceManager("Resources.res_etiquetas_" & _str_recurso, System.Reflection.Assembly.Load("App_GlobalResources"))

        ' The command's second part is both the resource key for the title and the name of the
        ' control loaded from "<prefix>/<name>.ascx".
        popup.a_str_titulo() = _res_general.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control() = _str_recurso & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible() = True
    End Sub

    ''' <summary>
    ''' A confirmed delete sets active to False through f_strActivar rather than removing the row. A
    ''' non-empty error string is raised as an exception.
    ''' </summary>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As EventArgs) Handles popupInterno.aceptar
        If Not e Is Nothing Then
            Dim _str_error As String
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" Then
                If CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                    _str_error = ""
                    Dim _ObjtablaBD As New capadatos.samm_datos.ort_motivoCancelacion(f_int_usuarioActual())

                    _ObjtablaBD.a_int_id = a_int_idRegistroSeleccionado()
                    _ObjtablaBD.a_bol_active = False
                    _str_error = _ObjtablaBD.f_strActivar(Nothing)
                    If _str_error <> "" Then
                        Throw New Exception(_str_error)
                    End If
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.consulta
                    ' The grid is rebound first, which may auto-select a single remaining row;
                    ' s_estadoInicial then clears that selection.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If

            End If
            ' The detail panel is refreshed for every accept that carries arguments, not only for
            ' deletes.
            CType(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

    ''' <summary>
    ''' Three parameters are read here. "nuevo=1" opens creation mode; "id" presets the selection
    ''' and the filter "id=&lt;id&gt;"; "qry" is appended with " and ", so id=12 with qry "x=1"
    ''' gives "id=12 and x=1".
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If
        If Request.QueryString("id") <> "" Then
            ' CInt expects a numeric id and throws on any other text.
            a_int_idRegistroSeleccionado = CInt(Request.QueryString("id"))
            griPrincipal.a_int_valorSeleccionado() = CInt(Request.QueryString("id"))
            griPrincipal.a_str_filtro = "id=" & Request.QueryString("id")
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If
        If Request.QueryString("qry") <> "" Then
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro = griPrincipal.a_str_filtro & " and "
            End If
            griPrincipal.a_str_filtro = griPrincipal.a_str_filtro & Request.QueryString("qry")
        End If
    End Sub


    Protected Sub imbDuplicar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbDuplicar.Click
        ' Duplicate mode is set before the reset. On this postback s_estadoInicial leaves the mode
        ' alone while it clears the selection.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region
End Class
