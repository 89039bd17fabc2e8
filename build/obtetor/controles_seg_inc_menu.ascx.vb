' Shows a profile's permissions as a checkable tree of functionalities and saves the checked set.
' The functionality table is filtered by the esMvc radio choice and held in a_dtt_funcionalidad.
' f_int_crearFuncionalidad adds one tree level at a time from rows whose id_funcionalidad equals
' the parent id, starting at 0, and TreeNodePopulate fills deeper levels on demand. Node checks
' come from the profile's rows marked active. On accept, f_intV_crearLista combines the tree state
' with the stored profile rows into an id list for f_str_actualizarXperfil, and the tree is
' re-bound when the returned message is empty.
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI

Partial Class controles_seg_inc_menu
    Inherits componente
    ''' <summary>
    ''' Reloaded in Page_Init on postbacks so that on-demand node population, which runs before
    ''' click handlers, has rows to read.
    ''' </summary>
    Private a_dtt_funcionalidad As Data.DataTable = Nothing
    ''' <summary>
    ''' Collects the values of unchecked nodes during f_intV_crearLista;
    ''' f_bln_encuentraDeshabilitadoPorUsuario reads it.
    ''' </summary>
    Private nocheckeados As New ArrayList()
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Me.IsPostBack Then
            Dim l_str_kjk As String = ""
            ' The empty filter loads every row, whatever the esMvc choice.
            a_dtt_funcionalidad = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades(l_str_kjk, "", "id,funcionalidad,id_funcionalidad,nombreComando,gui_tipoFuncionalidad_tipofuncionalidad,id_tipoFuncionalidad", samm_web.web.f_str_empresaActual("gui_funcionalidad"))
        End If

    End Sub
    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        ' An empty result text is treated as success below.
        lbl_mensaje.Text = New capadatos.samm_datos.seg_perfil_funcionalidad(0, samm_web.web.f_int_usuarioActual).f_str_actualizarXperfil(f_intV_crearLista(), a_int_idRegistro, samm_web.web.f_str_empresaActual("seg_perfil"), samm_web.web.f_str_licencia())
        ' Keeps the radio choice so it can be restored after the re-bind.
        Dim l_int_comparaOpcion As Integer = CType(rbl_esMvc.SelectedValue, Integer)
        If lbl_mensaje.Text = "" Then
            s_enlazar(a_int_idRegistro)
        End If
        rbl_esMvc.SelectedValue = l_int_comparaOpcion
    End Sub
    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_funcionalidad.TreeNodePopulate
        ' The return value is the number of child rows, so only nodes that have children get the
        ' Expand action.
        If f_int_crearFuncionalidad(e.Node.ChildNodes, CInt(e.Node.Value), a_dtt_funcionalidad) > 0 Then
            e.Node.SelectAction = TreeNodeSelectAction.Expand
        Else
            e.Node.SelectAction = TreeNodeSelectAction.None
        End If
    End Sub
    Public Overrides Sub s_enlazar(ByVal p_int_idPerfil As Integer)
        a_int_idRegistro = p_int_idPerfil
        Dim l_str_esMvcY0No As String = ""
        lbl_esMvc.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gui_funcionalidad_esmvc")
        ' On the first bind the choice defaults to 0 and the tree starts empty.
        If rbl_esMvc.SelectedValue.ToString = "" Then
            rbl_esMvc.SelectedValue = 0
            trv_funcionalidad.Nodes.Clear()
        End If
        ' Both branches build an equivalent filter ("esMvc = 0" or "esMvc =1"). When the tree
        ' already has nodes the filter stays "", so the reload below is unfiltered.
        If trv_funcionalidad.Nodes.Count = 0 Then
            If rbl_esMvc.SelectedValue.ToString = 0 Then
                l_str_esMvcY0No = "esMvc = " & rbl_esMvc.SelectedValue
            Else
                l_str_esMvcY0No = "esMvc =" & rbl_esMvc.SelectedValue
            End If
        End If
        If a_dtt_funcionalidad Is Nothing Then
            a_dtt_funcionalidad = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades(l_str_esMvcY0No, "", "id,funcionalidad,id_funcionalidad,nombreComando,gui_tipoFuncionalidad_tipofuncionalidad,id_tipoFuncionalidad", samm_web.web.f_str_empresaActual("gui_funcionalidad"))
        Else
            a_dtt_funcionalidad = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades(l_str_esMvcY0No, "", "id,funcionalidad,id_funcionalidad,nombreComando,gui_tipoFuncionalidad_tipofuncionalidad,id_tipoFuncionalidad", samm_web.web.f_str_empresaActual("gui_funcionalidad"))
        End If
        ' An empty tree gets its root level built; an existing tree only has its checks refreshed
        ' from the profile's current rows.
        If trv_funcionalidad.Nodes.Count = 0 Then
            f_int_crearFuncionalidad(trv_funcionalidad.Nodes, 0, a_dtt_funcionalidad)
        Else
            Dim l_dtt_perfil As Data.DataTable = New capadatos.samm_datos.seg_perfil(a_int_idRegistro, samm_web.web.f_int_usuarioActual).f_dtt_perfil_funcionalidades("")
            s_actualizarFuncionalidad(trv_funcionalidad.Nodes, l_dtt_perfil)
        End If
    End Sub

    ''' <summary>
    ''' Adds nodes for the rows whose parent is p_int_value, sorted by id_tipofuncionalidad, and
    ''' returns the loop counter, which ends equal to the row count (0 for no rows, 3 for three).
    ''' The profile rows are fetched again on every call, and the licence value is read only for the
    ''' root level.
    ''' </summary>
    Private Function f_int_crearFuncionalidad(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer, ByVal p_dtt_menu As Data.DataTable) As Int16
        Dim l_dtv_dataview As New System.Data.DataView(p_dtt_menu, "id_funcionalidad=" & p_int_value, "id_tipofuncionalidad asc", DataViewRowState.CurrentRows)
        Dim l_int_i As Int16
        Dim l_tnd_nodo As TreeNode
        Dim l_dtt_perfil As Data.DataTable = New capadatos.samm_datos.seg_perfil(a_int_idRegistro, samm_web.web.f_int_usuarioActual).f_dtt_perfil_funcionalidades("")
        Dim l_str_licencia As String = ""
        If p_int_value = 0 Then
            l_str_licencia = (New samm_logica.Seguridad).f_str_valorConfiguracion(samm_logica.enu_claveConfiguracion.funcionalidadesQueConstrulle, samm_web.web.f_str_licencia(True))
            If l_str_licencia = "" Then
                l_str_licencia = "-1"
            End If
        End If
        For l_int_i = 0 To l_dtv_dataview.Count - 1
            If f_bol_validarModulos(l_str_licencia, l_int_i) Then
                ' The node text is "name ( type ) ", for example "A ( B ) ", and the node value is
                ' the row id.
                l_tnd_nodo = New TreeNode(l_dtv_dataview(l_int_i)("funcionalidad") & " ( " & l_dtv_dataview(l_int_i)("gui_tipoFuncionalidad_tipofuncionalidad") & " ) ", l_dtv_dataview(l_int_i)("id"))
                l_tnd_nodo.SelectAction = TreeNodeSelectAction.None
                ' DefaultView is shared by the table, so each pass overwrites its filter; it is
                ' used here only to learn whether the node has children.
                Dim l_dtv_sonHijos = p_dtt_menu.DefaultView
                l_dtv_sonHijos.RowStateFilter = DataViewRowState.CurrentRows
                l_dtv_sonHijos.RowFilter = "id_funcionalidad='" & l_dtv_dataview(l_int_i)("id") & "'"
                If l_dtv_sonHijos.ToTable.Rows.Count > 0 Then
                    l_tnd_nodo.PopulateOnDemand = True
                Else
                    l_tnd_nodo.PopulateOnDemand = False
                End If
                l_dtv_sonHijos = Nothing
                Dim l_int_j As Int16
                For l_int_j = 0 To l_dtt_perfil.Rows.Count - 1
                    ' And evaluates both sides, so a matching id with an inactive row leaves the
                    ' node unchecked.
                    If l_tnd_nodo.Value = l_dtt_perfil.Rows(l_int_j).Item("id_funcionalidad") And l_dtt_perfil.Rows(l_int_j).Item("active") Then
                        l_tnd_nodo.Checked = True
                    End If
                Next
                p_tnc_nodos.Add(l_tnd_nodo)
            End If
        Next
        Return l_int_i
    End Function

    ''' <summary>
    ''' Returns True for every input, so no row is excluded.
    ''' </summary>
    Private Function f_bol_validarModulos(ByVal p_str_modulos As String, ByVal p_int_posicion As Integer) As Boolean
        Dim l_bol_retorno As Boolean = True
        Return l_bol_retorno
    End Function
    ''' <summary>
    ''' Builds the id list in three steps. First, the unchecked values of all loaded nodes go into
    ''' nocheckeados. Next, each active profile row whose id is not among them is kept. Last, each
    ''' checked node not already in the list is added. Example: active {1,2} with node 1 checked,
    ''' node 2 unchecked and node 3 checked gives {1,3}. Active ids whose nodes were never loaded
    ''' stay in the list.
    ''' </summary>
    Private Function f_intV_crearLista() As Integer()
        Dim l_tna_valores As New Collections.ArrayList
        Dim l_int_arreglo(0) As Integer
        Dim l_tlsTotallyStupid = New Collections.ArrayList()
        Dim l_dtt_perfiles As Data.DataTable = New capadatos.samm_datos.seg_perfil(a_int_idRegistro, samm_web.web.f_int_usuarioActual).f_dtt_perfil_funcionalidades("")
        Dim l_int_i As Int32 = 0
        Dim l_tnd_nodo As TreeNode
        Dim l_dtr_fila As Data.DataRow
        For Each l_tnd_nodo In trv_funcionalidad.Nodes
            If Not l_tnd_nodo.Checked Then
                nocheckeados.Add(l_tnd_nodo.Value)
            End If
            f_bln_nochequeadoslRecursive(l_tnd_nodo)
        Next

        For Each l_dtr_fila In l_dtt_perfiles.Rows
            ' l_int_i runs in step with the For Each, so it indexes the current row.
            If l_dtt_perfiles.Rows(l_int_i).Item("active") Then 'solo permitirá eliminar las funcionalidades que estén deshabilitadas por el usuario
                If f_bln_encuentraDeshabilitadoPorUsuario(l_dtt_perfiles.Rows(l_int_i).Item("id_funcionalidad")) Then
                    l_tlsTotallyStupid.Add(l_dtt_perfiles.Rows(l_int_i).Item("id_funcionalidad"))
                End If
            End If
            l_int_i += 1
        Next

        Dim childNode As TreeNode
        For Each childNode In trv_funcionalidad.CheckedNodes
            If f_bln_estaDeshabilitadoEnDisco(childNode.Value, l_tlsTotallyStupid) Then
                l_tlsTotallyStupid.Add(CType(childNode.Value, Integer))
            End If
        Next
        l_tna_valores = l_tlsTotallyStupid
        l_int_arreglo = CType(l_tna_valores.ToArray(GetType(Integer)), Integer())
        Return l_int_arreglo
    End Function
    ''' <summary>
    ''' Recurses through every loaded level, clearing each check first so that only ids with an
    ''' active row end up checked.
    ''' </summary>
    Public Sub s_actualizarFuncionalidad(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_dtt_funcionalidad As Data.DataTable)
        Dim l_tnd_rama As TreeNode
        Dim l_dtr_nodo As Data.DataRow
        For Each l_tnd_rama In p_tnc_nodos
            l_tnd_rama.Checked = False
            For Each l_dtr_nodo In p_dtt_funcionalidad.Rows
                If l_tnd_rama.Value = l_dtr_nodo.Item("id_funcionalidad") And l_dtr_nodo.Item("active") Then
                    l_tnd_rama.Checked = True
                    Exit For
                End If
            Next
            s_actualizarFuncionalidad(l_tnd_rama.ChildNodes, p_dtt_funcionalidad)
        Next
    End Sub
    ''' <summary>
    ''' Returns False when the id is among the unchecked node values, and True otherwise.
    ''' </summary>
    Private Function f_bln_encuentraDeshabilitadoPorUsuario(ByVal id_funcionalidad As Integer) As Boolean
        Dim i As Integer = 0
        For i = 0 To nocheckeados.Count - 1 Step 1
            If id_funcionalidad = nocheckeados(i) Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Returns True only when the id is not yet in the list, which keeps duplicates out.
    ''' </summary>
    Private Function f_bln_estaDeshabilitadoEnDisco(ByVal id_funcionalidad As Integer, ByVal final As ArrayList) As Boolean
        Dim i As Integer = 0
        For i = 0 To final.Count - 1 Step 1
            If id_funcionalidad = final(i) Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Visits descendants depth-first, children before the node's own check; the caller handles
    ''' root nodes itself.
    ''' </summary>
    Private Sub f_bln_nochequeadoslRecursive(ByVal n As TreeNode)
        Dim l_tnd_nodo As TreeNode
        For Each l_tnd_nodo In n.ChildNodes
            f_bln_nochequeadoslRecursive(l_tnd_nodo)
            If Not l_tnd_nodo.Checked Then
                nocheckeados.Add(l_tnd_nodo.Value)
            End If
        Next
    End Sub

    Protected Sub rbl_esMvc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_esMvc.SelectedIndexChanged
        Dim l_str_esMvcY0No As String = ""
        ' Both branches yield a non-empty filter, so the tree is always cleared and reloaded for
        ' the chosen value.
        If rbl_esMvc.SelectedValue = 0 Then
            l_str_esMvcY0No = "esMvc = " & rbl_esMvc.SelectedValue
        Else
            l_str_esMvcY0No = "esMvc =" & rbl_esMvc.SelectedValue
        End If
        If l_str_esMvcY0No <> "" Then
            trv_funcionalidad.Nodes.Clear()
            a_dtt_funcionalidad = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades(l_str_esMvcY0No, "", "id,funcionalidad,id_funcionalidad,nombreComando,gui_tipoFuncionalidad_tipofuncionalidad,id_tipoFuncionalidad", samm_web.web.f_str_empresaActual("gui_funcionalidad"))
        End If
        ' The root level is rebuilt only if the filtered table has rows; otherwise the tree stays
        ' empty.
        If a_dtt_funcionalidad.Rows.Count > 0 Then
            f_int_crearFuncionalidad(trv_funcionalidad.Nodes, 0, a_dtt_funcionalidad)
        End If
    End Sub

End Class
