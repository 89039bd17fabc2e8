' Shows product families as an expandable tree, builds child nodes only when a node is expanded,
' and bolds the nodes that match the filter held in a_str_filtro. s_enlazar loads the whole family
' table and creates the root node with value 0. The TreeNodePopulate handler then adds the
' children of each node from that table by matching id_familia to the parent's id. Selecting a
' node stores its id, works out whether it has children, and raises seleccionar. After binding or
' selecting, only the path to the selected node and the paths to filtered nodes are left expanded.
Imports samm_web.web
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class controles_gen_inc_familia
    Inherits Componente

    ''' <summary>
    ''' This table is a plain field, so it is empty again on every postback until s_enlazar or the
    ''' selection handler loads it.
    ''' </summary>
    Private m_dtt_familia As DataTable
    Private m_str_familiaFiltro As String = "", m_str_codigoFiltro As String = ""
    Private m_int_idFamiliaFiltro As Integer = 0
    ''' <summary>
    ''' ValuePath of each node that s_crearNodos bolded. s_enlazar expands the ancestors of each of
    ''' these paths.
    ''' </summary>
    Private m_str_filtrados As New ArrayList

    Public Property a_str_filtro() As String
        Get
            ' The filter text persists in ViewState under a key that differs from the property
            ' name.
            Return CStr(ViewState("a_str_filtroGrillaPrincipal"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_filtroGrillaPrincipal") = value
        End Set
    End Property

    Public Property a_bol_nodoHoja() As Boolean
        Get
            ' CBool of a missing ViewState entry gives False, so before any selection the node is
            ' treated as not a leaf.
            Return CBool(ViewState("a_bol_nodoHoja"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_nodoHoja") = value
        End Set
    End Property

    Public Event seleccionar As EventHandler

    Protected Overridable Sub OnSeleccionar(ByVal e As System.EventArgs)
        RaiseEvent seleccionar(Me, e)
    End Sub

    Protected Sub trv_SelectedNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.SelectedNodeChanged

        ' The root node has value 0, so selecting it skips everything except collapsing the tree.
        a_int_idRegistro = CInt(trv.SelectedNode.Value)
        If (a_int_idRegistro > 0) Then
            ' Re-enables selection on every other node before blocking it on this one, so only the
            ' current node is not clickable.
            s_hablilitarNodos(trv.Nodes)
            trv.SelectedNode.SelectAction = TreeNodeSelectAction.None
            If m_dtt_familia Is Nothing Then
                ' The table is reloaded here because the field does not survive the postback that
                ' fired this event.
                m_dtt_familia = gen_familia.f_dttgen_familias("", "", "id, familia, familia_codigo, id_familia,gen_familia_padre_familia_codigo", CStr(IIf(Aplicacion.f_bol_tablaMultiempresa("gen_familia"), f_str_empresaActual, "")))
            End If
            ' A node is a leaf when no row names it as its id_familia. For example, if selected id
            ' 12 never appears as a parent, a_bol_nodoHoja becomes True.
            If New DataView(m_dtt_familia, "id_familia=" & a_int_idRegistro, "", DataViewRowState.CurrentRows).Count = 0 Then
                a_bol_nodoHoja = True
            Else
                a_bol_nodoHoja = False
            End If

            ' Subscribers receive a CommandEventArgs whose argument is the selected node's value
            ' string.
            OnSeleccionar(New CommandEventArgs("seleccionar", trv.SelectedNode.Value))
        End If
        s_ocultarInnecesarios()
    End Sub

    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As TreeNodeEventArgs) Handles trv.TreeNodePopulate
        ' The expanded node's value is its family id, so its children are the rows whose
        ' id_familia equals that id.
        s_crearNodos(e.Node.ChildNodes, CInt(e.Node.Value))
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)
        ' The company id is passed only when gen_familia is configured as multi-company; otherwise
        ' an empty string is passed.
        m_dtt_familia = gen_familia.f_dttgen_familias("", "", "id, familia, familia_codigo, id_familia,gen_familia_padre_familia_codigo", CStr(IIf(Aplicacion.f_bol_tablaMultiempresa("gen_familia"), f_str_empresaActual, "")))
        s_crearArbol()
        s_ocultarInnecesarios()
        For Each str_filtro As String In m_str_filtrados
            s_ocultarInnecesariosFiltro(str_filtro)
        Next
    End Sub

    Private Sub s_crearArbol()
        trv.Nodes.Clear()
        If trv.Nodes.Count = 0 Then
            ' The filter fields must be parsed before any child is created, because s_crearNodos
            ' reads them to decide which nodes to bold.
            s_establecerVariablesFiltro()
            Dim nodo As TreeNode
            ' The root's value 0 matches the id_familia of top-level families, so populating it
            ' yields the first level.
            nodo = New TreeNode("familia", "0")
            nodo.SelectAction = TreeNodeSelectAction.Select
            nodo.PopulateOnDemand = True
            nodo.Expand()
            trv.Nodes.Add(nodo)
        End If
    End Sub

#Region "Metodos privados"

    Private Sub s_establecerVariablesFiltro()
        Dim str_filtro As String = a_str_filtro
        ' Splits the filter into at most three pieces on " and ". Each piece is checked in this
        ' order because "familia" is also part of "id_familia" and "familia_codigo". For example,
        ' "familia like '%tubo%' and id_familia=5" gives "tubo" for the name filter and 5 for the
        ' parent id.
        For Each buscar As String In Split(str_filtro, " and ", 3)
            If buscar.Contains("id_familia") Then
                ' Expects an "=" in the piece. The number after it becomes the parent-id filter.
                m_int_idFamiliaFiltro = CInt(buscar.Split("="c)(1))
            ElseIf buscar.Contains("familia_codigo") Then
                ' Takes the text between the first and second "%" of a like clause, so the piece
                ' must contain a "%".
                m_str_codigoFiltro = buscar.Split("%"c)(1)
            ElseIf buscar.Contains("familia") Then
                m_str_familiaFiltro = buscar.Split("%"c)(1)
            End If
        Next
    End Sub

    Private Sub s_crearNodos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer)
        Dim dww_vista As New DataView(m_dtt_familia, "id_familia=" & p_int_value, "", DataViewRowState.CurrentRows)
        For i As Int16 = 0 To CShort(dww_vista.Count - 1)
            Dim nodo As TreeNode
            Dim cod As String = ""
            If (dww_vista(i)("gen_familia_padre_familia_codigo").ToString() <> "") And (dww_vista(i)("gen_familia_padre_familia_codigo").ToString().Length < dww_vista(i)("familia_codigo").ToString().Length) Then
                cod = dww_vista(i)("familia_codigo").ToString().Substring(dww_vista(i)("gen_familia_padre_familia_codigo").ToString().Length + 1)
            Else
                cod = dww_vista(i)("familia_codigo").ToString()
            End If
            ' The label is the HTML-encoded name followed by the code in parentheses with hyphens
            ' removed. For example, "Tubos" with code "01-02" shows as "Tubos(0102)". The node
            ' value is the row id.
            nodo = New TreeNode(System.Web.HttpUtility.HtmlEncode(CStr(dww_vista(i)("familia") & "(" & dww_vista(i)("familia_codigo").ToString().Replace("-", "") & ")")), CStr(dww_vista(i)("id")))
            nodo.SelectAction = TreeNodeSelectAction.Select
            nodo.PopulateOnDemand = True
            nodo.Expand()
            ' Re-selects the node whose id matches the stored a_int_idRegistro when its level is
            ' populated. All other nodes start collapsed.
            If CDbl(nodo.Value) = a_int_idRegistro Then
                nodo.Select()
            Else
                nodo.Collapse()
            End If

            If m_str_familiaFiltro <> "" Then
                ' Matching is a case-insensitive substring test. Each filter that matches wraps
                ' the text in another bold tag, so a node can end up with nested tags.
                If dww_vista(i)("familia").ToString().ToLower().Contains(m_str_familiaFiltro.ToLower()) Then
                    nodo.Text = "<b>" & nodo.Text & "</b>"
                End If
            End If
            If m_str_codigoFiltro <> "" Then
                If dww_vista(i)("familia_codigo").ToString().ToLower().Contains(m_str_codigoFiltro.ToLower()) Then
                    nodo.Text = "<b>" & nodo.Text & "</b>"
                End If
            End If
            If m_int_idFamiliaFiltro <> 0 Then
                ' The id filter bolds every child of the given parent, not the parent node itself.
                If p_int_value = m_int_idFamiliaFiltro Then
                    nodo.Text = "<b>" & nodo.Text & "</b>"
                End If
            End If
            ' The node is added before its ValuePath is read, so the recorded path includes its
            ' ancestors.
            p_tnc_nodos.Add(nodo)
            If nodo.Text.Contains("<b>") Then
                m_str_filtrados.Add(nodo.ValuePath)
            End If
        Next
    End Sub

    Private Sub s_hablilitarNodos(ByVal p_nodes As TreeNodeCollection)
        For Each nodo As TreeNode In p_nodes
            ' Recurses through the whole tree and makes every node except the current record
            ' selectable.
            If CDbl(nodo.Value) <> a_int_idRegistro Then
                nodo.SelectAction = TreeNodeSelectAction.Select
            End If
            s_hablilitarNodos(nodo.ChildNodes)
        Next
    End Sub

    Private Sub s_agregarNodo()
        Dim familia As gen_familia
        familia = New gen_familia(a_int_idRegistro, f_int_usuarioActual)

        Dim nv_familia As New gen_familia(f_int_usuarioActual)
        Dim str_msj As String = ""

        ' The new family is created as a child of the selected node. The tree is rebuilt only when
        ' the insert returns an empty message.
        nv_familia.a_int_id_familia = a_int_idRegistro
        str_msj = nv_familia.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
        If str_msj = "" Then
            s_actualizarArbol()
        End If
    End Sub

    Private Sub s_actualizarArbol()
        trv.Nodes.Clear()
        ' Clearing the nodes and rebinding rebuilds the tree from freshly loaded data.
        s_enlazar(0)
    End Sub


    Private Sub s_editarNodo()
        Dim val_familia As New gen_familia(a_int_idRegistro, f_int_usuarioActual)
        val_familia.f_strActualizar(Nothing)
        s_actualizarArbol()
    End Sub

    Private Sub s_eliminarNodo()
        Dim val_familia As New gen_familia(a_int_idRegistro, f_int_usuarioActual)
        ' Sets a_bol_active to False and saves through f_strActivar before rebuilding.
        val_familia.a_bol_active = False
        val_familia.f_strActivar(Nothing)
        s_actualizarArbol()
    End Sub

    Private Sub s_ocultarInnecesarios()
        If trv.SelectedNode IsNot Nothing Then
            trv.CollapseAll()
            Dim str_path As String = trv.SelectedNode.ValuePath
            Dim str_nodo As String = ""
            ' Rebuilds the selected node's path one segment at a time and expands each ancestor.
            ' For "0/5/12" it expands "0", then "0/5", then "0/5/12", and finally collapses
            ' "0/5/12" itself.
            For Each path_str_nodo As String In str_path.Split("/"c)
                If str_nodo = "" Then
                    str_nodo = str_nodo & path_str_nodo
                Else
                    str_nodo = str_nodo & "/" & path_str_nodo
                End If
                trv.FindNode(str_nodo).Expand()
            Next
            trv.FindNode(str_nodo).Collapse()
        End If
    End Sub

    Private Sub s_ocultarInnecesariosFiltro(ByVal p_str_path As String)
        Dim str_path As String = p_str_path
        Dim str_nodo As String = ""
        For Each path_str_nodo As String In str_path.Split("/"c)
            If str_nodo = "" Then
                str_nodo = str_nodo & path_str_nodo
            Else
                str_nodo = str_nodo & "/" & path_str_nodo
            End If
            ' Works like s_ocultarInnecesarios for a stored path, without collapsing the whole
            ' tree first.
            trv.FindNode(str_nodo).Expand()
        Next
        trv.FindNode(str_nodo).Collapse()
    End Sub

#End Region

End Class
