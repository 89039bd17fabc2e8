' A user control for picking the activities to report against a work order, in one of four modes
' chosen by rblFiltroActividades: free search through busActividades (0), a tree of the order's
' planned items (1), a tree of the equipment's temparios by system (2), or one default catalogue
' activity (3). On the first load s_enlazar loads the report, order and equipment, and
' s_validarEntrada chooses the starting mode. Later changes to the radio list go through
' s_seleccionarFiltro to the matching s_mostrar* method. Tree branches are built on demand in the
' TreeNodePopulate handlers. The valorSeleccionado getter turns the current mode's checked nodes
' and search value into a "|"-separated list of "id@duration" pairs, and the Seleccionar event
' carries that list. Identifiers live in ViewState, while the m_obj_* fields and
' m_dtt_itemsDocumento are rebuilt on each request.
Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_web.web
Imports samm_logica.Miscelanea
Imports samm_logica.Perfil
Imports System.Web.UI.WebControls
Imports samm_logica.Reporte
Imports System.Linq
Imports System.Data
Imports System.Web


Partial Public Class controles_ort_ort_actividades
    Inherits Componente
    ''' <summary>
    ''' The equipment of the loaded order. s_crearArbol reads its catalogue equipment id, so it must
    ''' be loaded first; s_enlazar and s_mostrarDesdeTempario load it.
    ''' </summary>
    Private m_obj_equipo As equ_equipo
    Private m_obj_ot As doc_documento_ot
    Private m_obj_reporte As ort_reporteTecnico
    ''' <summary>
    ''' The tempario id that s_crearNodos takes from the expanded node's value path and then uses in
    ''' its detail queries.
    ''' </summary>
    Dim m_int_idTempario As Integer = 0
    ''' <summary>
    ''' A flat table of the order's item rows, built by
    ''' f_dtt_crearDatatableEstructuraActividadesenItem and filtered by id_superior in
    ''' s_crearArbolItems. It is held only for the current request and is not kept in ViewState.
    ''' </summary>
    Private m_dtt_itemsDocumento As DataTable

#Region "Propiedades"

    ''' <summary>
    ''' An unset ViewState entry converts through CInt to 0, which the rest of the class treats as
    ''' meaning there is no report.
    ''' </summary>
    Public Property a_int_idReporte() As Integer
        Get
            Return CInt(ViewState("a_int_idReporte"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idReporte") = value
        End Set
    End Property
    ''' <summary>
    ''' When true and a record id exists, s_validarEntrada opens in free-search mode instead of
    ''' trying the planned items first.
    ''' </summary>
    Public Property a_bol_tab() As Boolean
        Get
            Return CBool(ViewState("a_bol_tab"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_tab") = value
        End Set
    End Property
    Public Property a_int_idOt() As Integer
        Get
            Return CInt(ViewState("a_int_idOt"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idOt") = value
        End Set
    End Property
    Public Property a_int_idEquipo() As Integer
        Get
            Return CInt(ViewState("a_int_idEquipo"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property
    ''' <summary>
    ''' This passes straight through to the search control's temporary filter. s_mostrarTodas and
    ''' s_mostrarActividadesTodas clear that filter, so a value set here lasts only until one of
    ''' them runs.
    ''' </summary>
    Public Property a_str_filtro() As String
        Get
            Return busActividades.a_str_filtroTemporal
        End Get
        Set(ByVal value As String)
            busActividades.a_str_filtroTemporal = value
        End Set
    End Property

    Public Property a_bol_ocultarBoton() As Boolean
        Get
            Return CBool(ViewState("a_bol_ocultarBoton"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_ocultarBoton") = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the initial Checked state of every activity leaf that s_crearArbolItems adds to the
    ''' planned tree.
    ''' </summary>
    Public Property a_bol_checkPorDefecto() As Boolean
        Get
            Return CBool(ViewState("a_bol_checkPorDefecto"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_checkPorDefecto") = value
        End Set
    End Property

    ''' <summary>
    ''' The radio list's visibility follows the value given, but the add button is hidden whether
    ''' the value is true or false.
    ''' </summary>
    Public Property a_bol_ocultarRadioButtons() As Boolean
        Get
            Return CBool(ViewState("a_bol_ocultarRadioButtons"))
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_ocultarRadioButtons") = value
            Me.rblFiltroActividades.Visible = Not value
            Me.bti_agregar.Visible = False
        End Set
    End Property

    ''' <summary>
    ''' The getter builds its result according to the mode. For example, in mode 1 with nodes "/12"
    ''' and "/15" checked and "20" in the search, the text grows to ",12,15,20", is trimmed to
    ''' "12,15,20", and f_str_duracionActividades turns it into "12@d12|15@d15|20@d20", where each d
    ''' is that activity's estimated duration.
    ''' </summary>
    Public Property valorSeleccionado() As String
        Get
            Dim str_retorno As String
            Dim str_seleccion As String
            Dim trn_nodoSeleccion As TreeNode
            Dim str_seleccion2 As String
            Dim trn_nodoSeleccion2 As TreeNode


            ' OrElse stops early, so an empty selection never reaches the numeric comparison. VB
            ' converts the string SelectedValue to compare it with the integer cases.
            If Me.rblFiltroActividades.SelectedValue = "" OrElse Me.rblFiltroActividades.SelectedValue = 0 Then
                If Me.busActividades.ValorSeleccionado IsNot Nothing And Me.busActividades.ValorSeleccionado <> "" Then
                    str_retorno = f_str_duracionActividades(Me.busActividades.ValorSeleccionado)
                Else
                    str_retorno = ""
                End If
            ElseIf Me.rblFiltroActividades.SelectedValue = 1 Then
                str_seleccion = ""
                For Each trn_nodoSeleccion In Me.trv_items.CheckedNodes
                    ' Only activity leaves of the planned tree have values that start with "/".
                    ' Group nodes hold plain item ids and are skipped, and Substring(1) drops the
                    ' slash.
                    If trn_nodoSeleccion.Value.Contains("/") Then
                        str_seleccion = str_seleccion & "," & trn_nodoSeleccion.Value.Substring(1)
                    End If
                Next
                If Me.busActividades.ValorSeleccionado IsNot Nothing And Me.busActividades.ValorSeleccionado <> "" Then
                    str_seleccion = str_seleccion & "," & Me.busActividades.ValorSeleccionado
                End If
                ' This strips the leading comma left by the concatenation. If nothing is checked
                ' and nothing is searched, the result stays "".
                If str_seleccion <> "" Then
                    str_seleccion = f_str_duracionActividades(str_seleccion.Substring(1))
                End If
                str_retorno = str_seleccion
            ElseIf Me.rblFiltroActividades.SelectedValue = 3 Then
                ' Uses the id that s_agregarActividadPorDefecto stored in the hidden field.
                str_retorno = f_str_duracionActividades(Me.hdd_actividadDefectoID.Value)
            Else
                str_seleccion2 = ""
                For Each trn_nodoSeleccion2 In Me.trv_temparios.CheckedNodes
                    ' Tempario leaves already carry "id@duration" from s_crearNodos, so they are
                    ' used without any lookup. Root and system nodes, and the "-1" placeholder,
                    ' have no "@" and are left out.
                    If trn_nodoSeleccion2.Value.Contains("@") Then
                        str_seleccion2 = str_seleccion2 & "|" & trn_nodoSeleccion2.Value
                    End If
                Next
                If Me.busActividades.ValorSeleccionado IsNot Nothing And Me.busActividades.ValorSeleccionado <> "" Then
                    ' The searched activities are converted to pairs and appended. The result can
                    ' therefore mix tempario durations (cantidadTropicalizada) with catalogue
                    ' estimated durations.
                    str_seleccion2 = str_seleccion2 & "|" & f_str_duracionActividades(Me.busActividades.ValorSeleccionado)
                End If
                If str_seleccion2 <> "" Then
                    str_seleccion2 = str_seleccion2.Substring(1)
                End If
                str_retorno = str_seleccion2
            End If

            Return str_retorno
        End Get
        Set(ByVal value As String)
            Me.busActividades.ValorSeleccionado = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Raised with a CommandEventArgs whose command name is "Actividades" and whose argument is the
    ''' valorSeleccionado string.
    ''' </summary>
    Public Event Seleccionar As EventHandler

#Region "Métodos"
    ''' <summary>
    ''' The order of steps matters: make the controls visible, run the base binding, then load the
    ''' report, order and equipment when a report id is set. Only after that does s_validarEntrada
    ''' choose the mode, and s_cambiarEstadoControles then applies the report permission.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Me.s_inicializarcontroles()
        Dim i_int_idTerceroAutenticado As Integer = samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual())
        MyBase.s_enlazar(p_id)
        If a_int_idReporte > 0 Then
            m_obj_reporte = New ort_reporteTecnico(a_int_idReporte, -1)
            m_obj_ot = New doc_documento_ot(Me.a_int_idOt, -1)
            ' The equipment comes from the order's id_equipo, not from a_int_idEquipo.
            m_obj_equipo = New equ_equipo(m_obj_ot.a_int_id_equipo, -1)
        End If
        If f_bool_esProveedor(f_str_rolActual(), f_str_empresaActual) Then
            If m_obj_ot Is Nothing Then
                m_obj_ot = New doc_documento_ot(Me.a_int_idOt, -1)
            End If
            ' Both branches run the same two calls, so providers and non-providers reach the same
            ' mode choice.
            If i_int_idTerceroAutenticado = m_obj_ot.a_int_id_tercero_proveedor Then
                s_validarEntrada()
                Me.trv_temparios.CollapseAll()
            Else
                s_validarEntrada()
                Me.trv_temparios.CollapseAll()
            End If
        Else

            ' When no report loaded the order, the non-provider path loads it from
            ' a_int_idRegistro rather than a_int_idOt.
            If m_obj_ot Is Nothing Then
                m_obj_ot = New doc_documento_ot(Me.a_int_idRegistro, -1)
            End If
            s_validarEntrada()
            Me.trv_temparios.CollapseAll()
        End If
        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Chooses the starting mode. With no record id, the radio list is hidden and search mode is
    ''' used. In tab mode, search is used. Otherwise the planned tree is shown, with the tempario or
    ''' search mode as fallbacks.
    ''' </summary>
    Public Sub s_validarEntrada()

        Me.bti_agregar.Visible = False
        ' The default-activity option is added before any SelectedValue is set, so the list
        ' already holds it on this request.
        s_agregarActividadPorDefecto()

        If Me.a_int_idRegistro <= 0 Then
            Me.rblFiltroActividades.Visible = False
            s_mostrarTodas()
            Me.rblFiltroActividades.SelectedValue = 0
        Else
            If Me.a_bol_tab Then
                Me.rblFiltroActividades.SelectedValue = 0
                s_mostrarTodas()
            Else
                s_mostrarPlaneadas()

                ' s_mostrarPlaneadas always shows the planned tree, so it is its activities that
                ' decide: with none planned, the selection starts from the tempario. The style
                ' attribute still marks the tempario tree as shown ("display:") or hidden.
                If Me.trv_items.Nodes(0).ChildNodes.Count = 0 Then
                    s_mostrarDesdeTempario()
                    ' s_mostrarDesdeTempario sets "display:", but s_crearArbol sets "display:none"
                    ' when the equipment has no temparios. So an order with no planned items and
                    ' no temparios ends in search mode.
                    If Me.trv_temparios.Attributes("style") <> "display:" Then
                        Me.rblFiltroActividades.SelectedValue = "0"
                        s_mostrarTodas()
                    Else
                        Me.rblFiltroActividades.SelectedValue = "2"

                    End If
                Else
                    Me.rblFiltroActividades.SelectedValue = "1"
                End If
            End If
        End If

    End Sub

    Private Sub s_agregarActividadPorDefecto()
        Dim dtt_actividadesDefecto As DataTable
        ' The count guard means the fourth option is added only while the list has its three base
        ' options, so repeated binding adds it once.
        If Me.rblFiltroActividades.Items.Count = 3 Then
            ' Activities are taken from the catalogue code 'SAMMVF'. Only the first row found is
            ' used.
            dtt_actividadesDefecto = cat_catalogo_actividad.f_dttcat_catalogo_actividades("cat_catalogo_actividad_catalogo_codigo ='SAMMVF'", "", "id,[catalogo.actividad] as actividad,duracionEstimada as duracion", f_str_empresaActual("cat_catalogo.actividad"))
            If dtt_actividadesDefecto.Rows.Count > 0 Then
                ' Value 3 matches case 3 in s_seleccionarFiltro and in the valorSeleccionado
                ' getter.
                Me.rblFiltroActividades.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actividadDefecto"), 3))
                Me.lbl_actividadDefecto.Text = CStr(dtt_actividadesDefecto.Rows(0)("actividad"))
                Me.hdd_actividadDefectoID.Value = CStr(dtt_actividadesDefecto.Rows(0)("id"))
            End If
        End If
    End Sub
    Protected Sub rblFiltroActividades_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rblFiltroActividades.SelectedIndexChanged
        s_seleccionarFiltro()
    End Sub
    ''' <summary>
    ''' The search control's own selection is passed on as the full valorSeleccionado of the current
    ''' mode, so in modes 1 and 2 the checked tree nodes go with it.
    ''' </summary>
    Protected Sub busActividades_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busActividades.seleccionar
        RaiseEvent Seleccionar(Me, New CommandEventArgs("Actividades", valorSeleccionado))
    End Sub
    Protected Sub trv_temparios_TreeNodePopulate(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_temparios.TreeNodePopulate
        ' Depth 0 is the "all" root, depth 1 a tempario (expanded into its systems), and depth 2 a
        ' system (expanded into its activities). Activity leaves are never marked
        ' PopulateOnDemand.
        Select Case e.Node.Depth
            Case 1
                s_crearNodosSistemas(e.Node)
            Case 2
                s_crearNodos(e.Node)
        End Select
    End Sub
    Private Sub s_cambiarEstadoControles()
        ' Comparing an Integer with Nothing compares it with 0, so the permission check runs only
        ' when a report exists. trv_temparios is not changed here.
        If Me.a_int_idReporte <> Nothing Then
            Dim bolPuedereportar As Boolean
            bolPuedereportar = samm_logica.Reporte.f_bol_puedereportar(a_int_idReporte, f_int_usuarioActual(), f_str_empresaActual())
            Me.busActividades.a_bol_deshabilitar = Not bolPuedereportar
            Me.rblFiltroActividades.Enabled = bolPuedereportar
            Me.trv_items.Enabled = bolPuedereportar
            Me.lbl_actividadDefecto.Enabled = bolPuedereportar
        End If
    End Sub
    ''' <summary>
    ''' Adds one child per distinct system found among the root details (id_detalleTempario_padre=0)
    ''' of the tempario whose id is p_node.Value. Each system node populates on demand at depth 2,
    ''' which leads to s_crearNodos.
    ''' </summary>
    Public Sub s_crearNodosSistemas(ByVal p_node As TreeNode)
        Dim dtt_consultadeSistemas As DataTable = Nothing
        dtt_consultadeSistemas = cat_detalleTempario.f_dttcat_detalleTemparios("[cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=" & samm_logica.Miscelanea.TipoCatalogo.Tempario & ") and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & CInt(p_node.Value), "id_sistema", " distinct id_Sistema", f_str_empresaActual("cat_detalleTempario"))
        Dim nodoGrupo As TreeNode
        For Each Row As DataRow In dtt_consultadeSistemas.Rows
            nodoGrupo = New TreeNode(New cat_sistema(CInt(Row("id_Sistema")), -1).a_str_sistema, CStr(Row("id_Sistema")))
            ' An empty system name is replaced by a resource label. Names longer than 53
            ' characters are cut, and the full name is kept in the tooltip.
            If nodoGrupo.Text = "" Then
                nodoGrupo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "noSistema")
            ElseIf nodoGrupo.Text.Length > 53 Then
                nodoGrupo.ToolTip = nodoGrupo.Text
                nodoGrupo.Text = Left(nodoGrupo.Text, 53)
            End If
            nodoGrupo.SelectAction = TreeNodeSelectAction.Expand
            nodoGrupo.PopulateOnDemand = True
            p_node.ChildNodes.Add(nodoGrupo)
            nodoGrupo.Expand()
        Next
    End Sub
    ''' <summary>
    ''' Reloads the order from the record id, or from the report and a_int_idOt. It returns without
    ''' adding children when neither id is set, so the expanded system stays empty.
    ''' </summary>
    Public Sub s_crearNodos(ByVal p_node As TreeNode)
        If Me.a_int_idRegistro > 0 Then
            m_obj_ot = New doc_documento_ot(Me.a_int_idRegistro, -1)
        ElseIf Me.a_int_idReporte > 0 Then
            m_obj_reporte = New ort_reporteTecnico(a_int_idReporte, -1)
            m_obj_ot = New doc_documento_ot(Me.a_int_idOt, -1)
        Else
            Exit Sub
        End If
        ' With the default "/" separator, expanding system 3 under tempario 7 gives the path
        ' "00/7/3". Index 1 of that path gives 7.
        Me.m_int_idTempario = CInt(p_node.ValuePath.Split(Me.trv_temparios.PathSeparator)(1))
        Dim dtt_nodos As DataTable = Nothing
        Dim nodo As TreeNode
        ' Preventive orders are limited to details of the tempario catalogue subtypes. When the
        ' equipment has a version, they are further limited to details active for that version.
        ' Other order types take every root detail of the system.
        If m_obj_ot.a_int_id_tipodocumento = Documento.OrdendeTrabajoPreventivo Then
            m_obj_equipo = New equ_equipo(CInt(m_obj_ot.a_int_id_equipo), f_int_usuarioActual)
            If m_obj_equipo.a_int_id_versionEquipo <> 0 Then
                dtt_nodos = cat_detalleTempario.f_dttcat_detalleTemparios("id_Sistema=" & CInt(p_node.Value) & "and [cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=3) and id in(select id_detalleTempario from cat_versionEquipo_detalleTempario where active=1 and id_versionEquipo=" & CStr(m_obj_equipo.a_int_id_versionEquipo) & ") and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & CStr(m_int_idTempario), "orden asc, id_catalogo asc", "id_catalogo as id,cantidadTropicalizada as duracion", f_str_empresaActual("cat_detalleTempario"))
            Else
                'SE ACTUALIZA EL ORDENAMIENTO DE LAS ACTIVIDADES - TEMPARIOS
                dtt_nodos = cat_detalleTempario.f_dttcat_detalleTemparios("id_Sistema=" & CInt(p_node.Value) & "and [cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=3) and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & Me.m_int_idTempario, "orden asc, id_catalogo asc", "id_catalogo as id,cantidadTropicalizada as duracion", f_str_empresaActual("cat_detalleTempario"))
            End If
        Else
            'SE ACTUALIZA EL ORDENAMIENTO DE LAS ACTIVIDADES - TEMPARIOS
            dtt_nodos = cat_detalleTempario.f_dttcat_detalleTemparios("id_Sistema=" & CInt(p_node.Value) & " and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & Me.m_int_idTempario, "orden asc,id_catalogo asc ", "id_catalogo as id,cantidadTropicalizada as duracion", f_str_empresaActual("cat_detalleTempario"))
        End If
        For Each Row As DataRow In dtt_nodos.Rows
            ' The node value "id@duracion" is the format that valorSeleccionado and
            ' s_seleccionarPlaneadas read back.
            nodo = New TreeNode(New cat_catalogo(CInt(Row("id")), -1).a_str_catalogo, Row("id") & "@" & Row("duracion"))
            If nodo.Text.Length > 47 Then
                nodo.ToolTip = nodo.Text
                nodo.Text = Left(nodo.Text, 47)
            End If
            nodo.SelectAction = TreeNodeSelectAction.None
            p_node.ChildNodes.Add(nodo)
        Next
        ' The placeholder has value -1 and no checkbox. Because it has no "@", valorSeleccionado
        ' ignores it.
        If dtt_nodos.Rows.Count = 0 Then
            nodo = New TreeNode(Resources.res_controles.noActividades, -1)
            nodo.SelectAction = TreeNodeSelectAction.None
            nodo.ShowCheckBox = False
            p_node.ChildNodes.Add(nodo)
        End If
    End Sub
    ''' <summary>
    ''' Builds the tempario roots only while the tree is empty, so a second call in the same request
    ''' does not duplicate them. It needs m_obj_equipo to be loaded.
    ''' </summary>
    Public Sub s_crearArbol()
        Dim dtt_temparios As DataTable
        Dim nodoTempario As TreeNode


        If Me.trv_temparios.Nodes.Count = 0 Then
            Me.trv_temparios.Attributes("onclick") = "javascript:HandleCheckbox(event)"
            dtt_temparios = cat_catalogo_equipo_catalogo_tempario.f_dttcat_catalogo_equipo_catalogo_temparios("active=1 and [id_catalogo.equipo]=" & CStr(m_obj_equipo.a_int_id_catalogo_equipo), "", "[id_catalogo.tempario] as id, [cat_catalogo.tempario_catalogo.tempario] as tempario,[cat_catalogo.tempario_duracionEstimada] as duracion", f_str_empresaActual("cat_catalogo.equipo"))
            If dtt_temparios.Rows.Count = 0 Then
                ' s_validarEntrada reads this style to decide whether the tempario mode is usable.
                Me.trv_temparios.Attributes("style") = "display:none"
            End If
            ' The "00" root sits at depth 0. Its children are the temparios at depth 1, which is
            ' where trv_temparios_TreeNodePopulate starts.
            Me.trv_temparios.Nodes.Add(New TreeNode(f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actTodas"), "00"))
            For Each Row As DataRow In dtt_temparios.Rows
                nodoTempario = New TreeNode(CStr(Row("tempario")), CStr(Row("id")))
                If nodoTempario.Text.Length > 53 Then
                    nodoTempario.ToolTip = nodoTempario.Text
                    nodoTempario.Text = Left(nodoTempario.Text, 53)
                End If
                nodoTempario.SelectAction = TreeNodeSelectAction.Expand
                nodoTempario.PopulateOnDemand = True
                Me.trv_temparios.Nodes(0).ChildNodes.Add(nodoTempario)
                nodoTempario.Expand()
            Next
            Me.trv_temparios.Nodes(0).Expand()
        End If

    End Sub
    ''' <summary>
    ''' Splits a comma list, loads each catalogue activity and joins "id@estimatedDuration" pairs
    ''' with "|". For example, "5,9" gives "5@d5|9@d9". Every element must be integer text for CInt.
    ''' </summary>
    Public Function f_str_duracionActividades(ByVal p_ids As String) As String
        Dim int_idActividad As Integer
        Dim str_ids As String
        Dim obj_actividad As cat_catalogo_actividad
        str_ids = ""
        For Each str_ID As String In p_ids.Split(",")
            int_idActividad = CInt(str_ID)
            obj_actividad = New cat_catalogo_actividad(int_idActividad, -1)
            str_ids = str_ids & "|" & obj_actividad.a_int_id & "@" & obj_actividad.a_dbl_duracionEstimada
        Next
        If str_ids <> "" Then
            str_ids = str_ids.Substring(1)
        End If
        Return str_ids
    End Function
    ''' <summary>
    ''' Adds the children of p_int_idSuperior from m_dtt_itemsDocumento. Leaves with a catalogue id
    ''' get a checkbox and the value "/"+id_catalogo. Group items keep their item id and populate on
    ''' demand, which comes back here through trv_items_TreeNodePopulate. Nothing is added when the
    ''' record id is 0 or less.
    ''' </summary>
    Private Sub s_crearArbolItems(ByRef p_treenodes As TreeNodeCollection, ByVal p_int_idSuperior As Integer)

        Dim dvw_rowsItems As DataView
        Dim nodoItem As TreeNode

        If Me.a_int_idRegistro > 0 Then
            m_obj_ot = New doc_documento_ot(Me.a_int_idRegistro, -1)
            dvw_rowsItems = New DataView(m_dtt_itemsDocumento)
            dvw_rowsItems.RowFilter = "id>0 and id_superior=" & p_int_idSuperior
            For int_item As Integer = 0 To dvw_rowsItems.Count - 1
                nodoItem = New TreeNode
                nodoItem.ShowCheckBox = True
                If dvw_rowsItems(int_item)("id_catalogo") > 0 Then
                    ' An activity with an executed quantity above 0 is wrapped in a span with
                    ' class lblActRep, which marks it as already reported.
                    nodoItem.Text = IIf(dvw_rowsItems(int_item)("cantidadEjecutado") > 0, "<span class='lblActRep'>" & dvw_rowsItems(int_item)("item") & "</span>", dvw_rowsItems(int_item)("item"))
                    nodoItem.Value = "/" & dvw_rowsItems(int_item)("id_catalogo")
                    nodoItem.SelectAction = TreeNodeSelectAction.None
                    nodoItem.Checked = a_bol_checkPorDefecto
                Else
                    nodoItem.Text = dvw_rowsItems(int_item)("item")
                    nodoItem.Value = dvw_rowsItems(int_item)("id")
                    nodoItem.SelectAction = TreeNodeSelectAction.Expand
                    nodoItem.PopulateOnDemand = True
                    nodoItem.Expand()
                End If
                If nodoItem.Text.Length > 79 Then
                    ' The tooltip gets the full text with the span tags removed.
                    nodoItem.ToolTip = Replace(Replace(nodoItem.Text, "<span class='lblActRep'>", ""), "</span>", "")
                    nodoItem.Text = Left(nodoItem.Text, 79)
                End If
                p_treenodes.Add(nodoItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Keeps the order items that have a catalogue id and a tempario subtype, then climbs each
    ''' one's parent chain so the tree built from id_superior links stays connected. For example,
    ''' activity 40 under 30, under 10, under 0 adds rows 40, 30 and 10; a second activity 41 under
    ''' 30 stops at once because 30 is already listed.
    ''' </summary>
    Private Function f_dtt_crearDatatableEstructuraActividadesenItem() As DataTable
        'ahora se tomara los ITEMS, es decir, las actividades que han sido ejecutadas
        Dim dtt_actividadesItemsHijas As Data.DataTable
        Dim str_idsTipoSubtipoObj As String
        Dim row_fila As DataRow
        Dim array_actividadesPadres As ArrayList
        Dim obj_itemDocumentopadre As doc_itemDocumento
        Dim dtt_retorno As New DataTable()
        Dim str_idTiposSubtipos() As String
        ' The subtype ids become a string array, so each row's subtype is compared as text through
        ' ToString.
        str_idsTipoSubtipoObj = f_str_campoToComas(cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("id_tipoCatalogo=" & samm_logica.Miscelanea.TipoCatalogo.Tempario, "", "id", f_str_empresaActual("cat_subtipoCatalogo")), "id", ",")
        str_idTiposSubtipos = str_idsTipoSubtipoObj.Split(",")
        array_actividadesPadres = New ArrayList()
        dtt_actividadesItemsHijas = doc_itemDocumento.f_dttdoc_itemDocumentos("id>0 and id_documento=" & CStr(m_obj_ot.a_int_id), "", "id,itemdocumento as item,id_itemDocumento_superior as id_superior,id_catalogo,cantidadEjecutado,cat_catalogo_id_subtipocatalogo as id_subtipoCatalogo", f_str_empresaActual("doc_itemdocumento"))
        dtt_retorno.Columns.Add("item", GetType(String))
        dtt_retorno.Columns.Add("id", GetType(Integer))
        dtt_retorno.Columns.Add("id_superior", GetType(Integer))
        dtt_retorno.Columns.Add("id_catalogo", GetType(Integer))
        dtt_retorno.Columns.Add("cantidadEjecutado", GetType(Double))
        For Each rowItemsHijas As DataRow In dtt_actividadesItemsHijas.Rows
            If rowItemsHijas("id_catalogo") > 0 And Array.IndexOf(str_idTiposSubtipos, rowItemsHijas("id_subtipocatalogo").ToString()) <> -1 Then
                row_fila = dtt_retorno.NewRow()
                row_fila("item") = rowItemsHijas("item")
                row_fila("id") = rowItemsHijas("id")
                row_fila("id_superior") = rowItemsHijas("id_superior")
                row_fila("id_catalogo") = rowItemsHijas("id_catalogo")
                row_fila("cantidadEjecutado") = rowItemsHijas("cantidadEjecutado")
                dtt_retorno.Rows.Add(row_fila)
                array_actividadesPadres.Add(rowItemsHijas("id"))
                ' The climb stops at a top-level item (id_superior 0) or at an ancestor that was
                ' already added, so each parent is added only once.
                While array_actividadesPadres.Contains(rowItemsHijas("id_superior")) = False And rowItemsHijas("id_superior") > 0
                    obj_itemDocumentopadre = New doc_itemDocumento(CInt(rowItemsHijas("id_superior")), -1)
                    row_fila = dtt_retorno.NewRow()
                    row_fila("item") = obj_itemDocumentopadre.a_str_itemDocumento
                    row_fila("id") = obj_itemDocumentopadre.a_int_id
                    row_fila("id_superior") = obj_itemDocumentopadre.a_int_id_itemDocumento_superior
                    row_fila("id_catalogo") = obj_itemDocumentopadre.a_int_id_catalogo
                    row_fila("cantidadEjecutado") = obj_itemDocumentopadre.a_dbl_cantidadEjecutado
                    dtt_retorno.Rows.Add(row_fila)
                    array_actividadesPadres.Add(obj_itemDocumentopadre.a_int_id)
                    ' Moves up one level by overwriting id_superior on the fetched row.
                    ' dtt_retorno keeps the value it already copied.
                    rowItemsHijas("id_superior") = obj_itemDocumentopadre.a_int_id_itemDocumento_superior
                End While

            End If
        Next
        Return dtt_retorno
    End Function

    ''' <summary>
    ''' The event is raised only when the current mode has a non-empty selection.
    ''' </summary>
    Protected Sub bti_agregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_agregar.Click
        If valorSeleccionado <> "" Then
            RaiseEvent Seleccionar(Me, New CommandEventArgs("Actividades", valorSeleccionado))
        End If
    End Sub
    Protected Sub trv_items_TreeNodePopulate(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_items.TreeNodePopulate
        ' Planned group nodes hold plain item ids. The "/" branch handles values that carry the
        ' prefix.
        If e.Node.Value.Contains("/") Then
            s_crearArbolItems(e.Node.ChildNodes, CInt(e.Node.Value.Substring(1)))
        Else
            s_crearArbolItems(e.Node.ChildNodes, CInt(e.Node.Value))
        End If
    End Sub

    ''' <summary>
    ''' SelectedValue is a string that VB converts to match the integer cases.
    ''' </summary>
    Private Sub s_seleccionarFiltro()
        Select Case Me.rblFiltroActividades.SelectedValue
            Case 0
                s_mostrarTodas()
            Case 1
                s_mostrarPlaneadas()
            Case 2
                s_mostrarDesdeTempario()
            Case 3
                s_mostrarActividadDefecto()
        End Select
    End Sub
    ''' <summary>
    ''' Free-search mode. Both trees stay Visible, so they still render, but CSS hides them. The
    ''' search is rebound with its filter cleared.
    ''' </summary>
    Private Sub s_mostrarTodas()
        busActividades.a_str_filtroTemporal = ""
        Me.busActividades.s_enlazar()
        Me.busActividades.Visible = True
        Me.trv_items.Visible = True
        Me.trv_temparios.Visible = True
        Me.trv_items.Attributes("style") = "display:none"
        Me.trv_temparios.Attributes("style") = "display:none"


        Me.lbl_actividadDefecto.Visible = False
        Me.bti_agregar.Visible = False

        ' Hides the third radio option with a style attribute. Page_Load does the same on every
        ' request.
        Me.rblFiltroActividades.Items(2).Attributes("style") = "display:none"
    End Sub

    ''' <summary>
    ''' The same as s_mostrarTodas except that the tree styles are left alone. The planned and
    ''' tempario modes call it after setting busActividades.Visible to False, so the search ends up
    ''' visible in those modes too.
    ''' </summary>
    Private Sub s_mostrarActividadesTodas()
        busActividades.a_str_filtroTemporal = ""
        Me.busActividades.s_enlazar()
        Me.busActividades.Visible = True
        Me.trv_items.Visible = True
        Me.trv_temparios.Visible = True
        Me.lbl_actividadDefecto.Visible = False
        Me.bti_agregar.Visible = False

        Me.rblFiltroActividades.Items(2).Attributes("style") = "display:none"
    End Sub
    ''' <summary>
    ''' Rebuilds the planned-items tree from scratch on each call. If a "prog" query value is
    ''' present, the activities of that programming are then checked.
    ''' </summary>
    Private Sub s_mostrarPlaneadas()
        Dim int_idProgramacion As Integer = 0
        Dim dtt_programacion As DataTable = Nothing
        Dim i_int_idTerceroAutenticado As Integer
        i_int_idTerceroAutenticado = f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual())
        Me.trv_items.Attributes("onclick") = "javascript:HandleCheckbox(event)"
        Me.trv_items.Attributes("style") = "display:"
        Me.trv_items.Nodes.Clear()
        ' The order id takes priority over the record id when choosing which order to load.
        If Me.a_int_idOt <> Nothing Then
            m_obj_ot = New doc_documento_ot(Me.a_int_idOt, -1)
        Else
            m_obj_ot = New doc_documento_ot(Me.a_int_idRegistro, -1)
        End If

        If Not (Me.IsPostBack) Or Me.trv_items.Nodes.Count = 0 Then
            Me.trv_items.Nodes.Add(New TreeNode(f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actTodas"), "00"))
            ' For a provider role, items are loaded only when the authenticated tercero is the
            ' order's provider. Otherwise m_dtt_itemsDocumento is left as it was.
            If f_bool_esProveedor(f_str_rolActual(), f_str_empresaActual) Then
                If Not m_obj_ot Is Nothing Then
                    If i_int_idTerceroAutenticado = m_obj_ot.a_int_id_tercero_proveedor Then
                        m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
                    End If
                End If
            Else

                m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
            End If

            s_crearArbolItems(Me.trv_items.Nodes(0).ChildNodes, 0)
        Else
            Me.trv_items.Nodes.Add(New TreeNode(f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actTodas"), "00"))
            If f_bool_esProveedor(f_str_rolActual(), f_str_empresaActual) Then
                If Not m_obj_ot Is Nothing Then
                    If i_int_idTerceroAutenticado = m_obj_ot.a_int_id_tercero_proveedor Then
                        Me.m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()

                    End If
                End If
            Else
                Me.m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
            End If
            s_crearArbolItems(Me.trv_items.Nodes(0).ChildNodes, 0)
        End If

        ' On a postback the tempario tree is hidden, so only the planned tree shows.
        If Me.IsPostBack Then
            Me.trv_temparios.Attributes("style") = "display:none"
        End If

        Me.busActividades.Visible = False
        Me.lbl_actividadDefecto.Visible = False
        Me.bti_agregar.Visible = False

        s_mostrarActividadesTodas()
        ' Programming rows are matched on either id_programacion or id equal to the query value,
        ' and their activity ids are used to check matching nodes.
        If Me.Page.Request.QueryString("prog") <> "" Then
            int_idProgramacion = CInt(Me.Page.Request.QueryString("prog"))
            dtt_programacion = ort_programacion.f_dttort_programaciones("id_programacion=" & int_idProgramacion & " or id=" & int_idProgramacion, "", " distinct [id_catalogo.actividad] as 'actividad',id", f_str_empresaActual)
            s_seleccionarPlaneadas(dtt_programacion, Me.trv_items.Nodes)
        End If


    End Sub
    Private Sub s_mostrarDesdeTempario()
        Dim int_idProgramacion As Integer = 0
        Dim dtt_programacion As DataTable = Nothing

        ' Loads the equipment only if it is missing, going through the order and loading that from
        ' the record or the report if needed. It leaves without showing a tree when neither id is
        ' set.
        If m_obj_equipo Is Nothing Then
            If m_obj_ot Is Nothing Then
                If Me.a_int_idRegistro > 0 Then
                    m_obj_ot = New doc_documento_ot(Me.a_int_idRegistro, -1)
                ElseIf Me.a_int_idReporte > 0 Then
                    m_obj_reporte = New ort_reporteTecnico(a_int_idReporte, -1)
                    m_obj_ot = New doc_documento_ot(Me.a_int_idOt, -1)
                Else
                    Exit Sub
                End If
            End If
            m_obj_equipo = New equ_equipo(m_obj_ot.a_int_id_equipo, -1)
        End If
        Me.trv_items.Attributes("style") = "display:none"
        Me.trv_temparios.Attributes("style") = "display:"


        Me.busActividades.Visible = False
        Me.lbl_actividadDefecto.Visible = False
        Me.bti_agregar.Visible = False

        ' s_mostrarActividadesTodas runs before s_crearArbol, so its changes do not undo the tree
        ' styles set just above.
        s_mostrarActividadesTodas()
        s_crearArbol()
        If Me.Page.Request.QueryString("prog") <> "" Then
            int_idProgramacion = CInt(Me.Page.Request.QueryString("prog"))
            dtt_programacion = ort_programacion.f_dttort_programaciones("id_programacion=" & int_idProgramacion & " or id=" & int_idProgramacion, "", " distinct [id_catalogo.actividad] as 'actividad',id", f_str_empresaActual)
            s_seleccionarPlaneadas(dtt_programacion, Me.trv_temparios.Nodes)
        End If
    End Sub
    ''' <summary>
    ''' The default mode raises Seleccionar at once with the default activity, without waiting for a
    ''' button click.
    ''' </summary>
    Private Sub s_mostrarActividadDefecto()
        Me.trv_items.Attributes("style") = "display:none"
        Me.trv_temparios.Attributes("style") = "display:none"

        Me.busActividades.Visible = False
        Me.bti_agregar.Visible = False
        Me.lbl_actividadDefecto.Visible = True

        RaiseEvent Seleccionar(Me, New CommandEventArgs("Actividades", valorSeleccionado))

        Me.rblFiltroActividades.Items(2).Attributes("style") = "display:none"
    End Sub
    Private Sub s_seleccionarPlaneadas(ByVal p_dtt As DataTable, ByRef p_trn As TreeNodeCollection)
        Dim dvw_dtt As DataView
        Dim nodo As TreeNode
        dvw_dtt = p_dtt.DefaultView()
        ' CurrentRows excludes rows that have been deleted.
        dvw_dtt.RowStateFilter = DataViewRowState.CurrentRows
        For Each nodo In p_trn
            If nodo.Value.Contains("/") Then
                dvw_dtt.RowFilter = "actividad=" & nodo.Value.Split("/")(1).Replace(",", ".")
            ElseIf nodo.Value.Contains("@") Then
                dvw_dtt.RowFilter = "actividad=" & nodo.Value.Split("@")(0).Replace(",", ".")
            Else
                dvw_dtt.RowFilter = "actividad=" & nodo.Value
            End If
            If dvw_dtt.ToTable().Rows.Count > 0 Then
                nodo.Checked = True
            End If
            If nodo.ChildNodes.Count > 0 Then
                s_seleccionarPlaneadas(p_dtt, nodo.ChildNodes)
            End If
        Next
        dvw_dtt = Nothing
    End Sub
    ''' <summary>
    ''' Makes the container and both trees visible before binding, so mode methods that rely only on
    ''' CSS styles start from a rendered state.
    ''' </summary>
    Private Sub s_inicializarcontroles()
        Me.Div1.Visible = True
        Me.trv_items.Visible = True
        Me.trv_temparios.Visible = True
    End Sub

    ''' <summary>
    ''' Binding runs only on the first request; postbacks rely on ViewState and the event handlers.
    ''' The option style is set again on every request because ListItem attributes are not kept
    ''' across postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Me.IsPostBack Then
            s_enlazar(a_int_idRegistro)
        End If
        Me.rblFiltroActividades.Items(2).Attributes("style") = "display:none"
    End Sub
#End Region
End Class
