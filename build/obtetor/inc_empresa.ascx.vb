Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.Empresa
Partial Class controles_gen_inc_empresa
    Inherits Componente

#Region "Atributos"
    ''' <summary>
    ''' Shows the company hierarchy as a tree and lets the user add, rename or remove companies in
    ''' it. s_enlazar loads the company rows into m_dtt_empresa, builds the root nodes and resets
    ''' the form, and deeper levels are filled on demand through TreeNodePopulate. Selecting a node
    ''' stores its id in a_int_idRegistro and switches to edit mode, and the add and remove buttons
    ''' switch to their own modes. a_int_estadoArbol, kept in ViewState, tells the accept button
    ''' which save path to run. Every successful save clears and rebuilds the tree, and the buttons
    ''' follow the current role's permissions.
    ''' </summary>
    Private m_dtt_empresa As DataTable
    ''' <summary>
    ''' Count of nodes with no child nodes, added to by s_numEmpresasArbol; it starts at zero for
    ''' each control instance and is not reset between calls.
    ''' </summary>
    Private m_int_numEmpresasTerminales As Integer = 0
#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Kept in ViewState so the mode chosen on one postback is still known when the accept button
    ''' posts back; CInt of a missing entry gives 0.
    ''' </summary>
    Public Property a_int_estadoArbol() As Integer
        Get
            Return CInt(ViewState("a_int_estadoArbol"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_estadoArbol") = value
        End Set
    End Property

#End Region

#Region "Eventos"
    Public Event seleccionar As EventHandler

    ''' <summary>
    ''' Raised with a CommandEventArgs whose argument is the selected company id, or 0 after a
    ''' removal.
    ''' </summary>
    Protected Overridable Sub OnSeleccionar(ByVal e As EventArgs)
        RaiseEvent seleccionar(Me, e)
    End Sub


    Protected Sub trv_SelectedNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.SelectedNodeChanged
        s_seleccionarEmpresa()
    End Sub

    ''' <summary>
    ''' Fills an expanded on-demand node with its children, using the node's Value as the parent id;
    ''' this needs m_dtt_empresa to be loaded in the same request.
    ''' </summary>
    Protected Sub s_enlazarNodo(sender As Object, e As TreeNodeEventArgs) Handles trv.TreeNodePopulate
        s_crearNodos(e.Node.ChildNodes, CInt(e.Node.Value))
    End Sub

    Protected Sub btn_agregar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_agregar.Click
        s_estadoAgregar()
    End Sub

    Protected Sub btn_eliminar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_eliminar.Click
        ' A positive id means a company is selected, so the form moves to delete confirmation;
        ' otherwise it is simply reset to its hidden add state.
        If a_int_idRegistro > 0 Then
            s_estadoEliminar()
        Else
            s_inicializarControles()
        End If

    End Sub

    Protected Sub btn_aceptarAgregar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_aceptar.Click
        ' The mode was set by the last s_estadoAgregar, s_estadoEditar or s_estadoEliminar call;
        ' for a removal, the company picked in bus_hermano is passed on.
        Select Case a_int_estadoArbol
            Case enu_estadoArbol.Agregar
                s_agregarNodo()
            Case enu_estadoArbol.Editar
                s_editarNodo()
            Case enu_estadoArbol.Eliminar
                s_eliminarNodo(bus_hermano.ValorSeleccionado)
        End Select
    End Sub

#End Region

#Region "Metodos"

    Public Overrides Sub s_enlazar(p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)


        a_obj_seg.f_bln_tienePermiso("gen_empresa", "editar")

        ' Loads the id, empresa and id_empresa columns for every company; s_crearNodos filters
        ' this table by parent id.
        m_dtt_empresa = capadatos.samm_datos.gen_empresa.f_dttgen_empresas("", "codigo", "id, empresa, id_empresa", "")
        ' The tree must be built before s_validarNumEmpresas, which counts its nodes.
        s_crearArbol()
        s_inicializarControles()
        s_validarNumEmpresas()


    End Sub

    Private Sub s_seleccionarEmpresa()
        lbl_mensaje.Text = ""
        ' The selected node's Value is the company id, as set in s_crearNodos.
        a_int_idRegistro = CInt(trv.SelectedNode.Value)


        If trv.SelectedNode.Value > 0 Then
            s_estadoEditar()
            s_hablilitarNodos(trv.Nodes)


            ' Stops the selected node from posting back again; s_hablilitarNodos has just restored
            ' Select on every other node.
            trv.SelectedNode.SelectAction = TreeNodeSelectAction.None
            s_nodoSeleccionadoenTexto()
            s_habilitaraccion()

            OnSeleccionar(New CommandEventArgs("seleccionar", trv.SelectedNode.Value))
        End If

        ' Runs even when no company id was selected, so the tree is always collapsed down to the
        ' path of the selected node.
        s_ocultarInnecesarios()
    End Sub

    Private Sub s_crearArbol()
        ' Root nodes are only built when the tree is empty, so nodes restored on postback are not
        ' duplicated; s_actualizarArbol clears the tree to force a rebuild.
        If trv.Nodes.Count = 0 Then
            s_crearNodos(trv.Nodes, 0)
        End If
    End Sub

    Private Sub s_crearNodos(p_tnc_nodos As TreeNodeCollection, p_int_value As Integer)

        ' Rows whose id_empresa equals the given id are the children; passing 0 gives the
        ' top-level companies.
        Dim l_dtv_empresa = New DataView(m_dtt_empresa, "id_empresa=" & p_int_value, "", DataViewRowState.CurrentRows)
        Dim l_opt_empresa As TreeNode
        For l_int_registro As Short = 0 To l_dtv_empresa.Count - 1
            l_opt_empresa = New TreeNode(l_dtv_empresa(l_int_registro).Item("empresa"), l_dtv_empresa(l_int_registro).Item("id"))
            l_opt_empresa.SelectAction = TreeNodeSelectAction.Select
            ' Children are not loaded here; expanding the node raises TreeNodePopulate, which
            ' calls back into this method with the node's id.
            l_opt_empresa.PopulateOnDemand = True
            l_opt_empresa.Expand()
            p_tnc_nodos.Add(l_opt_empresa)
        Next

    End Sub

    ''' <summary>
    ''' Walks the whole tree recursively and makes every node selectable again except the one whose
    ''' value equals a_int_idRegistro.
    ''' </summary>
    Private Sub s_hablilitarNodos(p_nodes As TreeNodeCollection)

        For Each l_nodo As TreeNode In p_nodes
            If l_nodo.Value <> a_int_idRegistro Then
                l_nodo.SelectAction = TreeNodeSelectAction.Select
            End If
            s_hablilitarNodos(l_nodo.ChildNodes)

        Next
    End Sub

    Private Sub s_estadoAgregar()

        a_int_estadoArbol = enu_estadoArbol.Agregar
        s_habilitaraccion()
        lblEstado.Text = Resources.res_mensajes.formularioCreacion
        lblEstado.Visible = True
        txt_empresa.Visible = True
        txt_empresa.Enabled = True
        txt_empresa.Text = ""
        lbl_empresa.Visible = True
        lbl_empresa.Text = Resources.res_metadata.gen_empresa_empresa
        ' The code box stays hidden and disabled because s_agregarNodo builds the code itself with
        ' f_str_codigoCompleto.
        tr_hermano_1.Visible = False
        tr_hermano.Visible = False
        lbl_empresa_codigo.Visible = False
        lbl_empresa_codigo.Text = Resources.res_metadata.gen_empresa_empresa_codigo
        txt_empresa_codigo.Visible = False
        txt_empresa_codigo.Enabled = False
        txt_empresa_codigo.Text = ""
    End Sub

    Private Sub s_estadoEditar()

        a_int_estadoArbol = enu_estadoArbol.Editar
        s_habilitaraccion()
        lblEstado.Text = Resources.res_mensajes.formularioEdicion
        lblEstado.Visible = True
        txt_empresa.Visible = True
        txt_empresa.Enabled = True
        lbl_empresa.Visible = True
        lbl_mensaje.Visible = True
        lbl_empresa.Text = Resources.res_metadata.gen_empresa_empresa
        tr_hermano_1.Visible = False
        tr_hermano.Visible = False
        lbl_empresa_codigo.Visible = True
        lbl_empresa_codigo.Text = Resources.res_metadata.gen_empresa_codigo

        txt_empresa_codigo.Visible = True
        txt_empresa_codigo.Enabled = True


    End Sub

    Private Sub s_estadoEliminar()

        a_int_estadoArbol = enu_estadoArbol.Eliminar
        lblEstado.Text = Resources.res_mensajes.confirmarEliminacion

        lblEstado.Visible = True
        s_habilitaraccion()

        txt_empresa.Visible = True
        txt_empresa.Enabled = False
        lbl_empresa.Visible = True
        lbl_empresa.Text = Resources.res_metadata.gen_empresa_empresa
        lbl_empresa_codigo.Visible = True
        lbl_empresa_codigo.Text = Resources.res_metadata.gen_empresa_codigo
        txt_empresa_codigo.Visible = True
        txt_empresa_codigo.Enabled = False
        ' Fills the sibling picker that s_eliminarNodo uses when it is confirmed.
        s_enlazarBusHermano()
    End Sub

    Private Sub s_nodoSeleccionadoenTexto()
        txt_empresa.Text = trv.SelectedNode.Text
        s_codigoEmpresa()
    End Sub

    Public Sub s_codigoEmpresa()
        Dim l_dtt_codigoEmpresa As DataTable
        ' Reads only the codigo column for the selected id; if no row comes back, the code box
        ' keeps its previous text.
        l_dtt_codigoEmpresa = capadatos.samm_datos.gen_empresa.f_dttgen_empresas("id=" & CInt(trv.SelectedNode.Value), "", "codigo", "")
        If l_dtt_codigoEmpresa.Rows.Count > 0 Then
            txt_empresa_codigo.Text = l_dtt_codigoEmpresa.Rows(0)("codigo").ToString
        End If
    End Sub


    Private Sub s_inicializarControles()
        a_int_estadoArbol = enu_estadoArbol.Agregar
        s_habilitaraccion()
        txt_empresa.Visible = False
        lbl_empresa.Visible = False
        lblEstado.Visible = False
        lbl_mensaje.Visible = False
        tr_hermano_1.Visible = False
        tr_hermano.Visible = False
        lbl_empresa_codigo.Visible = False
        txt_empresa_codigo.Visible = False
    End Sub

    Private Sub s_agregarNodo()
        Dim l_gen_empresa As capadatos.samm_datos.gen_empresa
        ' The currently selected company becomes the parent of the new one; with nothing selected,
        ' a_int_idRegistro is 0.
        Dim l_gen_empresaPadre = New capadatos.samm_datos.gen_empresa(a_int_idRegistro, samm_web.web.f_int_usuarioActual)
        l_gen_empresa = New capadatos.samm_datos.gen_empresa(samm_web.web.f_int_usuarioActual)
        Dim l_str_resultado As String = ""

        l_gen_empresa.a_int_id_empresa = a_int_idRegistro
        l_gen_empresa.a_str_empresa = txt_empresa.Text
        l_gen_empresa.a_str_codigo = f_str_codigoCompleto()
        l_str_resultado = l_gen_empresa.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("gen_empresa"), Nothing)

        ' An empty result string means the insert succeeded; the new and parent codes and ids are
        ' then passed to f_str_actualizarEID before the tree is rebuilt.
        If l_str_resultado = "" Then
            f_str_actualizarEID(l_gen_empresa.a_str_codigo, l_gen_empresaPadre.a_str_codigo, l_gen_empresa.a_int_id, l_gen_empresaPadre.a_int_id, samm_web.web.f_int_usuarioActual, False)
            s_actualizarArbol()
        Else
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
        End If

    End Sub


    ''' <summary>
    ''' Appends a two-digit position to the parent's code, based on how many children the parent
    ''' already has. For example, parent code 01 with 3 children gives 0104, and with 9 children
    ''' gives 0110.
    ''' </summary>
    Private Function f_str_codigoCompleto() As String
        Dim l_gen_empresaPadre As capadatos.samm_datos.gen_empresa
        l_gen_empresaPadre = New capadatos.samm_datos.gen_empresa(a_int_idRegistro, samm_web.web.f_int_usuarioActual)
        Dim l_str_codigo As String = l_gen_empresaPadre.a_str_codigo
        ' Replaces m_dtt_empresa with the result for the parent's code; s_actualizarArbol reloads
        ' it afterwards through s_enlazar.
        m_dtt_empresa = capadatos.samm_datos.gen_empresa.f_dtt_empresasTodas(l_str_codigo)
        Dim l_dtv_empresa = New DataView(m_dtt_empresa, "id_empresa=" & l_gen_empresaPadre.a_int_id, "", DataViewRowState.CurrentRows)
        If l_dtv_empresa.ToTable.Rows.Count >= 9 Then
            l_str_codigo &= "" & (l_dtv_empresa.ToTable.Rows.Count + 1)
        Else
            l_str_codigo &= "0" & (l_dtv_empresa.ToTable.Rows.Count + 1)

        End If
        Return l_str_codigo
    End Function

    Private Sub s_actualizarArbol()
        ' Clearing first makes s_crearArbol rebuild the roots from fresh data.
        trv.Nodes.Clear()
        s_enlazar(0)
    End Sub

    Private Sub s_editarNodo()
        Dim l_gen_empresa As New capadatos.samm_datos.gen_empresa(a_int_idRegistro, samm_web.web.f_int_usuarioActual)
        l_gen_empresa.a_str_empresa = txt_empresa.Text
        ' Unlike adding, editing takes the code exactly as typed in txt_empresa_codigo.
        l_gen_empresa.a_str_codigo = txt_empresa_codigo.Text
        Dim l_str_resultado As String = l_gen_empresa.f_strActualizar(Nothing)
        If l_str_resultado = "" Then
            s_actualizarArbol()
        Else
            lbl_mensaje.Visible = True
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
        End If
    End Sub

    Private Sub s_eliminarNodo(p_int_empresaInfo As Integer)
        Dim l_str_resultado As String = ""
        Dim l_gen_empresa As capadatos.samm_datos.gen_empresa
        l_gen_empresa = New capadatos.samm_datos.gen_empresa(a_int_idRegistro, samm_web.web.f_int_usuarioActual)

        ' Only a company that has a parent is processed; a top-level company gets the
        ' eliminarEmpresaHijos message.
        If l_gen_empresa.a_int_id_empresa > 0 Then

            Dim l_dtt_empresas As DataTable
            l_dtt_empresas = capadatos.samm_datos.gen_empresa.f_dttgen_empresas("id_empresa=" & l_gen_empresa.a_int_id, "", "id", samm_web.web.f_str_empresaActual("gen_empresa"))
            ' The company must have no child rows before it can be removed.
            If l_dtt_empresas.Rows.Count = 0 Then
                Dim l_gen_empresaHermano = New capadatos.samm_datos.gen_empresa(p_int_empresaInfo, samm_web.web.f_int_usuarioActual)
                tr_hermano_1.Visible = False
                tr_hermano.Visible = False
                lbl_seleccioneHermano.Text = ""
                ' Passes the sibling's and the removed company's codes and ids to
                ' f_str_actualizarEID, with True as its final argument; the company is only
                ' deactivated if this returns an empty string.
                l_str_resultado = f_str_actualizarEID(l_gen_empresaHermano.a_str_codigo, l_gen_empresa.a_str_codigo, bus_hermano.ValorSeleccionado, l_gen_empresa.a_int_id, samm_web.web.f_int_usuarioActual, True)
                If l_str_resultado = "" Then
                    ' Removal sets the active flag to false through f_strActivar rather than
                    ' deleting the row.
                    l_gen_empresa.a_bol_active = False
                    l_str_resultado = l_gen_empresa.f_strActivar(Nothing)
                    If l_str_resultado = "" Then
                        s_actualizarArbol()
                    End If
                End If
                bus_hermano.ValorSeleccionado = 0
                bus_hermano.s_enlazar()
                ' Tells listeners that nothing is selected now.
                OnSeleccionar(New CommandEventArgs("seleccionar", 0))
            Else
                l_str_resultado = Resources.res_mensajes.eliminarEmpresaHijos
            End If
        Else
            l_str_resultado = Resources.res_mensajes.eliminarEmpresaHijos
        End If

        ' Any error text, or an empty string on success, ends up in the message label.
        lbl_mensaje.Text = l_str_resultado
    End Sub

    Private Sub s_validarNumEmpresas()
        Dim l_sec_seguridad = New samm_logica.Seguridad
        Dim l_str_valor As String = l_sec_seguridad.f_str_valorConfiguracion(samm_logica.enu_claveConfiguracion.numeroEmpresas, samm_web.web.f_str_licencia(True))
        s_numEmpresasArbol(trv.Nodes)
        ' Compares the leaf count with the number of companies allowed by the licence
        ' configuration; Integer.Parse throws if that value is not numeric.
        If m_int_numEmpresasTerminales >= Integer.Parse(l_str_valor) Then
            lbl_numEmpresas.Text = Resources.res_mensajes.noEmpresasXLicencia
        Else
            lbl_numEmpresas.Text = ""
        End If
        s_habilitaraccion()
    End Sub

    Private Sub s_numEmpresasArbol(p_nodos As System.Web.UI.WebControls.TreeNodeCollection)
        For Each l_nodo As TreeNode In p_nodos

            ' Only nodes that currently hold no child nodes are counted, so nodes whose children
            ' have not been loaded count as leaves.
            If l_nodo.ChildNodes.Count = 0 Then
                m_int_numEmpresasTerminales = m_int_numEmpresasTerminales + 1
            Else
                s_numEmpresasArbol(l_nodo.ChildNodes)
            End If

        Next
    End Sub

    Private Sub s_ocultarInnecesarios()
        trv.CollapseAll()
        ' For example, ValuePath 1/5/12 expands 1, then 1/5, then 1/5/12, and finally collapses
        ' 1/5/12, so the path stays open but the selected node's children are hidden.
        Dim l_str_cadena As String = trv.SelectedNode.ValuePath
        Dim l_str_acumulado As String = ""
        For Each l_str_nodo In l_str_cadena.Split("/"c)
            If l_str_acumulado = "" Then
                l_str_acumulado = l_str_acumulado & l_str_nodo
            Else
                l_str_acumulado = l_str_acumulado & "/" & l_str_nodo
            End If
            trv.FindNode(l_str_acumulado).Expand()
        Next
        trv.FindNode(l_str_acumulado).Collapse()
    End Sub

    ''' <summary>
    ''' Loads the company picked in bus_hermano and runs the removal with its id.
    ''' </summary>
    Public Sub s_seleccionarHermano()
        Dim l_gen_empresaHermano As capadatos.samm_datos.gen_empresa
        l_gen_empresaHermano = New capadatos.samm_datos.gen_empresa(bus_hermano.ValorSeleccionado, samm_web.web.f_int_usuarioActual)
        s_eliminarNodo(l_gen_empresaHermano.a_int_id)
    End Sub

    Public Sub s_enlazarBusHermano()
        tr_hermano_1.Visible = True
        tr_hermano.Visible = True
        lbl_seleccioneHermano.Text = Resources.res_etiquetas_gen.escojerEmpresa
        Dim l_dtt_empresa As DataTable
        Dim l_gen_empresaInfo As capadatos.samm_datos.gen_empresa
        l_gen_empresaInfo = New capadatos.samm_datos.gen_empresa(a_int_idRegistro, samm_web.web.f_int_usuarioActual)
        ' Siblings are companies with the same parent but a different id.
        l_dtt_empresa = capadatos.samm_datos.gen_empresa.f_dttgen_empresas("id<>" & l_gen_empresaInfo.a_int_id & " and id_empresa=" & l_gen_empresaInfo.a_int_id_empresa, "", "id", samm_web.web.f_str_empresaActual("gen_empresa"))
        ' For example, company 7 under parent 3 with siblings 4 and 9 gives id in (4,9); with no
        ' siblings, the filter falls back to id=3, the parent.
        If l_dtt_empresa.Rows.Count > 0 Then
            bus_hermano.a_str_filtros = "id in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_empresa, "id", ",") & ")"
        Else
            bus_hermano.a_str_filtros = "id=" & l_gen_empresaInfo.a_int_id_empresa
        End If
        bus_hermano.a_bol_omitirRecursividad = True
        bus_hermano.ValorSeleccionado = 0
        bus_hermano.s_enlazar()
    End Sub

    Private Sub s_habilitaraccion()

        Dim l_sec_seguridad As New samm_logica.Seguridad
        l_sec_seguridad.s_setPermisos(CInt(samm_web.web.f_str_rolActual))

        btn_agregar.Enabled = l_sec_seguridad.f_bln_tienePermiso("gen_empresa", "crear")
        btn_eliminar.Enabled = l_sec_seguridad.f_bln_tienePermiso("gen_empresa", "eliminar")


        ' With no record selected, the accept button saves a new company and needs the crear
        ' permission; otherwise it needs editar.
        If a_int_idRegistro = 0 Then
            btn_aceptar.Enabled = l_sec_seguridad.f_bln_tienePermiso("gen_empresa", "crear")
        Else
            btn_aceptar.Enabled = l_sec_seguridad.f_bln_tienePermiso("gen_empresa", "editar")
        End If
        l_sec_seguridad = Nothing
    End Sub


#End Region


End Class
