' Shows a company's report categories as a checkbox tree, checks the ones actively assigned to the
' current report, and lists the full path of each checked category. s_enlazar stores the report id
' in a_int_idRegistro, which every later query filters by, then builds the tree, marks the checks
' and fills the path label, in that order. On accept, the checked node ids become inserts for new
' assignments and deactivations for dropped ones, and then checks and paths are refreshed.
' Selecting a checked node that has an active assignment opens a popup for that assignment's row.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_web

Namespace obtetor
Partial Class controles_rep_inc_categorias
    Inherits obtetor.Componente

#Region "Enlace a datos"
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)

        ' Must be set before loading, because s_enlazarArbol and the save routine both filter
        ' assignments by this id.
        Me.a_int_idRegistro = p_id

        s_cargarCategorias(p_id)

    End Sub

#Region "procedimientos"
    ''' <summary>
    ''' Carga las categorías en un árbol de selección
    ''' </summary>
    Private Sub s_llenarArbolCategorias()
        Dim trn_categoria As TreeNode = Nothing
        Dim dtw_categorias As DataView
        trv_categorias.Visible = True

        trv_categorias.Nodes.Clear()
        ' The column id_categoria holds the parent id, and 0 marks a root. For example, row id 5
        ' with id_categoria 0 becomes a root, and row id 8 with id_categoria 5 becomes its child.
        dtw_categorias = New DataView(rep_categoria.f_dttrep_categorias("", "id_categoria asc", "", f_str_empresaActual))
        dtw_categorias.RowStateFilter = DataViewRowState.CurrentRows
        dtw_categorias.RowFilter = "id_categoria=0"
        ' ToTable makes a snapshot, so the RowFilter changes made inside this loop and in
        ' s_cargarItemsNodo do not change the rows being iterated.
        For Each Drw_Fila As DataRow In dtw_categorias.ToTable().Rows
            trn_categoria = New TreeNode(Drw_Fila("categoria"), CInt(Drw_Fila("id")))
            trn_categoria.SelectAction = TreeNodeSelectAction.Expand
            trn_categoria.ShowCheckBox = 1
            ' Points the shared view at this node's children, to test whether any exist before
            ' recursing.
            dtw_categorias.RowFilter = "id_categoria=" & Drw_Fila("id")
            trn_categoria.SelectAction = TreeNodeSelectAction.Select
            If dtw_categorias.ToTable.Rows.Count > 0 Then
                s_cargarItemsNodo(trn_categoria, dtw_categorias, CInt(Drw_Fila("id")))
            Else
                ' Root categories without children get no on-demand population.
                trn_categoria.PopulateOnDemand = 0
            End If
            trn_categoria.Expand()

            trv_categorias.Nodes.Add(trn_categoria)

        Next

    End Sub

    ''' <summary>
    ''' Marca en el árbol las categorías activas del reporte que se ha pasado al control
    ''' </summary>
    Private Sub s_enlazarArbol()
        Dim dtw_CategoriaUsuario As New DataView(rep_reporte_categoria.f_dttrep_reporte_categorias(" active =1 and id_reporte= " & a_int_idRegistro, "", "", f_str_empresaActual))
        dtw_CategoriaUsuario.RowStateFilter = DataViewRowState.CurrentRows
        s_buscar(trv_categorias.Nodes, dtw_CategoriaUsuario)
    End Sub

    ''' <summary>
    ''' Recurses through every depth and sets each node's check from whether the active-assignment
    ''' view has a row for its id. Nodes without such a row are unchecked, so calling it again after
    ''' a save clears stale checks.
    ''' </summary>
    Private Sub s_buscar(ByVal p_trc As TreeNodeCollection, ByVal p_dtv As DataView)
        For Each ctlNode As TreeNode In p_trc
            p_dtv.RowFilter = "id_categoria=" & ctlNode.Value
            ctlNode.Checked = IIf(p_dtv.ToTable.Rows.Count > 0, True, False)
            If ctlNode.ChildNodes.Count > 0 Then
                s_buscar(ctlNode.ChildNodes, p_dtv)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the children of p_int_id under p_obj_nodo and recurses into each child that has
    ''' children of its own. Each loop iterates a ToTable snapshot, so the filter can be reused
    ''' freely.
    ''' </summary>
    Private Sub s_cargarItemsNodo(ByRef p_obj_nodo As TreeNode, ByVal p_dtv As DataView, ByVal p_int_id As Integer)
        Dim trn_categoria As TreeNode = Nothing
        p_dtv.RowFilter = "id_categoria=" & p_int_id
        For Each Drw_Fila As DataRow In p_dtv.ToTable().Rows
            trn_categoria = New TreeNode(Drw_Fila("categoria"), CInt(Drw_Fila("id")))
            trn_categoria.SelectAction = TreeNodeSelectAction.Select
            trn_categoria.ShowCheckBox = 1
            p_dtv.RowFilter = "id_categoria=" & Drw_Fila("id")
            If p_dtv.ToTable.Rows.Count > 0 Then
                s_cargarItemsNodo(trn_categoria, p_dtv, Drw_Fila("id"))
            End If
            p_obj_nodo.ChildNodes.Add(trn_categoria)
        Next
    End Sub

    Private Sub s_cargarCategorias(ByVal p_int_reporte As Integer)
        s_llenarArbolCategorias()
        s_enlazarArbol()
        s_cargarRutas()
    End Sub

    Private Sub s_cargarRutas()
        Dim dtw_categoria As New DataView(rep_categoria.f_dttrep_categorias("", "id_categoria asc", "", f_str_empresaActual))
        Dim categorias_ruta As String = ""
        ' Checked nodes are read after s_enlazarArbol has set them, which is why this runs last in
        ' the load sequence.
        For Each ctlNode As TreeNode In trv_categorias.CheckedNodes
            ' Each path is followed by an HTML line break, so the label shows one path per line.
            categorias_ruta &= f_str_establecesRuta(ctlNode.Value, dtw_categoria) & "</br>"
        Next
        lbl_ruta.Text = categorias_ruta
    End Sub

    ''' <summary>
    ''' Builds the path by recursing up the parent chain first and then appending this category's
    ''' name. For example, id 8 named "B" with parent 5 named "A" gives "A/B". An id that is not
    ''' found yields an empty string.
    ''' </summary>
    Private Function f_str_establecesRuta(ByVal p_int_categoria As Integer, ByVal p_dtv As DataView) As String
        Dim str_path = ""
        p_dtv.RowStateFilter = DataViewRowState.CurrentRows
        p_dtv.RowFilter = "id=" & p_int_categoria
        If p_dtv.ToTable.Rows.Count > 0 Then
            If CInt(p_dtv.ToTable.Rows(0).Item("id_categoria")) > 0 Then
                str_path = f_str_establecesRuta(p_dtv.ToTable.Rows(0).Item("id_categoria"), p_dtv)
                ' The recursive call left the filter on an ancestor row, so it is reset before
                ' this row's name is read.
                p_dtv.RowFilter = "id=" & p_int_categoria
            End If
            If str_path <> "" Then
                str_path &= "/" & p_dtv.ToTable.Rows(0).Item("categoria")
            Else
                str_path = p_dtv.ToTable.Rows(0).Item("categoria")
            End If
        End If
        Return str_path
    End Function

    ''' <summary>
    ''' Compares the chosen ids with the report's active assignments, which are loaded before any
    ''' inserts. It inserts the missing ones and deactivates the rest. It returns the result string
    ''' of the last insert or deactivation, or an empty string when nothing changed.
    ''' </summary>
    Private Function f_str_registrarReporteCategorias(ByVal p_arr_categorias As ArrayList, _
                                                        ByVal p_int_usuario As Integer, _
                                                        ByVal p_str_eid As String, _
                                                        ByVal p_str_uid As String) As String
        Dim strInsertar = ""
        Dim categorias_elegidas = ""
        Dim reporte_categoria As rep_reporte_categoria = Nothing
        Dim dtv_reporte_categoria As New DataView(rep_reporte_categoria.f_dttrep_reporte_categorias(" active =1 ", "", "", p_str_eid))
        dtv_reporte_categoria.RowStateFilter = DataViewRowState.CurrentRows
        For Each int_categoria As Integer In p_arr_categorias
            dtv_reporte_categoria.RowFilter = "id_categoria=" & int_categoria & " and id_reporte=" & a_int_idRegistro
            If dtv_reporte_categoria.ToTable.Rows.Count = 0 Then
                reporte_categoria = New rep_reporte_categoria(p_int_usuario)
                With reporte_categoria
                    .a_int_id_categoria = int_categoria
                    .a_int_id_reporte = a_int_idRegistro
                    .a_str_reporte_categoria = ""
                    .a_bol_active = True
                    strInsertar = .f_strInsertar(p_str_uid, p_str_eid, Nothing)
                End With
            End If
            ' Every chosen id is collected, whether new or already assigned, so that none of them
            ' is deactivated below.
            categorias_elegidas &= "," & int_categoria
        Next

        ' With no checked categories the list stays empty and every active assignment of this
        ' report is deactivated.
        If categorias_elegidas.Contains(",") Then
            ' Drops the leading comma. For example, ids 3 and 7 build ",3,7", which becomes "3,7"
            ' for the "not in" filter.
            categorias_elegidas = categorias_elegidas.Remove(0, 1)
            dtv_reporte_categoria.RowFilter = "id_categoria not in(" & categorias_elegidas & ")  and id_reporte=" & a_int_idRegistro
        Else
            dtv_reporte_categoria.RowFilter = "id_reporte=" & a_int_idRegistro
        End If
        For Each drw_fila As DataRow In dtv_reporte_categoria.ToTable.Rows
            ' Loads the assignment by its own row id and deactivates it rather than deleting it.
            reporte_categoria = New rep_reporte_categoria(CInt(drw_fila("id")), p_int_usuario)
            With reporte_categoria
                .a_bol_active = False
                strInsertar = .f_strActivar(Nothing)
            End With
        Next
        Return strInsertar
    End Function

    ''' <summary>
    ''' Devuelve un ArrayList con los ids de las categorías seleccionadas
    ''' </summary>
    Private Function f_arr_categorias() As ArrayList
        Dim lista_categorias As New ArrayList
        For Each ctlNode As TreeNode In trv_categorias.CheckedNodes
            ' Node values are strings; the save routine's For Each converts each one to Integer.
            lista_categorias.Add(ctlNode.Value)
        Next
        Return lista_categorias
    End Function

    Private Sub s_mostrarPopup(ByVal p_str_registro As String)
        ' The hosting page must be a FormularioASPX, or this cast throws. The popup receives the
        ' assignment row id as its parameter.
        With CType(Page, FormularioASPX)
            .popup.a_str_control = "/rep/pop_categoria.ascx"
            .popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloCampo")
            .popup.a_str_parametro = p_str_registro
            .popup.a_bol_abreDesdeTab = True
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
        End With
    End Sub
#End Region

#End Region

#Region "Eventos"

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        ' The save routine's return text is shown as the message. The tree is then re-checked from
        ' the database, and the paths are rebuilt from the new checks.
        lbl_mensaje.Text = f_str_registrarReporteCategorias(f_arr_categorias, f_int_usuarioActual, f_str_empresaActual, f_str_licencia(True))
        s_enlazarArbol()
        s_cargarRutas()
    End Sub

    Protected Sub trv_categorias_SelectedNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv_categorias.SelectedNodeChanged
        ' Loads only the active assignments of the current report, so the popup opens only for
        ' categories that are currently assigned.
        Dim dtw_CategoriaReporte As New DataView(rep_reporte_categoria.f_dttrep_reporte_categorias(" active =1 and id_reporte= " & a_int_idRegistro, "", "", f_str_empresaActual))
        dtw_CategoriaReporte.RowStateFilter = DataViewRowState.CurrentRows
        With trv_categorias.SelectedNode
            If .Checked Then
                dtw_CategoriaReporte.RowFilter = "id_categoria=" & .Value
                If dtw_CategoriaReporte.ToTable.Rows.Count > 0 Then
                    ' Passes the id of the assignment row, not the category id.
                    s_mostrarPopup(dtw_CategoriaReporte.ToTable.Rows(0)("id"))
                End If
            End If
        End With
    End Sub

#End Region

End Class
End Namespace
