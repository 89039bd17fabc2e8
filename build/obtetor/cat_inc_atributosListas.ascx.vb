' Lets the user manage the attributes linked to one checklist record, whose id comes in through
' s_enlazar and is kept in a_int_idRegistro. The grid lists the linked active attributes grouped
' under section header rows. Its rows can be added from the two advanced searches, deactivated
' through their checkboxes, or reordered through the order textboxes. Every change writes through
' the data classes and then calls s_cargargrilla, so the grid and the ViewState table
' a_dtt_atributos are rebuilt from the database. A tree of sections and attributes can be built
' lazily: root nodes come first, and each node's children are loaded when it is expanded.
Imports capadatos
Imports System.Web.UI.WebControls
Public Class controles_cat_inc_atributosListas
    Inherits Componente

    Protected WithEvents lbl_pruebaCheckList As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_seccionAtributo As Global.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_pruebaCheckList_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_atributo As Global.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents imb_eliminarAtributo As Global.controles.BotonImagen
    Protected WithEvents gri_atributos As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents trv_atributos As Global.System.Web.UI.WebControls.TreeView
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. After s_cargarAtributosLista it holds the
    ''' grouped table, with section header rows included. s_seleccionarAtributo reads it to skip
    ''' attributes that are already linked.
    ''' </summary>
    Protected Property a_dtt_atributos() As DataTable
        Get
            Return CType(Me.ViewState("a_dtt_atributos"), DataTable)
        End Get
        Set(ByVal Value As DataTable)
            Me.ViewState("a_dtt_atributos") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same filter as a_dtt_atributos but without the extra section id and section order columns,
    ''' and not grouped. Also kept in ViewState.
    ''' </summary>
    Protected Property a_dtt_atributosTabla() As DataTable
        Get
            Return CType(Me.ViewState("a_dtt_atributosTabla"), DataTable)
        End Get
        Set(ByVal Value As DataTable)
            Me.ViewState("a_dtt_atributosTabla") = Value
        End Set
    End Property
    ''' <summary>
    ''' Only the label texts are set on first load. The grid is filled when the host calls
    ''' s_enlazar.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Fires only for nodes with PopulateOnDemand set, which are the section roots from
    ''' s_crearNodosRaiz. The node value is the section id, used to load that section's attributes
    ''' as children.
    ''' </summary>
    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_atributos.TreeNodePopulate
        s_crearAtributos(e.Node.ChildNodes, e.Node.Value)


    End Sub

    ''' <summary>
    ''' The order has to be saved before reloading, because the reload rebinds the grid and replaces
    ''' the order textboxes typed by the user.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click

        s_guardarOrden()

        s_cargargrilla()


    End Sub

    ''' <summary>
    ''' Rebuilds the grid and resets the select-all checkbox in the header row. It runs after every
    ''' change.
    ''' </summary>
    Private Sub s_cargargrilla()
        For Each l_dcf In gri_atributos.Columns


            ' A header written as "a,b" is replaced by the resource text found from the two parts.
            ' Once replaced, the header no longer contains a comma unless the resource text itself
            ' has one, so later calls leave it alone.
            If CType(l_dcf, DataControlField).HeaderText.Contains(",") = True Then
                CType(l_dcf, DataControlField).HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(CType(l_dcf, DataControlField).HeaderText.Split(",")(0), CType(l_dcf, DataControlField).HeaderText.Split(",")(1))
            End If
        Next


        s_cargarAtributosLista()
        ' Rows.Count is only the rows on the current page, so the select-all script gets that
        ' count. For example, a page showing 10 rows gives s_checkTodo(this,10,'1').
        If gri_atributos.Rows.Count > 0 Then
            CType(gri_atributos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "javascript:s_checkTodo(this," & gri_atributos.Rows.Count & ",'1');"
            CType(gri_atributos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False



        End If


    End Sub

    ''' <summary>
    ''' Entry point used by the host. An id above 0 shows the tree and button and loads the grid.
    ''' Zero or a negative id only hides the tree and button.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_idLista As Integer)

        MyBase.s_enlazar(p_idLista)
        a_int_idRegistro = p_idLista
        ' Both search filters are cleared so that a section filter chosen for a previous record
        ' does not carry over.
        bus_seccionAtributo.a_str_filtros = ""
        bus_atributo.a_str_filtros = ""
        If p_idLista > 0 Then

            s_mostrarControles()
            s_cargargrilla()

            bus_atributo.s_limpiar()

            bus_seccionAtributo.s_limpiar()


        Else

            s_ocultarControles()

        End If

    End Sub

    ''' <summary>
    ''' Fills the two labels from the resource file.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_pruebaCheckList.Text = Resources.res_metadata.cat_pruebachecklist_seccion_Atributo
        lbl_pruebaCheckList_codigo.Text = Resources.res_metadata.cat_pruebachecklist_pruebachecklist_Atributo
    End Sub

    Private Sub s_mostrarControles()
        trv_atributos.Visible = True
        bti_aceptar.Visible = True
    End Sub

    Private Sub s_ocultarControles()
        trv_atributos.Visible = False
        bti_aceptar.Visible = False
    End Sub

    ''' <summary>
    ''' Builds the roots only when the tree is empty, so calling it on later postbacks does not add
    ''' the sections a second time.
    ''' </summary>
    Private Sub s_crearArbol()
        Dim ldtt_atributos As DataTable

        If trv_atributos.Nodes.Count = 0 Then
            ' The company filter is passed only when cat_atributo is configured as multi-company;
            ' otherwise an empty string is passed.
            ldtt_atributos = samm_datos.cat_atributo.f_dttcat_atributos("", "", "", CType(IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_atributo"), samm_web.web.f_str_empresaActual(), ""), String))
            s_crearNodosRaiz(ldtt_atributos)
        End If

    End Sub


    ''' <summary>
    ''' Adds one root per distinct section id. The attribute rows repeat their section, so the
    ''' ArrayList acts as a seen set. A section seen again later in the table is still skipped.
    ''' </summary>
    Private Sub s_crearNodosRaiz(ByVal p_dtt_atributos As DataTable)
        Dim l_arr_ids As New ArrayList
        Dim ltnd_nodo As TreeNode
        For Each ldtr_fila As DataRow In p_dtt_atributos.Rows
            If l_arr_ids.Contains(ldtr_fila.Item("id_seccionatributo")) = False Then
                l_arr_ids.Add(ldtr_fila.Item("id_seccionatributo"))
                ltnd_nodo = New TreeNode(ldtr_fila.Item("cat_seccionatributo_seccionatributo"), ldtr_fila.Item("id_seccionatributo"))
                ltnd_nodo.SelectAction = TreeNodeSelectAction.Expand
                ' Children are not created here. They are filled by the TreeNodePopulate handler
                ' when the node is first expanded.
                ltnd_nodo.PopulateOnDemand = True
                ' Expand followed by Collapse leaves Expanded explicitly set to False, so the node
                ' starts closed and can still be populated on demand.
                ltnd_nodo.Expand()
                ltnd_nodo.Collapse()
                trv_atributos.Nodes.Add(ltnd_nodo)

            End If
        Next


    End Sub
    ''' <summary>
    ''' Creates one leaf per attribute of the given section, with the attribute id as the node
    ''' value. SelectAction None stops a click on a leaf from posting back.
    ''' </summary>
    Private Sub s_crearAtributos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_idseccion As Integer)
        Dim ldtt_atributos As DataTable
        Dim ltnd_nodo As TreeNode

        ldtt_atributos = samm_datos.cat_atributo.f_dttcat_atributos("id_seccionatributo=" & p_int_idseccion, "", "id, atributo", CType(IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_atributo"), samm_web.web.f_str_empresaActual(), ""), String))

        For Each ldtr_fila As DataRow In ldtt_atributos.Rows
            ltnd_nodo = New TreeNode(ldtr_fila.Item("atributo"), ldtr_fila.Item("id"))
            ltnd_nodo.SelectAction = TreeNodeSelectAction.None
            p_tnc_nodos.Add(ltnd_nodo)
        Next
    End Sub
    ''' <summary>
    ''' Syncs the checkboxes of the already populated leaves with the checklist's active links. A
    ''' leaf is checked only if its value matches some id_atributo; any other leaf is unchecked.
    ''' </summary>
    Private Sub s_enlazarAtributos()
        Dim ldtt_atributos As DataTable
        Dim lnd_nodo As TreeNode
        Dim lnd_atributo As TreeNode

        ldtt_atributos = samm_datos.cat_pruebaCheckList_atributo.f_dttcat_pruebaCheckList_atributos("active=1 and id_pruebaCheckList=" & a_int_idRegistro, "", " id_atributo", CType(IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_pruebaCheckList"), samm_web.web.f_str_empresaActual(), ""), String))

        For Each lnd_nodo In trv_atributos.Nodes
            For Each lnd_atributo In lnd_nodo.ChildNodes
                lnd_atributo.Checked = False
                For Each ldtr_fila As DataRow In ldtt_atributos.Rows
                    If lnd_atributo.Value = ldtr_fila.Item("id_atributo") Then
                        lnd_atributo.Checked = True
                        Exit For
                    End If
                Next

            Next
        Next

    End Sub
    ''' <summary>
    ''' Writes the order typed in each grid row back to its link record.
    ''' </summary>
    Private Sub s_guardarOrden()

        Dim ll_lbl_id As Label
        Dim lcat_pruebaCheckList_atributo As samm_datos.cat_pruebaCheckList_atributo

        For Each l_gri_row As GridViewRow In CType(CType(gri_atributos, GridView).Rows, GridViewRowCollection)
            ll_lbl_id = CType(l_gri_row.FindControl("lbl_id"), Label)
            ' Section header rows carry id 0 and are skipped, so only real link rows are updated.
            If CType(ll_lbl_id.Text, Double) > 0 Then
                lcat_pruebaCheckList_atributo = New samm_datos.cat_pruebaCheckList_atributo(ll_lbl_id.Text, samm_web.web.f_int_usuarioActual)
                ' An empty textbox is saved as order 0.
                lcat_pruebaCheckList_atributo.a_int_orden = IIf(CType(l_gri_row.FindControl("txt_OrdenAtributo"), TextBox).Text = "", 0, CType(l_gri_row.FindControl("txt_OrdenAtributo"), TextBox).Text)
                lcat_pruebaCheckList_atributo.f_strActualizar(Nothing)
                lcat_pruebaCheckList_atributo = Nothing
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the values of all checked tree nodes as an integer array, or an empty array when
    ''' none are checked.
    ''' </summary>
    Private Function f_intV_crearLista() As Integer()
        Dim l_int_extList(0) As Integer
        Dim lnd_nodoPadre As TreeNode

        ' Shrinks the one-element array to an empty one (UBound -1), so that each ReDim in the
        ' loop adds exactly one slot.
        ReDim Preserve l_int_extList(UBound(l_int_extList) - 1)

        For Each lnd_nodoPadre In trv_atributos.CheckedNodes
            ReDim Preserve l_int_extList(UBound(l_int_extList) + 1)
            l_int_extList(UBound(l_int_extList)) = lnd_nodoPadre.Value
        Next
        Return l_int_extList
    End Function

    Protected Sub gri_atributos_PageIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_atributos.PageIndexChanged

    End Sub
    ''' <summary>
    ''' The search is cleared whether or not a value was selected.
    ''' </summary>
    Protected Sub bus_atributo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_atributo.seleccionar
        If bus_atributo.ValorSeleccionado <> "" Then
            s_seleccionarAtributo()
        End If
        bus_atributo.s_limpiar()
    End Sub
    ''' <summary>
    ''' Choosing a section narrows the attribute search to it. For example, section 7 gives the
    ''' filter "id_seccionatributo in (7)". Any value of 0 or less removes the filter. The attribute
    ''' search is then rebound and cleared.
    ''' </summary>
    Protected Sub bus_seccionAtributo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_seccionAtributo.seleccionar

        If bus_seccionAtributo.ValorSeleccionado > 0 Then
            bus_atributo.a_str_filtros = "id_seccionatributo in (" & bus_seccionAtributo.ValorSeleccionado & ")"

        Else
            bus_atributo.a_str_filtros = ""
        End If

        bus_atributo.s_enlazar()
        bus_atributo.s_limpiar()
    End Sub

    ''' <summary>
    ''' Takes the comma-separated ids picked in the multiple search and inserts a link for each id
    ''' that is not yet actively linked. It then reloads the grid.
    ''' </summary>
    Public Sub s_seleccionarAtributo()
        Dim l_int_atributo As Integer = 0

        Dim l_cat_pruebaCheckList_atributo As samm_datos.cat_pruebaCheckList_atributo
        Dim al_int_atributos As String
        Dim l_str_seleccion As String = ""

        al_int_atributos = bus_atributo.ValorSeleccionado
        If al_int_atributos <> "" Then
            For Each ali_int_atributo In al_int_atributos.Split(",")

                l_int_atributo = CInt(ali_int_atributo)
                ' Ids of 0 or less are ignored. Nothing is inserted until the grid has been loaded
                ' at least once, because the duplicate check needs a_dtt_atributos.
                If l_int_atributo > 0 AndAlso a_dtt_atributos IsNot Nothing Then
                    ' Header rows have id_atributo 0 and active False, so only real linked
                    ' attributes match. Picking "5,5" inserts id 5 twice, because the table is not
                    ' refreshed inside the loop.
                    If a_dtt_atributos.Select("id_atributo=" & l_int_atributo & " and active = 1 ").Length = 0 Then



                        l_cat_pruebaCheckList_atributo = New samm_datos.cat_pruebaCheckList_atributo(samm_web.web.f_int_usuarioActual)
                        l_cat_pruebaCheckList_atributo.a_int_id_atributo = l_int_atributo
                        l_cat_pruebaCheckList_atributo.a_int_id_pruebaCheckList = a_int_idRegistro
                        l_cat_pruebaCheckList_atributo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("cat_pruebaCheckList_atributo"), Nothing)


                    End If
                End If

            Next
        End If

        s_cargargrilla()

    End Sub
    ''' <summary>
    ''' Loads the checklist's active links and rebuilds them as a display table. Each distinct
    ''' section gets a header row, followed by that section's attributes sorted by their own order.
    ''' </summary>
    Private Sub s_cargarAtributosLista()
        Dim l_dtt_atributosTemp As DataTable
        Dim l_dtr_filasLista() As DataRow
        Dim l_dtr_filanuevaTemp As DataRow

        ' Sorted by the link order. The subqueries add the section id, the section order and the
        ' section name for the grouping below.
        a_dtt_atributos = samm_datos.cat_pruebaCheckList_atributo.f_dttcat_pruebaCheckList_atributos("id_pruebaCheckList = " & a_int_idRegistro & " and active = 1", "orden asc ", "id as id,id_atributo,(select id  from cat_seccionAtributo where id= view_cat_pruebaCheckList_atributo.cat_atributo_id_seccionAtributo) as id_seccion, id_pruebaCheckList,(select orden  from cat_seccionAtributo where id= view_cat_pruebaCheckList_atributo.cat_atributo_id_seccionAtributo) as orden,  cat_atributo_atributo as Atributo_Atributo  , cat_atributo_atributo_codigo as Atributo_Codigo  , (select tipoAtributo from equ_tipoAtributo where view_cat_pruebaCheckList_atributo.cat_atributo_id_tipoAtributo =  id) as Atributo_TipoAtributo , active, (select seccionAtributo  from cat_seccionAtributo where id= view_cat_pruebaCheckList_atributo.cat_atributo_id_seccionAtributo) as Seccion,cat_atributo_id_seccionAtributo,orden as Atributo_Orden  ", samm_web.web.f_str_empresaActual)
        a_dtt_atributosTabla = samm_datos.cat_pruebaCheckList_atributo.f_dttcat_pruebaCheckList_atributos("id_pruebaCheckList = " & a_int_idRegistro & " and active = 1", "", "id as id,id_atributo, id_pruebaCheckList,  cat_atributo_atributo as Atributo_Atributo  , cat_atributo_atributo_codigo as Atributo_Codigo  , (select tipoAtributo from equ_tipoAtributo where view_cat_pruebaCheckList_atributo.cat_atributo_id_tipoAtributo =  id) as Atributo_TipoAtributo , active, (select seccionAtributo  from cat_seccionAtributo where id= view_cat_pruebaCheckList_atributo.cat_atributo_id_seccionAtributo) as Seccion,cat_atributo_id_seccionAtributo,orden as Atributo_Orden  ", samm_web.web.f_str_empresaActual)
        ' Clone copies only the schema, so the grouped table starts empty with the same columns.
        l_dtt_atributosTemp = a_dtt_atributos.Clone


        ' ToTable(True, ...) gives the distinct section combinations in the order they first
        ' appear in the link-ordered table. That order sets the order of the groups.
        For Each l_dtr_fila As DataRow In CType(a_dtt_atributos.DefaultView.ToTable(True, "seccion", "cat_atributo_id_seccionatributo", "orden", "id_seccion").Rows, DataRowCollection)
            l_dtt_atributosTemp.Rows.Add(l_dtt_atributosTemp.NewRow())
            l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("atributo_atributo") = l_dtr_fila.Item("seccion")
            l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("cat_atributo_id_seccionatributo") = l_dtr_fila.Item("cat_atributo_id_seccionatributo")
            ' The header row is marked by order -1 and ids 0. The grid and s_guardarOrden use the
            ' zero ids to tell it apart from real links.
            l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("atributo_orden") = -1
            l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("id") = 0
            l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("id_atributo") = 0
            l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("id_pruebachecklist") = 0
            l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("atributo_codigo") = ""
            l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("atributo_tipoatributo") = ""
            l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("active") = False

            l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("atributo_codigo") = ""
            ' Selects the rows of this section and sorts them by atributo_orden, so the rows under
            ' each header follow the per-link order.
            l_dtr_filasLista = a_dtt_atributos.Select(" cat_atributo_id_seccionAtributo =" & l_dtr_fila.Item("id_seccion"), " atributo_orden asc ")
            For Each l_dtr_filasLista_fila In l_dtr_filasLista


                l_dtt_atributosTemp.Rows.Add(l_dtt_atributosTemp.NewRow())

                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("cat_atributo_id_seccionatributo") = l_dtr_fila.Item("cat_atributo_id_seccionatributo")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("atributo_orden") = l_dtr_filasLista_fila.Item("atributo_orden")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("id") = l_dtr_filasLista_fila.Item("id")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("id_seccion") = l_dtr_filasLista_fila.Item("id_seccion")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("orden") = l_dtr_filasLista_fila.Item("orden")

                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("Atributo_TipoAtributo") = l_dtr_filasLista_fila.Item("Atributo_TipoAtributo")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("Seccion") = l_dtr_filasLista_fila.Item("Seccion")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("id_atributo") = l_dtr_filasLista_fila.Item("id_atributo")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("id_pruebachecklist") = l_dtr_filasLista_fila.Item("id_pruebachecklist")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("atributo_codigo") = l_dtr_filasLista_fila.Item("atributo_codigo")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("atributo_tipoatributo") = l_dtr_filasLista_fila.Item("atributo_tipoatributo")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("active") = l_dtr_filasLista_fila.Item("active")
                l_dtt_atributosTemp.Rows(l_dtt_atributosTemp.Rows.Count - 1)("atributo_atributo") = l_dtr_filasLista_fila.Item("atributo_atributo")

            Next
        Next
        ' From here on the ViewState table holds the grouped version, header rows included.
        a_dtt_atributos = l_dtt_atributosTemp
        ' The grid is bound to a copy of the table, not the stored one.
        gri_atributos.DataSource = a_dtt_atributos.DefaultView.ToTable()
        gri_atributos.DataBind()
    End Sub

    Protected Sub imb_eliminarAtributo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_eliminarAtributo.Click
        s_eliminarAtributo()
    End Sub

    ''' <summary>
    ''' Deactivates every checked link rather than deleting it. The grid only shows active links, so
    ''' deactivated links disappear on reload.
    ''' </summary>
    Private Sub s_eliminarAtributo()
        Dim l_cat_pruebaCheckList_atributo As samm_datos.cat_pruebaCheckList_atributo
        Dim l_str_error As String = ""
        Dim l_str_resultado As String = ""
        Dim al_str_ids As New ArrayList
        Dim l_chb_seleccionar As CheckBox
        Dim l_lbl_id As Label
        Dim l_str_id As String = ""

        For Each l_gri_row As GridViewRow In CType(CType(gri_atributos, GridView).Rows, GridViewRowCollection)
            l_chb_seleccionar = CType(l_gri_row.FindControl("chb_seleccionar"), CheckBox)
            ' Header rows have no visible checkbox, so only real link rows can be checked.
            If l_chb_seleccionar.Checked = True Then
                l_lbl_id = CType(l_gri_row.FindControl("lbl_id"), Label)
                l_cat_pruebaCheckList_atributo = New samm_datos.cat_pruebaCheckList_atributo(l_lbl_id.Text, samm_web.web.f_int_usuarioActual)
                l_cat_pruebaCheckList_atributo.a_bol_active = False
                l_str_error = l_cat_pruebaCheckList_atributo.f_strActivar(Nothing)
                ' A non-empty string from f_strActivar stops the loop. Links already deactivated
                ' stay deactivated, and the later checked rows are left untouched.
                If l_str_error <> "" Then
                    Exit For
                End If
                l_cat_pruebaCheckList_atributo = Nothing

            End If

        Next

        s_cargargrilla()
        ' The message is JavaScript-encoded before being put inside the alert's quoted string, so
        ' quotes in it do not break the script.
        If l_str_error <> "" Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "errorEliminarAtributo", "alert('" & System.Web.HttpUtility.JavaScriptStringEncode(l_str_error) & "');", True)
        End If
    End Sub


    ''' <summary>
    ''' The grid keeps no data source across postbacks, so it is reloaded after the page index
    ''' changes.
    ''' </summary>
    Protected Sub gri_atributos_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles gri_atributos.PageIndexChanging
        gri_atributos.PageIndex = e.NewPageIndex
        s_cargargrilla()
    End Sub

    ''' <summary>
    ''' Hides the selection checkbox on section header rows, where id_atributo is 0. It also limits
    ''' the order textbox to numeric input.
    ''' </summary>
    Protected Sub gri_atributos_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles gri_atributos.RowDataBound
        If ((e.Row.RowType = DataControlRowType.DataRow)) Then
            Dim Me_chb_seleccionar As CheckBox
            Dim me_lbl_id_atributo As Label
            Dim me_txt_OrdenAtributo As TextBox

            Me_chb_seleccionar = CType(e.Row.FindControl("chb_seleccionar"), CheckBox)
            me_lbl_id_atributo = CType(e.Row.FindControl("lbl_id_atributo"), Label)
            If CType(me_lbl_id_atributo.Text, Double) > 0 Then
                Me_chb_seleccionar.Visible = True
            Else
                Me_chb_seleccionar.Visible = False

            End If

            me_txt_OrdenAtributo = CType(e.Row.FindControl("txt_OrdenAtributo"), TextBox)

            ' The current culture's decimal separator is passed to the key filter, so that
            ' separator is the one accepted.
            me_txt_OrdenAtributo.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"

        End If
    End Sub
End Class
