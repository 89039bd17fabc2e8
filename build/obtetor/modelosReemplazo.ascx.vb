' Lets a user attach equipment models and their versions to the current replacement record through
' a tree with check boxes. s_enlazar loads the record's active rows into m_dtt_equipos and builds
' one root per equipment. Expanding a root loads that equipment's versions from the version
' catalog and checks those already stored in m_dtt_equipos. Picking equipment in bus_multiple
' inserts rows with version 0 and rebinds, while the accept button gathers every checked version
' node and sends the pairs in one update call. Node values encode ids: roots are "id_e" and
' version leaves are "version_v_equipment".
Imports samm_web
Imports capadatos.samm_datos
Imports samm_controles
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class controles_cat_inc_modelosReemplazo
    Inherits Componente

    ''' <summary>
    ''' Rows of the current record, sorted by id_equipo and filled by s_enlazar; it stays null on
    ''' this instance until s_enlazar runs, which is why the populate handler tests it before
    ''' checking nodes.
    ''' </summary>
    Private m_dtt_equipos As DataTable

#Region "Métodos de control"
    Protected Sub bus_multiple_seleccionar(sender As Object, e As EventArgs) Handles bus_multiple.seleccionar
        s_agregarEquiposArbol(bus_multiple.ValorSeleccionado)
    End Sub

    ''' <summary>
    ''' Fires when a root with PopulateOnDemand is expanded; e.Node.Value is a root value such as
    ''' "7_e", so splitting on "_" yields equipment id 7.
    ''' </summary>
    Protected Sub trv_equipos_TreeNodePopulate(sender As Object, e As TreeNodeEventArgs) Handles trv_equipos.TreeNodePopulate
        'Formar hojas (aquellos equipos que no tienen profundidad

        s_crearHojas(e.Node.ChildNodes, e.Node.Value)

        If m_dtt_equipos IsNot Nothing Then
            s_enlazarVersiones(CInt(e.Node.Value.Split("_")(0)), e.Node.ChildNodes)
        End If
    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub

#End Region

    Public Overrides Sub s_enlazar(p_id As Integer)
        Dim dtt_general As DataTable

        MyBase.s_enlazar(p_id)

        ' Ids of zero or less leave the tree as it was; otherwise the tree is cleared so that
        ' roots are not duplicated on rebinding.
        If p_id > 0 Then
            trv_equipos.Nodes.Clear()

            ' Only active rows of this record are read, ordered by equipment, so s_crearRaiz can
            ' group consecutive rows.
            dtt_general = cat_reemplazo_catalogo_equipo.f_dttcat_reemplazo_catalogo_equipos("active=1 and " & _
                                                                                            "id_reemplazo=" & a_int_idRegistro, _
                                                                                            "[id_equipo]", _
                                                                             "id_versionequipo,cat_versionequipo_versionequipo,[id_catalogo.equipo] as id_equipo,[cat_catalogo.equipo_catalogo.equipo] as equipo",
                                                                            web.f_str_empresaActual("cat_reemplazo"))
            m_dtt_equipos = dtt_general

            s_crearArbol()
        End If

    End Sub

    Private Sub s_crearArbol()
        s_crearRaiz(m_dtt_equipos)
        s_enlazarArbol()
    End Sub

    Private Sub s_crearRaiz(ByVal p_dtt As DataTable)
        Dim int_idEquipoTemp As Integer = -1
        Dim trv_nodo As TreeNode

        For Each dtr As DataRow In p_dtt.Rows

            ' Rows arrive sorted by id_equipo, so a new root is made only when the id changes: ids
            ' 3, 3, 7 give two roots, and the -1 start lets the first row open a root.
            If dtr("id_equipo") <> int_idEquipoTemp Then
                trv_nodo = New TreeNode(dtr("equipo"), dtr("id_equipo") & "_e")
                trv_nodo.SelectAction = TreeNodeSelectAction.Expand
                ' No children are added here; TreeNodePopulate fills them through s_crearHojas
                ' when the node is expanded.
                trv_nodo.PopulateOnDemand = True
                trv_nodo.Expand()
                trv_equipos.Nodes.Add(trv_nodo)

                int_idEquipoTemp = dtr("id_equipo")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds version leaves from m_dtt_equipos rather than from the catalog, skipping rows with
    ''' version 0, which stand for equipment added without a version; values here have two parts,
    ''' such as "12_v", so f_intV_version would not collect them.
    ''' </summary>
    Private Sub s_crearHojasDos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_idEquipo As String)
        Dim dtt As DataTable
        Dim dtv As DataView
        Dim int_idEquipo As Integer
        Dim trv_nodo As TreeNode

        int_idEquipo = CInt(p_int_idEquipo.Split("_")(0))
        dtv = New DataView(m_dtt_equipos, "id_equipo=" & int_idEquipo, "", DataViewRowState.CurrentRows)
        dtt = dtv.ToTable()

        For Each dtr As DataRow In dtt.Rows
            If dtr("id_versionequipo") <> "0" Then
                trv_nodo = New TreeNode(dtr("cat_versionequipo_versionequipo"), dtr("id_versionequipo") & "_v")
                trv_nodo.SelectAction = TreeNodeSelectAction.None
                p_tnc_nodos.Add(trv_nodo)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Crea las hojas y las asigna por primera vez en el arbol.
    ''' </summary>
    Private Sub s_crearHojas(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_str_idEquipo As String)
        Dim dtt As DataTable
        Dim int_idEquipo As Integer
        Dim trv_nodo As TreeNode

        int_idEquipo = CInt(p_str_idEquipo.Split("_")(0))
        dtt = cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & int_idEquipo,
                                                        "", "id,versionequipo",
                                                        web.f_str_empresaActual("cat_reemplazo"))

        For Each dtr As DataRow In dtt.Rows
            ' Leaf values carry the equipment id as a third part: version 12 of equipment 5 gives
            ' "12_v_5", which f_intV_version splits back into the pair.
            trv_nodo = New TreeNode(dtr("versionequipo"), dtr("id") & "_v_" & int_idEquipo)
            trv_nodo.SelectAction = TreeNodeSelectAction.None
            p_tnc_nodos.Add(trv_nodo)
        Next
    End Sub

    ''' <summary>
    ''' p_str_seleccionados is a comma-separated list of equipment ids; one entity object is reused
    ''' for every id, and each row is saved with version "0", meaning no specific version.
    ''' </summary>
    Private Sub s_agregarEquiposArbol(ByVal p_str_seleccionados As String, Optional ByVal p_bol_enlazar As Boolean = True)
        Dim cls_catModeloReemp As New cat_reemplazo_catalogo_equipo(web.f_int_usuarioActual)

        For Each str As String In p_str_seleccionados.Split(",")
            cls_catModeloReemp.a_bol_active = True
            cls_catModeloReemp.a_int_id_catalogo_equipo = str
            cls_catModeloReemp.a_int_id_reemplazo = a_int_idRegistro
            cls_catModeloReemp.a_int_id_versionEquipo = "0"

            'El insertar indicará su error el procedimiento
            cls_catModeloReemp.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_reemplazo"), Nothing)
        Next

        ' Rebinding reloads m_dtt_equipos from storage so that the newly added equipment appear as
        ' roots.
        If p_bol_enlazar Then
            s_enlazar(a_int_idRegistro)
        End If
    End Sub

    ''' <summary>
    ''' Stores a single equipment and version pair for the current record, with the same fields as
    ''' s_agregarEquiposArbol but with a real version id.
    ''' </summary>
    Private Sub s_agregarVersionArbol(ByVal p_int_version As Integer, ByVal p_int_equipo As Integer)
        Dim cls_catModeloReemp As New cat_reemplazo_catalogo_equipo(web.f_int_usuarioActual)

        cls_catModeloReemp.a_bol_active = True
        cls_catModeloReemp.a_int_id_catalogo_equipo = p_int_equipo
        cls_catModeloReemp.a_int_id_reemplazo = a_int_idRegistro
        cls_catModeloReemp.a_int_id_versionEquipo = p_int_version

        'El insertar indicará su error el procedimiento
        cls_catModeloReemp.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_reemplazo"), Nothing)
    End Sub

    Private Sub s_guardar()
        Dim cls_catModeloReemp As New cat_reemplazo_catalogo_equipo(web.f_int_usuarioActual)
        Dim str_res As String

        ' Sends all checked version pairs for this record in a single call; the returned string is
        ' kept in str_res.
        str_res = cls_catModeloReemp.f_str_actualizarXVersionXReemplazo(f_intV_version(),
                                                                        a_int_idRegistro,
                                                                        web.f_str_empresaActual("cat_reemplazo"),
                                                                        web.f_str_licencia(True))
    End Sub

    ''' <summary>
    ''' Returns a 2 x n array in which row 0 holds version ids and row 1 holds equipment ids. Only
    ''' three-part leaf values count, so roots such as "7_e" are ignored. When no node matches, the
    ''' array keeps its single starting column filled with zeros.
    ''' </summary>
    Private Function f_intV_version() As Integer(,)
        Dim int_version As Integer(,) = New Integer(1, 0) {}
        Dim int_i As Integer = 0

        For Each trv_nodo As TreeNode In trv_equipos.CheckedNodes
            Dim str_valor As String = trv_nodo.Value

            If str_valor.Split("_").Length = 3 Then
                ' ReDim Preserve can grow only the last dimension, which is why each pair is
                ' stored as a column; for the first match int_i is 0 and the size stays the same.
                ReDim Preserve int_version(1, int_i)

                int_version(0, int_i) = CInt(str_valor.Split("_")(0))
                int_version(1, int_i) = CInt(str_valor.Split("_")(2))

                int_i = int_i + 1
            End If
        Next

        Return int_version
    End Function


    ''' <summary>
    ''' Checks stored versions under every root; only children that are already present on a root
    ''' are affected.
    ''' </summary>
    Private Sub s_enlazarArbol()
        For Each tnd_raiz As TreeNode In trv_equipos.Nodes
            s_enlazarVersiones(CInt(tnd_raiz.Value.Split("_")(0)), tnd_raiz.ChildNodes)
        Next
    End Sub

    ''' <summary>
    ''' Marks a child as checked when its leading id equals an id_versionequipo in the stored rows
    ''' of equipment p_int_id; nodes are never unchecked here, so earlier checks remain.
    ''' </summary>
    Private Sub s_enlazarVersiones(ByVal p_int_id As Integer, ByVal p_tnc As TreeNodeCollection)
        Dim dtt As DataTable
        Dim dtv As New DataView(m_dtt_equipos, "id_equipo=" & p_int_id, "", DataViewRowState.CurrentRows)

        dtt = dtv.ToTable
        Dim int_versionEquipo As Integer

        For Each trn As TreeNode In p_tnc
            int_versionEquipo = CInt(trn.Value.Split("_")(0))
            For Each dtr As DataRow In dtt.Rows
                If int_versionEquipo = dtr("id_versionequipo") Then
                    trn.Checked = True
                End If
            Next

        Next
    End Sub

End Class 'fin de la clase
