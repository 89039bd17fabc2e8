Imports System.Web
Imports System.Web.UI.WebControls
Imports samm_web

Namespace samm_controles
Partial Class controles_rep_arbol
    Inherits System.Web.UI.UserControl
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
    ''' <summary>
    ''' A flat table of reports plus generated category rows. It is rebuilt on every Load, and
    ''' s_crearNodos and f_str_urlPrimerNodo rebuild it if it is Nothing.
    ''' </summary>
    Private m_dtt_reportes As DataTable

    Public Event seleccionar As EventHandler

    ''' <summary>
    ''' Selecting a report leaf reloads the indicator page with the chosen report id and the carried
    ''' query values.
    ''' </summary>
    Protected Sub trv_reportes_SelectedNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv_reportes.SelectedNodeChanged
        Response.Redirect(getIndicadorPage() & f_str_url())
    End Sub

    ''' <summary>
    ''' Populate-on-demand: a node's children are the rows whose id_categoria equals the node's
    ''' value, so the root (value 0) gets the top-level categories.
    ''' </summary>
    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_reportes.TreeNodePopulate
        s_crearNodos(e.Node.ChildNodes, CInt(e.Node.Value))
    End Sub

    ''' <summary>
    ''' The table is built and the export button's visibility is set on every request. The button
    ''' depends on the current role's profile having the "rep_exportemasivo" catalogue permission.
    ''' Tree setup, which may redirect, happens only on the first request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        m_dtt_reportes = f_dtt_crearTablaReportes()

        Dim tienePermiso As Boolean
        Dim sg As New samm_logica.Seguridad
        sg.s_setPermisos(CInt(web.f_str_rolActual()))
        tienePermiso = sg.f_bol_tienePermisoCatalogo(sg.a_int_idPerfil, "rep_exportemasivo", "rep_exportemasivo")

        btn_exportar.Visible = tienePermiso

        If Not IsPostBack Then
            s_inicializarControles()
            s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' Runs at PreRender, after the tree's populate and select events have been handled.
    ''' </summary>
    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        s_abrirCarpetaNodoSeleccionado()
    End Sub

    ''' <summary>
    ''' Depth-first search. Nodes that have children are recursed into, and only leaves are compared
    ''' with the id. It returns the ValuePath of the first matching leaf, which is the full path
    ''' from the root (for example "0/3/42"), or "" when no leaf matches.
    ''' </summary>
    Private Function f_str_path(ByVal p_int_idReporte As Integer, ByRef p_nodes As TreeNodeCollection) As String
        Dim path As String = ""
        For Each nd As TreeNode In p_nodes
            If nd.ChildNodes.Count > 0 Then
                path = Me.f_str_path(p_int_idReporte, nd.ChildNodes)
                If path <> "" Then
                    Return path
                End If
            Else
                If nd.Value = p_int_idReporte Then
                    Return nd.ValuePath
                End If
            End If
        Next
        Return path
    End Function

    ''' <summary>
    ''' ExpandAll forces every on-demand node to populate so the search can see all leaves. The tree
    ''' is then collapsed and re-expanded segment by segment: for "0/3/42" it expands 0, then 3, and
    ''' the last segment 42 ends the walk.
    ''' </summary>
    Private Sub s_abrirCarpetaNodoSeleccionado()
        If Request.QueryString("r") <> "" Then
            trv_reportes.ExpandAll()

            Dim val_path As String = f_str_path(CInt(Request.QueryString("r")), trv_reportes.Nodes(0).ChildNodes)
            Dim nodes As TreeNodeCollection = trv_reportes.Nodes
            Dim pnode As TreeNode = Nothing

            trv_reportes.CollapseAll()

            While val_path <> ""
                If val_path.Contains("/") Then
                    For Each nd As TreeNode In nodes
                        If val_path.Substring(0, val_path.IndexOf("/")) = nd.Value AndAlso nd.ChildNodes.Count > 0 Then
                            nd.Expand()
                            pnode = nd
                            val_path = val_path.Substring(val_path.IndexOf("/") + 1)
                            Exit For
                        End If
                    Next
                Else
                    For Each nd As TreeNode In nodes
                        If val_path = nd.Value Then
                            nd.Expand()
                            pnode = nd
                            val_path = ""
                            Exit For
                        End If
                    Next
                End If
                If pnode IsNot Nothing Then
                    nodes = pnode.ChildNodes
                End If
            End While

            ' acep=1, which f_str_urlPrimerNodo adds for format reports, collapses the whole tree.
            If Request.QueryString("acep") = "1" Then
                trv_reportes.Nodes(0).Collapse()
            End If
        End If
    End Sub

    ''' <summary>
    ''' On a first visit without r or noreporte, it redirects straight to the first report;
    ''' otherwise it only sizes the panel.
    ''' </summary>
    Private Sub s_inicializarControles()
        If f_bln_marcarPrimerNodo() Then
            Response.Redirect(getIndicadorPage() & f_str_urlPrimerNodo())
        Else
            s_calculaAlto()
        End If
    End Sub

    ''' <summary>
    ''' The height is the screen height from the cookie minus 45 px, and 600 px when the cookie is
    ''' missing or not numeric: a cookie of 900 gives "855px".
    ''' </summary>
    Private Sub s_calculaAlto()
        Dim intAltoReal As Integer
        Dim intAlto As Integer = 45
        intAltoReal = 600

        If Request.Cookies("samm_altoPantalla") IsNot Nothing AndAlso IsNumeric(Request.Cookies("samm_altoPantalla").Value) Then
            intAltoReal = CInt(Request.Cookies("samm_altoPantalla").Value) - intAlto
        End If

        div_arbol.Style("height") = intAltoReal.ToString & "px"
    End Sub

    Public Sub s_enlazar()
        s_crearArbol()
    End Sub


    ''' <summary>
    ''' The same URL as a selection, with a flag that asks the target page for a bulk Excel export.
    ''' </summary>
    Public Sub s_exportarMasivamente(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_exportar.Click
        Response.Redirect(getIndicadorPage() & f_str_url() & "&exportarmasivoExcel=1")
    End Sub

    Private Sub s_crearArbol()
        Dim nodo As New TreeNode("TODOS", 0)
        nodo.SelectAction = TreeNodeSelectAction.Expand
        nodo.PopulateOnDemand = True

        nodo.ImageUrl = "../../images/interfaz/spacer.gif"

        trv_reportes.Nodes.Add(nodo)
    End Sub


    ''' <summary>
    ''' Category rows become expandable folders that populate on demand. They are collapsed when a
    ''' report is requested through r, so that s_abrirCarpetaNodoSeleccionado decides what opens,
    ''' and expanded otherwise. Report rows become selectable leaves, and the one matching r is
    ''' selected.
    ''' </summary>
    Private Sub s_crearNodos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer)
        Dim nodo As TreeNode
        Dim subnodo As TreeNode

        If m_dtt_reportes Is Nothing Then
            m_dtt_reportes = f_dtt_crearTablaReportes()
        End If

        Dim vw As New DataView(m_dtt_reportes, "id_categoria=" & p_int_value, "", DataViewRowState.CurrentRows)

        For Each row As DataRow In vw.ToTable.Rows
            If row("esCategoria") <> 0 Then
                nodo = New TreeNode(row("rep_categoria_categoria"), row("id"))
                nodo.SelectAction = TreeNodeSelectAction.Expand

                nodo.PopulateOnDemand = True

                nodo.ImageUrl = "~/images/iconos/folder.gif"

                If Request.QueryString("r") <> "" Then
                    nodo.Collapse()
                Else
                    nodo.Expand()
                End If

                p_tnc_nodos.Add(nodo)
            Else
                subnodo = New TreeNode(row("reporte"), row("id"))
                subnodo.SelectAction = TreeNodeSelectAction.Select

                If row("basica") Then
                    subnodo.ImageUrl = "../../images/iconos/reporte_basico.gif"
                End If
                p_tnc_nodos.Add(subnodo)

                If Request.QueryString("r") <> "" Then
                    If row("id") = Request.QueryString("r") Then
                        subnodo.Select()
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' r always comes from the tree's selection and key is always carried, even when empty; id and
    ''' t are carried only when present.
    ''' </summary>
    Private Function f_str_url() As String
        Dim str_url As String
        str_url = "?r=" & trv_reportes.SelectedValue & "&key=" & Request.QueryString("key")
        If Request.QueryString("id") <> "" Then
            str_url = str_url & "&id=" & Request.QueryString("id")
        End If

        If Request.QueryString("t") <> "" Then
            str_url = str_url & "&t=" & Request.QueryString("t")
        End If

        Return str_url
    End Function

    ''' <summary>
    ''' Reports that pass f_str_filtro are loaded as rows with escategoria 0. Then each category
    ''' that directly holds one of them is added, together with its ancestors, so the tree shows
    ''' only branches that lead to a report.
    ''' </summary>
    Private Function f_dtt_crearTablaReportes() As DataTable
        Dim dtt_categorias As DataTable
        Dim dtt_reportes As DataTable
        Dim row_viejo As DataRow
        Dim vwCategoria As DataView

        dtt_reportes = capadatos.samm_datos.rep_reporte_categoria.f_dttrep_reporte_categorias(f_str_filtro(), "id_categoria asc,rep_reporte_orden asc", "id_categoria,rep_categoria_categoria,id_reporte as id,rep_reporte_reporte as reporte,rep_reporte_tieneGraficos as grafico,rep_reporte_esformato,0 as escategoria, rep_reporte_basica as basica", web.f_str_empresaActual("rep_reporte"))

        dtt_categorias = capadatos.samm_datos.rep_categoria.f_dttrep_categorias("", "", "id,id_categoria,categoria", web.f_str_empresaActual("rep_categoria"))
        vwCategoria = New DataView(dtt_reportes)

        For Each row_viejo In dtt_categorias.Rows
            vwCategoria.RowFilter = "id_categoria=" & row_viejo("id")
            If vwCategoria.Count > 0 Then
                s_agregaCategoria(dtt_categorias, dtt_reportes, CInt(row_viejo("id")), CInt(row_viejo("id_categoria")), CStr(row_viejo("categoria")))
            End If
        Next


        Return dtt_reportes
    End Function

    ''' <summary>
    ''' A category is added only if no category row with its id exists yet. AcceptChanges commits it
    ''' so the next lookup sees it. It then climbs to the parent while the parent id is above 0: for
    ''' 7 under 3 under 0, it adds 7 and then 3. An existing category stops the climb because its
    ''' ancestors were added with it.
    ''' </summary>
    Private Sub s_agregaCategoria(ByVal p_dtt_categorias As DataTable, ByRef p_dtt_reportes As DataTable, _
                                  ByVal p_int_id_categoria As Integer, ByVal p_int_id_categoriaPadre As Integer, _
                                  ByVal p_str_nombreCategoria As String)
        Dim dv As New DataView(p_dtt_reportes, "escategoria<>0 and id=" & p_int_id_categoria, "", DataViewRowState.CurrentRows)

        If dv.Count = 0 Then
            Dim row As DataRow
            row = p_dtt_reportes.NewRow
            row("id_categoria") = p_int_id_categoriaPadre
            row("escategoria") = 1
            row("rep_categoria_categoria") = p_str_nombreCategoria
            row("id") = p_int_id_categoria
            row("reporte") = ""
            row("grafico") = False
            row("rep_reporte_esformato") = False

            p_dtt_reportes.Rows.Add(row)

            p_dtt_reportes.AcceptChanges()

            If p_int_id_categoriaPadre > 0 Then
                Dim view As New DataView(p_dtt_categorias, "id=" & p_int_id_categoriaPadre, "", DataViewRowState.CurrentRows)
                If view.Count > 0 Then
                    s_agregaCategoria(p_dtt_categorias, p_dtt_reportes, view(0)("id"), view(0)("id_categoria"), view(0)("categoria"))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a SQL filter text. Role 1 sees every active report, and other roles only reports
    ''' whose functionality belongs to their profile. t restricts the category, taken from the
    ''' document's subtype code when t names doc_documento and id is given. Each of the letters r, f
    ''' and i in key adds an alternative; for example "rf" gives " and (rep_reporte_esFormato=0 or
    ''' rep_reporte_esFormato=1)". When key holds all three letters, it adds no restriction.
    ''' </summary>
    Public Function f_str_filtro() As String
        Dim str_filtro As String

        'filtro de roles-reportes

        str_filtro = "active=1 and id_reporte in (select id from rep_reporte where active=1 "
        If web.f_str_rolActual = 1 Then
            str_filtro = str_filtro & ")"
        Else
            str_filtro = str_filtro & "and id_funcionalidad in (select id_funcionalidad from seg_perfil_funcionalidad where active=1 and id_perfil=" & web.f_str_rolActual & "))"
        End If

        If Request.QueryString("t") <> "" Then
            If Request.QueryString("t").Contains("doc_documento") And Not Request.QueryString("id") = "" Then
                str_filtro = str_filtro & " and reporte_categoria='" & (New capadatos.samm_datos.doc_subtipoDocumento(New capadatos.samm_datos.doc_documento(CInt(Request.QueryString("id")), -1).a_int_id_subtipoDocumento, -1)).a_str_subtipoDocumento_codigo & "'"
            Else
                str_filtro = str_filtro & " and reporte_categoria='" & Request.QueryString("t").Replace("'", "''") & "'"
            End If
        End If

        If Request.QueryString("key") <> "" Then
            If Not (Request.QueryString("key").Contains("r") And Request.QueryString("key").Contains("f") And Request.QueryString("key").Contains("i")) Then
                str_filtro = str_filtro & " and ("
                Dim banCuandoFalso As Boolean = False
                If Request.QueryString("key").Contains("r") Then
                    str_filtro = str_filtro & IIf(banCuandoFalso, "or ", "") & "rep_reporte_esFormato=0"
                    banCuandoFalso = True
                End If
                If Request.QueryString("key").Contains("f") Then
                    str_filtro = str_filtro & IIf(banCuandoFalso, " or ", "") & "rep_reporte_esFormato=1"
                    banCuandoFalso = True
                End If

                If Request.QueryString("key").Contains("i") Then
                    str_filtro = str_filtro & IIf(banCuandoFalso, " or ", "") & "id_reporte in (select id_reporte from rep_indicador where active=1)"
                    banCuandoFalso = True
                End If
                str_filtro = str_filtro & ")"
            End If
        End If

        Return str_filtro
    End Function

    ''' <summary>
    ''' Takes the first report row the view returns and adds acep=1 when that report is a format, or
    ''' uses noreporte=1 when there are none. Every other incoming query key is appended
    ''' URL-encoded.
    ''' </summary>
    Public Function f_str_urlPrimerNodo() As String
        If m_dtt_reportes Is Nothing Then
            m_dtt_reportes = f_dtt_crearTablaReportes()
        End If
        Dim url As String
        Dim vw As New DataView(m_dtt_reportes, "escategoria=0", "", DataViewRowState.CurrentRows)
        url = ""
        If vw.Count > 0 Then
            url = "?r=" & vw(0)("id")
            If (New capadatos.samm_datos.rep_reporte(CInt(vw(0)("id")), -1)).a_bol_esFormato Then
                url = url & "&acep=1"
            End If
        Else
            url = "?noreporte=1"
        End If
        For Each key As String In Request.QueryString.AllKeys
            If key <> "r" Then
                url = url & "&" & key & "=" & HttpUtility.UrlEncode(Request.QueryString(key))
            End If
        Next

        Return url
    End Function

    ''' <summary>
    ''' Because the redirect target always carries r or noreporte, the first-node redirect happens
    ''' at most once.
    ''' </summary>
    Public Function f_bln_marcarPrimerNodo() As Boolean
        If Request.QueryString("r") = "" And Request.QueryString("noreporte") = "" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' When the reportePredeterminado setting is present, it must contain a slash, and the segment
    ''' after the first slash is used: "rep/rep_indicador.aspx" gives "rep_indicador.aspx".
    ''' </summary>
    Private Function getIndicadorPage() As String
        Dim reportePredeterminado = System.Configuration.ConfigurationManager.AppSettings("reportePredeterminado")
        If (String.IsNullOrEmpty(reportePredeterminado)) Then
            reportePredeterminado = "rep_indicador.aspx"
        Else
            reportePredeterminado = reportePredeterminado.Split("/")(1)
        End If
        Return reportePredeterminado
    End Function
End Class
End Namespace
