' Shows the activities planned on a work-order document as a checkable TreeView and returns the
' checked ones as an id@duration list. s_enlazar runs on first load, loads the order and, unless
' the current role is a provider other than the order's provider, calls s_mostrarPlaneadas. That
' method builds a flat table of activity items and their ancestor items, loads the scheduled
' activities of a_int_idProgramacion, and has s_crearArbolItems fill the top level; deeper levels
' come from TreeNodePopulate. Ids and the default-check flag live in ViewState, while the
' DataTables and loaded objects are per-request fields rebuilt on each call. s_crearNodosSistemas
' and s_crearNodos build system-to-activity nodes from tempario catalogue details.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos

Partial Class controles_ort_ort_actividadesProgramadas
    Inherits obtetor.Componente

#Region "Propiedades"
    ''' <summary>
    ''' CType throws InvalidCastException when the context profile is not a DefaultProfile.
    ''' </summary>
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

    ''' <summary>
    ''' Activity items of the order document plus every ancestor item, in the column layout
    ''' s_crearArbolItems reads; filled by s_mostrarPlaneadas and not kept between requests.
    ''' </summary>
    Private m_dtt_itemsDocumento As DataTable
    ''' <summary>
    ''' Scheduled activities of a_int_idProgramacion, or Nothing when no programming id is set, in
    ''' which case no node is pre-checked from it.
    ''' </summary>
    Private m_dtt_itemsProgramacion As DataTable
    Private m_obj_equipo As samm_datos.equ_equipo
    ''' <summary>
    ''' Work order loaded from a_int_idOt; several methods reload it, and s_mostrarPlaneadas reads
    ''' it for the provider check and the new-activity link.
    ''' </summary>
    Private m_obj_ot As samm_datos.doc_documento_ot
    ''' <summary>
    ''' Tempario id that s_crearNodos matches against [id_catalogo.tempario]; starts at 0.
    ''' </summary>
    Private m_int_idTempario As Integer = 0

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; an unset entry converts to 0.
    ''' </summary>
    Public Property a_int_idOt() As Integer
        Get
            Return ViewState("a_int_idOt")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idOt") = value
        End Set
    End Property


    ''' <summary>
    ''' Programming whose activities start checked in the tree; 0 makes f_dtt_obtenerProgramadas
    ''' return Nothing.
    ''' </summary>
    Public Property a_int_idProgramacion() As Integer
        Get
            Return ViewState("a_int_idProgramacion")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idProgramacion") = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from the loaded order at the end of s_enlazar.
    ''' </summary>
    Public Property a_int_idEquipo() As Integer
        Get
            Return ViewState("a_int_idEquipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property

    ''' <summary>
    ''' Initial Checked state of every activity leaf, False while unset; activities found in the
    ''' programming are checked anyway.
    ''' </summary>
    Public Property a_bol_checkPorDefecto() As Boolean
        Get
            Return ViewState("a_bol_checkPorDefecto")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_checkPorDefecto") = value
        End Set
    End Property

    Public ReadOnly Property valorSeleccionado() As String
        Get
            Dim p_str_valorSeleccionado As String = ""
            For Each var_item As TreeNode In trv_items.CheckedNodes
                If var_item.Value.Contains("/") Then
                    p_str_valorSeleccionado = p_str_valorSeleccionado & "," & var_item.Value.Substring(1)
                End If
            Next
            If p_str_valorSeleccionado <> "" Then
                p_str_valorSeleccionado = f_str_duracionActividades(p_str_valorSeleccionado.Substring(1))
            End If
            Return p_str_valorSeleccionado
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Resets visibility, clears the tree and rebuilds it only when the viewer may see this order's
    ''' activities.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        s_inicializarcontroles()
        ' Third party linked to the current user in the current company, compared below with the
        ' order's provider.
        Dim var_idTercero = CType(samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual()), Integer)
        MyBase.s_enlazar(p_id)
        trv_items.Nodes.Clear()
        ' A provider sees the planned activities only on an order assigned to that same provider;
        ' otherwise the tree stays empty.
        If samm_logica.Perfil.f_bool_esProveedor(CType(samm_web.web.f_str_rolActual(), Integer), samm_web.web.f_str_empresaActual()) Then
            If m_obj_ot Is Nothing Then
                m_obj_ot = New samm_datos.doc_documento_ot(a_int_idOt, -1)
            End If
            If var_idTercero = m_obj_ot.a_int_id_tercero_proveedor Then
                s_mostrarPlaneadas()
            End If
        Else
            If m_obj_ot Is Nothing Then
                m_obj_ot = New samm_datos.doc_documento_ot(a_int_idOt, -1)
            End If
            s_mostrarPlaneadas()
        End If
        ' Runs whether or not the tree was built, so the equipment id is available even when no
        ' activities are shown.
        a_int_idEquipo = m_obj_ot.a_int_id_equipo
        trv_items.ExpandAll()
    End Sub

    ''' <summary>
    ''' Adds one child per distinct system that has top-level activity details in the tempario given
    ''' by the node value. Val then CInt turns a value with no leading number into 0.
    ''' </summary>
    Public Sub s_crearNodosSistemas(ByVal p_node As TreeNode)
        Dim tablaFiltrada As DataTable = Nothing
        tablaFiltrada = samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("[cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=" & 3 & ") and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & CInt(Val(p_node.Value)), "id_Sistema", "Distinct id_Sistema", samm_web.web.f_str_empresaActual("cat_detalleTempario"))
        For Each var_actividades As DataRow In tablaFiltrada.Rows
            Dim node As New TreeNode(HttpUtility.HtmlEncode(New samm_datos.cat_sistema(CType(var_actividades("id_Sistema"), Integer), -1).a_str_sistema), var_actividades("id_Sistema"))
            ' A system with no name gets the "noSistema" resource text; names over 53 characters
            ' are cut and the full decoded name goes to the tooltip.
            If node.Text = "" Then
                node.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "noSistema")
            ElseIf node.Text.Length > 53 Then
                node.ToolTip = HttpUtility.HtmlDecode(node.Text)
                node.Text = Left(node.Text, 53)
            End If
            node.SelectAction = TreeNodeSelectAction.Expand
            ' Activities under each system are loaded only when the node is expanded.
            node.PopulateOnDemand = True
            p_node.ChildNodes.Add(node)
            node.ExpandAll()
        Next
    End Sub

    ''' <summary>
    ''' Fills a system node with its activity catalogue entries and does nothing when no order id is
    ''' set.
    ''' </summary>
    Public Sub s_crearNodos(ByVal p_node As TreeNode)
        Dim tablafiltrada As DataTable
        If a_int_idOt > 0 Then
            m_obj_ot = New samm_datos.doc_documento_ot(a_int_idOt, -1)
        Else
            Return
        End If
        ' For document type 2 the order's equipment is loaded and the query is restricted to the
        ' node's system.
        If CType(m_obj_ot, samm_datos.doc_documento).a_int_id_tipodocumento() = 2 Then
            m_obj_equipo = New samm_datos.equ_equipo(m_obj_ot.a_int_id_equipo, samm_web.web.f_int_usuarioActual())
            ' Equipment with a version only lists details active for that version in
            ' cat_versionEquipo_detalleTempario; without one, every detail of the system in the
            ' tempario is listed.
            If m_obj_equipo.a_int_id_versionEquipo <> 0 Then
                tablafiltrada = samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("id_Sistema=" & CInt(Val(p_node.Value)) & "and [cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=3) and id in(select id_detalleTempario from cat_versionEquipo_detalleTempario where active=1 and id_versionEquipo=" & m_obj_equipo.a_int_id_versionEquipo & ") and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & m_int_idTempario, "", "id_catalogo as id,cantidadTropicalizada as duracion", samm_web.web.f_str_empresaActual("cat_detalleTempario"))
            Else
                tablafiltrada = samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("id_Sistema=" & CInt(Val(p_node.Value)) & "and [cat_catalogo_id_subTipoCatalogo] in (select id from cat_subtipoCatalogo where id_tipoCatalogo=3) and id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & m_int_idTempario, "", "id_catalogo as id,cantidadTropicalizada as duracion", samm_web.web.f_str_empresaActual("cat_detalleTempario"))
            End If
        Else
            tablafiltrada = samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("id_detalleTempario_padre=0 and [id_catalogo.tempario]=" & m_int_idTempario, "", "id_catalogo as id,cantidadTropicalizada as duracion", samm_web.web.f_str_empresaActual("cat_detalleTempario"))
        End If
        For Each fila As DataRow In tablafiltrada.Rows
            Dim node As New TreeNode(HttpUtility.HtmlEncode(New samm_datos.cat_catalogo(CInt(fila("id")), -1).a_str_catalogo), fila("id") & "@" & fila("duracion"))
            If node.Text.Length > 47 Then
                node.ToolTip = HttpUtility.HtmlDecode(node.Text)
                node.Text = Left(node.Text, 47)
            End If
            node.SelectAction = TreeNodeSelectAction.None
            p_node.ChildNodes.Add(node)
        Next
        ' An empty result still gets one unselectable, uncheckable placeholder node with value -1,
        ' so the expanded system shows a message.
        If tablafiltrada.Rows.Count = 0 Then
            Dim node As New TreeNode(Resources.res_controles.noActividades, -1)
            node.SelectAction = TreeNodeSelectAction.None
            node.ShowCheckBox = False
            p_node.ChildNodes.Add(node)
        End If
    End Sub

    Public Function f_str_duracionActividades(ByVal p_ids As String) As String
        Dim tempID As Integer
        Dim tempCatalogo As samm_datos.cat_catalogo_actividad
        Dim nombresActividades As String = ""
        For Each id As String In p_ids.Split(",")
            ' Each entry must be numeric; valorSeleccionado only calls this with a non-empty list
            ' of ids taken from node values.
            tempID = CType(id, Integer)
            tempCatalogo = New samm_datos.cat_catalogo_actividad(tempID, -1)
            nombresActividades &= "|" & tempCatalogo.a_int_id & "@" & tempCatalogo.a_dbl_duracionEstimada
        Next
        If nombresActividades <> "" Then
            nombresActividades = nombresActividades.Substring(1)
        End If
        Return nombresActividades
    End Function

    ''' <summary>
    ''' Adds the item rows whose id_superior equals p_int_idSuperior as nodes of p_treenodes, one
    ''' level per call; TreeNodePopulate calls it again for each expanded group node.
    ''' </summary>
    Private Sub s_crearArbolItems(ByRef p_treenodes As TreeNodeCollection, ByVal p_int_idSuperior As Integer)
        If a_int_idOt > 0 Then
            m_obj_ot = New samm_datos.doc_documento_ot(a_int_idOt, -1)
            Dim dv_nodosTraidos As DataView = New DataView(m_dtt_itemsDocumento)
            Dim dw_programacion As DataView = Nothing
            If m_dtt_itemsProgramacion IsNot Nothing Then
                dw_programacion = New DataView(m_dtt_itemsProgramacion)
            End If
            If m_dtt_itemsDocumento IsNot Nothing Then
                ' Rows with id 0 or less are excluded; top-level items have id_superior 0.
                dv_nodosTraidos.RowFilter = "id>0 and id_superior=" & p_int_idSuperior
                ' With no top-level item at all the whole tree is hidden; s_mostrarPlaneadas
                ' resets the style before each rebuild.
                If p_int_idSuperior = 0 And dv_nodosTraidos.ToTable.Rows.Count = 0 Then
                    trv_items.Attributes("style") = "display:none"
                End If
            End If
            For var_int_a As Integer = 0 To dv_nodosTraidos.Count - 1
                Dim nodo As New TreeNode
                nodo.ShowCheckBox = True
                ' Items with a catalogue are checkable activity leaves; the rest are group titles
                ' that expand into their children.
                If dv_nodosTraidos(var_int_a)("id_catalogo") > 0 Then
                    Dim texto As String = dv_nodosTraidos(var_int_a)("cantidadPlaneado") & " - " & HttpUtility.HtmlEncode(Convert.ToString(dv_nodosTraidos(var_int_a)("item")))
                    ' Urgent activities show in bold green and take precedence over the executed
                    ' style; activities with some executed quantity get the lblActRep class. Text
                    ' reads e.g. "2 - Cambio de aceite".
                    If CType(dv_nodosTraidos(var_int_a)("esUrgente"), Boolean) = True Then
                        nodo.Text = "<span STYLE='color: green;font-weight: bold;'>" & texto & "</span>"
                    ElseIf dv_nodosTraidos(var_int_a)("cantidadEjecutado") > 0 Then
                        nodo.Text = "<span class='lblActRep'>" & texto & "</span>"
                    Else
                        nodo.Text = texto
                    End If
                    ' The "/" prefix marks a leaf so valorSeleccionado collects it and
                    ' TreeNodePopulate strips it.
                    nodo.Value = "/" & dv_nodosTraidos(var_int_a)("id_catalogo")
                    nodo.SelectAction = TreeNodeSelectAction.None
                    nodo.Checked = a_bol_checkPorDefecto
                    ' An activity whose catalogue id appears in the programming is checked
                    ' whatever a_bol_checkPorDefecto says.
                    If m_dtt_itemsProgramacion IsNot Nothing Then
                        dw_programacion.RowFilter = "id_catalogo = " & dv_nodosTraidos(var_int_a)("id_catalogo")
                        If dw_programacion IsNot Nothing AndAlso dw_programacion.ToTable.Rows.Count > 0 Then
                            nodo.Checked = True
                        End If
                    End If
                Else
                    nodo.Text = HttpUtility.HtmlEncode(Convert.ToString(dv_nodosTraidos(var_int_a)("item")))
                    ' Group nodes hold the item id, which becomes p_int_idSuperior when
                    ' TreeNodePopulate loads their children.
                    nodo.Value = dv_nodosTraidos(var_int_a)("id")
                    nodo.SelectAction = TreeNodeSelectAction.Expand
                    nodo.PopulateOnDemand = True
                    nodo.Expand()
                End If
                ' The 79-character limit counts any wrapping span markup; the tooltip drops the
                ' lblActRep span so it shows plain text.
                If nodo.Text.Length > 79 Then
                    nodo.ToolTip = HttpUtility.HtmlDecode(Replace(Replace(nodo.Text, "<span class='lblActRep'>", ""), "</span>", ""))
                    nodo.Text = f_str_recortarTexto(nodo.Text, 79)
                End If
                p_treenodes.Add(nodo)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shortens display text to p_int_largo visible characters while keeping a wrapping span
    ''' intact: the opening tag runs up to the first "&gt;", the closing tag is "&lt;/span&gt;".
    ''' </summary>
    Private Function f_str_recortarTexto(ByVal p_str_texto As String, ByVal p_int_largo As Integer) As String
        Dim var_str_inicio As String = ""
        Dim var_str_fin As String = ""
        If p_str_texto.StartsWith("<span") AndAlso p_str_texto.EndsWith("</span>") Then
            var_str_inicio = p_str_texto.Substring(0, p_str_texto.IndexOf(">") + 1)
            var_str_fin = "</span>"
            p_str_texto = p_str_texto.Substring(var_str_inicio.Length, p_str_texto.Length - var_str_inicio.Length - var_str_fin.Length)
        End If
        ' Decoding before cutting means an entity such as "&amp;" counts as one character and is
        ' never split, then the cut text is encoded again.
        Return var_str_inicio & HttpUtility.HtmlEncode(Left(HttpUtility.HtmlDecode(p_str_texto), p_int_largo)) & var_str_fin
    End Function

    ''' <summary>
    ''' Builds a table holding every activity item of the order document plus all its ancestor
    ''' items, so s_crearArbolItems can rebuild the whole hierarchy from one table.
    ''' </summary>
    Private Function f_dtt_crearDatatableEstructuraActividadesenItem() As DataTable
        'procedimiento para crear la tabla de actividades del Documento(osea estas son como las 
        'actividades programadas en la tabla Items y no en la tabla de actividades) por representación didactica
        'se crea igual a la tabla de items
        Dim dtt_ItemsPlaneadas As New DataTable
        ' Ids of all subtypes of catalogue type 3, as a comma list and then an array, used to
        ' decide whether an item's catalogue is an activity.
        Dim p_str_idSubtipoCatalogoActividad As String = samm_logica.Miscelanea.f_str_campoToComas(samm_datos.cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("id_tipoCatalogo=" & 3, "", "id", samm_web.web.f_str_empresaActual("cat_subtipoCatalogo")), "id", ",")
        Dim var_Arraytemp As String() = p_str_idSubtipoCatalogoActividad.Split(",")
        ' Every item of the order's document, with column aliases matching the table built below.
        Dim dtt_itemsActividades As DataTable = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id>0 and id_documento=" & CType(m_obj_ot, samm_datos.doc_documento).a_int_id, "", "id,itemdocumento as item,id_itemDocumento_superior as id_superior,id_catalogo,cantidadEjecutado,cantidadPlaneado,cat_catalogo_id_subtipocatalogo as id_subtipoCatalogo,esUrgente", samm_web.web.f_str_empresaActual("doc_itemdocumento"))
        Dim dwr_filaDestino As DataRow
        Dim dwr_filaOrgen As DataRow
        Dim arrayIds As New ArrayList
        'Campos de la tabla creada
        dtt_ItemsPlaneadas.Columns.Add("item", GetType(String))
        dtt_ItemsPlaneadas.Columns.Add("id", GetType(Integer))
        dtt_ItemsPlaneadas.Columns.Add("id_superior", GetType(Integer))
        dtt_ItemsPlaneadas.Columns.Add("id_catalogo", GetType(Integer))
        dtt_ItemsPlaneadas.Columns.Add("cantidadEjecutado", GetType(Double))
        dtt_ItemsPlaneadas.Columns.Add("cantidadPlaneado", GetType(Double))
        dtt_ItemsPlaneadas.Columns.Add("esUrgente", GetType(Double))

        For Each dwr_filaOrgen In dtt_itemsActividades.Rows
            'Para cada item flex como actividad realizamos el siguiente procedimiento.
            'se realiza otro chequeo porque puede que el item titulo tenga un catalogo "actividad" asociado que no tiene mucho sentido
            'pero que la consulta traeria este item superior.
            If CType(dwr_filaOrgen("id_catalogo") > 0, Boolean) And Not (Array.IndexOf(var_Arraytemp, dwr_filaOrgen("id_subtipocatalogo").ToString) = -1) Then
                dwr_filaDestino = dtt_ItemsPlaneadas.NewRow
                dwr_filaDestino("item") = dwr_filaOrgen("item")
                dwr_filaDestino("id") = dwr_filaOrgen("id")
                dwr_filaDestino("id_superior") = dwr_filaOrgen("id_superior")
                dwr_filaDestino("id_catalogo") = dwr_filaOrgen("id_catalogo")
                dwr_filaDestino("cantidadEjecutado") = dwr_filaOrgen("cantidadEjecutado")
                dwr_filaDestino("cantidadPlaneado") = dwr_filaOrgen("cantidadPlaneado")
                dwr_filaDestino("esUrgente") = dwr_filaOrgen("esUrgente")

                dtt_ItemsPlaneadas.Rows.Add(dwr_filaDestino)
                ' arrayIds records each id already copied, so an ancestor shared by several
                ' activities is added once.
                arrayIds.Add(dwr_filaOrgen("id"))
                'Ahora recorre el superior (es un proceso estilo arbol binario) sube hasta llegar al primer superior.
                Dim itemSuperior As samm_datos.doc_itemDocumento
                'Este ciclo se conoce como el ascendiente ya que dado un itemflex busco los id de todos los item superiores
                'hasta llegar al nivel 0
                While Not arrayIds.Contains(dwr_filaOrgen("id_superior")) And dwr_filaOrgen("id_superior") > 0
                    ' Climbs one level per pass: activity 30 under 20 under 10 adds 20, then 10,
                    ' and stops at id_superior 0; a later activity under 20 stops at once because
                    ' 20 is already recorded.
                    itemSuperior = New samm_datos.doc_itemDocumento(CType(dwr_filaOrgen("id_superior"), Integer), -1)
                    dwr_filaDestino = dtt_ItemsPlaneadas.NewRow
                    dwr_filaDestino("item") = itemSuperior.a_str_itemDocumento
                    dwr_filaDestino("id") = itemSuperior.a_int_id
                    dwr_filaDestino("id_superior") = itemSuperior.a_int_id_itemDocumento_superior
                    dwr_filaDestino("id_catalogo") = itemSuperior.a_int_id_catalogo
                    dwr_filaDestino("cantidadEjecutado") = itemSuperior.a_dbl_cantidadEjecutado
                    dwr_filaDestino("cantidadPlaneado") = itemSuperior.a_dbl_cantidadPlaneado
                    dwr_filaDestino("esUrgente") = itemSuperior.a_bol_esUrgente
                    dtt_ItemsPlaneadas.Rows.Add(dwr_filaDestino)
                    arrayIds.Add(itemSuperior.a_int_id)
                    ' Moving the source row's id_superior up one level drives the loop; only the
                    ' in-memory row changes.
                    dwr_filaOrgen("id_superior") = itemSuperior.a_int_id_itemDocumento_superior
                End While
            End If
        Next
        ' Rows are in discovery order, not tree order; s_crearArbolItems filters by id_superior
        ' for each level.
        Return dtt_ItemsPlaneadas
    End Function

    ''' <summary>
    ''' Rebuilds the tree from current data: attaches the client checkbox handler, makes the tree
    ''' visible again, reloads the order and recomputes every check state.
    ''' </summary>
    Private Sub s_mostrarPlaneadas()
        Dim var_idTercero = CType(samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual()), Integer)
        trv_items.Attributes("onclick") = "javascript:HandleCheckbox(event)"
        trv_items.Attributes("style") = "display:"
        trv_items.Nodes.Clear()
        If a_int_idOt <> 0 Then
            m_obj_ot = New samm_datos.doc_documento_ot(a_int_idOt, -1)
        End If
        If trv_items.Nodes.Count = 0 Then
            ' Root node "All activities" with value "00"; it has no "/", so valorSeleccionado
            ' never returns it.
            trv_items.Nodes.Add(New TreeNode(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actTodas"), "00"))
            ' Same provider rule as s_enlazar: a provider gets the item table only for an order
            ' assigned to them.
            If samm_logica.Perfil.f_bool_esProveedor(CType(samm_web.web.f_str_rolActual(), Integer), samm_web.web.f_str_empresaActual()) Then
                If m_obj_ot IsNot Nothing AndAlso var_idTercero = m_obj_ot.a_int_id_tercero_proveedor Then
                    m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
                End If
            Else
                m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
            End If
            m_dtt_itemsProgramacion = f_dtt_obtenerProgramadas()
            ' Only the top level is built here; group nodes below are filled through
            ' TreeNodePopulate.
            s_crearArbolItems(trv_items.Nodes(0).ChildNodes, 0)
        Else
            trv_items.Nodes.Add(New TreeNode(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actTodas"), "00"))
            If samm_logica.Perfil.f_bool_esProveedor(CType(samm_web.web.f_str_rolActual(), Integer), samm_web.web.f_str_empresaActual()) Then
                If m_obj_ot IsNot Nothing AndAlso var_idTercero = m_obj_ot.a_int_id_tercero_proveedor Then
                    m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
                End If
            Else
                m_dtt_itemsDocumento = f_dtt_crearDatatableEstructuraActividadesenItem()
                m_dtt_itemsProgramacion = f_dtt_obtenerProgramadas()
            End If
            m_dtt_itemsProgramacion = f_dtt_obtenerProgramadas()
            s_crearArbolItems(trv_items.Nodes(0).ChildNodes, 0)
        End If
        lbl_actividadDefecto.Visible = False
        trv_items.ExpandAll()
        bti_actualizar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "actualizar")
        ' Opens itemDocumento.aspx in a new window for this document so a new activity can be
        ' planned; relies on m_obj_ot being loaded by now.
        lbl_nueActividad.Text = "<a class='lnk' target='_blank' href='../doc/itemDocumento.aspx?d=" & CType(m_obj_ot, samm_datos.doc_documento).a_int_id & "'>" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "planearNueva") & "</a>"
        lbl_nueActividad.Visible = True
    End Sub

    ''' <summary>
    ''' Called first by s_enlazar so the container, tree and link start visible before each bind.
    ''' </summary>
    Private Sub s_inicializarcontroles()
        Div1.Visible = True
        trv_items.Visible = True
        lbl_nueActividad.Visible = True
    End Sub

    ''' <summary>
    ''' Loads the activities of the programming and of the programmings whose id_programacion points
    ''' to it, one row per activity, duration and programming id. Nothing when a_int_idProgramacion
    ''' is 0 or less.
    ''' </summary>
    Private Function f_dtt_obtenerProgramadas() As DataTable
        Dim dtt_ItemProgramados As DataTable = Nothing
        If a_int_idProgramacion > 0 Then

            ' Of these columns, s_crearArbolItems only reads id_catalogo, to pre-check matching
            ' activity leaves.
            dtt_ItemProgramados = samm_datos.ort_programacion.f_dttort_programaciones("id=" & a_int_idProgramacion & " or id_programacion=" & a_int_idProgramacion & " )" &
                                                                                      "group by ([id_catalogo.actividad])," &
                                                                                      "([cat_catalogo.actividad_catalogo.actividad])," &
                                 "  (duracion),(id ", "", " distinct [id_catalogo.actividad] as 'id_catalogo' ,duracion,id, [cat_catalogo.actividad_catalogo.actividad] as 'item', 0 as cantidadPlaneado ", samm_web.web.f_str_empresaActual())

        End If
        Return dtt_ItemProgramados

    End Function

#Region "Eventos del Control"

    Public Event Seleccionar As EventHandler

    ''' <summary>
    ''' Fills an expanded group node with its child items, using the node value as the parent item
    ''' id and stripping a leading "/" if present.
    ''' </summary>
    Protected Sub trv_items_TreeNodePopulate(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_items.TreeNodePopulate
        If e.Node.Value.Contains("/") Then
            s_crearArbolItems(e.Node.ChildNodes, CType(e.Node.Value.Substring(1), Integer))
        Else
            s_crearArbolItems(e.Node.ChildNodes, CType(e.Node.Value, Integer))
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Builds the tree on the first load; postbacks keep the posted tree and its check states.
        If Not IsPostBack Then
            ' The hosting page must set a_int_idOt before this control's Load, or the bind runs
            ' with order id 0.
            s_enlazar(a_int_idOt)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilding from the database discards the posted check states and recomputes them from the
    ''' default flag and the programming.
    ''' </summary>
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bti_actualizar.Click
        s_mostrarPlaneadas()
    End Sub

#End Region


End Class
