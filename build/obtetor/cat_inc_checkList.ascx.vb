' Shows every checklist as a checkbox under a single root node and saves which of them are linked
' to one record. s_enlazar stores the record id, builds the tree if it has no nodes yet, then
' checks each node that matches an active link row for that record. The accept button collects the
' checked node values into an array and passes it to the data layer with the record id, company
' and license. An id of zero or less hides the tree and the button instead.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class controles_cat_inc_checkList
    Inherits Componente

    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_listas.TreeNodePopulate
        s_crearNodosListas(e.Node.ChildNodes, e.Node.Value)
    End Sub
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardarArbol()
    End Sub
    ''' <summary>
    ''' The id is stored before the tree is bound because s_enlazarListas filters the link rows on
    ''' a_int_idRegistro.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_idLista As Integer)
        MyBase.s_enlazar(p_idLista)
        a_int_idRegistro = p_idLista
        If p_idLista > 0 Then
            s_mostrarControles()
            s_crearArbol()
            s_enlazarListas()
        Else
            s_ocultarControles()
        End If
    End Sub
    Private Sub s_mostrarControles()
        trv_listas.Visible = True
        bti_aceptar.Visible = True
    End Sub
    Private Sub s_ocultarControles()
        trv_listas.Visible = False
        bti_aceptar.Visible = False
    End Sub
    Private Sub s_crearArbol()
        ' The TreeView keeps its nodes across postbacks, so the root is only built while the tree
        ' is empty; rebinding never adds a second root.
        If trv_listas.Nodes.Count = 0 Then
            s_crearNodosRaiz()
        End If
    End Sub
    Private Sub s_crearNodosRaiz()
        Dim tnd_raiz As System.Web.UI.WebControls.TreeNode
        tnd_raiz = New TreeNode("CheckList", "0")
        tnd_raiz.SelectAction = System.Web.UI.WebControls.TreeNodeSelectAction.Expand
        tnd_raiz.PopulateOnDemand = False
        ' The checklist nodes are filled in now, so the saved links can be checked on the first
        ' bind.
        s_crearNodosListas(tnd_raiz.ChildNodes, 0)
        tnd_raiz.Expand()
        trv_listas.Nodes.Add(tnd_raiz)
    End Sub
    Private Sub s_crearNodosListas(ByVal p_tnc_nodos As System.Web.UI.WebControls.TreeNodeCollection, ByVal p_int_value As Integer)
        Dim dtt_checkList As System.Data.DataTable
        Dim tnd_lista As System.Web.UI.WebControls.TreeNode
        'obtiene listas
        dtt_checkList = capadatos.samm_datos.cat_pruebaCheckList.f_dttcat_pruebaCheckListes("", "", "id,[pruebaCheckList]", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.equipo"), samm_web.web.f_str_empresaActual(), ""))

        'recorre datatable, crea nodos
        For Each rTemporal As System.Data.DataRow In dtt_checkList.Rows
            ' Node text is the checklist name and node value is its id as text, which later
            ' matching and saving rely on.
            tnd_lista = New TreeNode(rTemporal.Item("pruebaCheckList"), rTemporal.Item("id"))
            tnd_lista.SelectAction = System.Web.UI.WebControls.TreeNodeSelectAction.None
            p_tnc_nodos.Add(tnd_lista)
        Next
    End Sub
    Private Sub s_enlazarListas()
        Dim dtt_pruebaCheckList As System.Data.DataTable

        ' The company filter is passed only when the equipment catalogue table is multi-company;
        ' otherwise it is an empty string.
        dtt_pruebaCheckList = capadatos.samm_datos.cat_catalogo_equipo_pruebaCheckList.f_dttcat_catalogo_equipo_pruebaCheckListes("active=1 and [id_catalogo.equipo]=" & Me.a_int_idRegistro, "", "[id_pruebaCheckList]", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.equipo"), samm_web.web.f_str_empresaActual(), ""))

        ' Nodes(0) is the root created by s_crearNodosRaiz, so the tree must already be built.
        s_actualizarListas(trv_listas.Nodes(0).ChildNodes, dtt_pruebaCheckList)
    End Sub
    ''' <summary>
    ''' Only the given collection is walked, not deeper levels. Each node is cleared first, so a
    ''' link removed since the last bind is unchecked. Example: rows with ids 3 and 7 check nodes
    ''' "3" and "7" and clear all others.
    ''' </summary>
    Public Sub s_actualizarListas(ByVal p_tnc_nodos As System.Web.UI.WebControls.TreeNodeCollection, ByVal p_dtt As System.Data.DataTable)
        For Each treNo As System.Web.UI.WebControls.TreeNode In p_tnc_nodos
            treNo.Checked = False
            For Each rTemp As System.Data.DataRow In p_dtt.Rows
                If treNo.Value = rTemp.Item("id_pruebaCheckList") Then
                    treNo.Checked = True
                    Exit For
                End If
            Next
        Next
    End Sub

    Private Sub s_guardarArbol()
        Dim ccat_catalogo_equipo_pruebaCheckList As New capadatos.samm_datos.cat_catalogo_equipo_pruebaCheckList(samm_web.web.f_int_usuarioActual)
        ccat_catalogo_equipo_pruebaCheckList.f_str_actualizarXcatalogo_equipo(f_intV_crearLista, Me.a_int_idRegistro, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True))
    End Sub
    Private Function f_intV_crearLista() As Integer()
        ' Starting with one slot and shrinking to an upper bound of -1 gives an empty array, so no
        ' checked nodes saves an empty list. Example: checked nodes 5 and 9 grow the bound to 0,
        ' then 1, giving {5, 9}.
        Dim ints_respuesta(0) As Integer
        ReDim Preserve ints_respuesta(UBound(ints_respuesta) - 1)
        For Each treNo As System.Web.UI.WebControls.TreeNode In trv_listas.CheckedNodes
            ReDim Preserve ints_respuesta(UBound(ints_respuesta) + 1)
            ints_respuesta(UBound(ints_respuesta)) = CInt(treNo.Value)
        Next
        f_intV_crearLista = ints_respuesta
    End Function
End Class
