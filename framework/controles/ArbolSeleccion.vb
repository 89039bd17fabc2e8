Namespace controles

    ''' <summary>
    ''' TreeView que avisa SelectedNodeChanged como ASP.NET: sólo cuando el usuario elige el nodo (postback del árbol).
    ''' El TreeView de Mono lo avisa también cuando el código marca un nodo con TreeNode.Select(); el árbol de
    ''' reportes marca así el reporte abierto y, al avisarse, lo volvería a abrir sin fin.
    ''' </summary>
    Public Class ArbolSeleccion
        Inherits TreeView

        Private m_bol_enPostback As Boolean
        Private m_nod_elegido As TreeNode

        Protected Overrides Sub RaisePostBackEvent(ByVal eventArgument As String)
            m_nod_elegido = f_nod_porPosicion(eventArgument)
            m_bol_enPostback = True
            Try
                MyBase.RaisePostBackEvent(eventArgument)
            Finally
                m_bol_enPostback = False
            End Try
        End Sub

        Protected Overrides Sub OnSelectedNodeChanged(ByVal e As EventArgs)
            If m_bol_enPostback AndAlso (m_nod_elegido Is Nothing OrElse SelectedNode Is m_nod_elegido) Then MyBase.OnSelectedNodeChanged(e)
        End Sub

        ''' <summary>El nodo del argumento del postback de Mono ("sel|0_2_1": índices desde la raíz); Nothing si no es de esa forma.</summary>
        Private Function f_nod_porPosicion(ByVal p_str_argumento As String) As TreeNode
            Dim l_strV As String() = If(p_str_argumento, "").Split("|"c)
            If l_strV.Length < 2 Then Return Nothing
            Dim l_col As TreeNodeCollection = Nodes
            Dim l_nod As TreeNode = Nothing
            For Each l_str As String In l_strV(1).Split("_"c)
                Dim l_int As Integer
                If Not Integer.TryParse(l_str, l_int) OrElse l_int < 0 OrElse l_int >= l_col.Count Then Return Nothing
                l_nod = l_col(l_int)
                l_col = l_nod.ChildNodes
            Next
            Return l_nod
        End Function
    End Class

End Namespace
