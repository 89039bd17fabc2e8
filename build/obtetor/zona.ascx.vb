Imports System.Data
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_web
Partial Class controles_gen_inc_zona
    Inherits samm_web.Componente
    Private m_dtt_zona As DataTable
    Private m_dtt_zonasEncontradas As DataTable
    Private m_str_zonaFiltro As String = ""
    Private m_str_codigoFiltro As String = ""
    Private m_int_idZonaFiltro As Integer = 0
    Private m_int_nivelFiltro As Integer = 0
    Private m_dbl_tiempoDesplazamiento As Double = 0
    Private m_str_filtrados As New ArrayList
    Private m_bol_arbolBusqueda As Boolean = False

#Region "Propiedades"
    Public Event seleccionar As EventHandler
    Private Property a_int_idNivelSeleccionado As Integer
        Get
            Return CInt(Viewstate("a_int_idNivelSeleccionado"))
        End Get
        Set(value As Integer)
            Viewstate("a_int_idNivelSeleccionado") = value
        End Set
    End Property
    Private Property a_dbl_tiempoDesplazamiento As Double
        Get
            Return CDbl(Viewstate("a_dbl_tiempoDesplazamiento"))
        End Get
        Set(value As Double)
            Viewstate("a_dbl_tiempoDesplazamiento") = value
        End Set
    End Property
    Private Property a_int_nivelXDefecto As Integer
        Get
            Return Viewstate("a_int_nivelXDefecto")
        End Get
        Set(value As Integer)
            Viewstate("a_int_nivelXDefecto") = value
        End Set
    End Property
    Public Property a_str_filtro As String
        Get
            Return Viewstate("a_str_filtroGrillaPrincipal")
        End Get
        Set(value As String)
            Viewstate("a_str_filtroGrillaPrincipal") = value
        End Set
    End Property
    ''' <summary>
    ''' Propiedad que se activa cuando el nodo seleccionado es hoja (Cuando seleccionar, es el nodo seleccionado)
    ''' </summary>
    Public Property a_bol_nodoHoja As Boolean
        Get
            Return CBool(Viewstate("a_bol_nodoHoja"))
        End Get
        Set(value As Boolean)
            Viewstate("a_bol_nodoHoja") = value
        End Set
    End Property
#End Region

    Protected Overridable Sub OnSeleccionar(ByVal e As EventArgs)
        RaiseEvent seleccionar(Me, e)
    End Sub

    ''' <summary>
    ''' Al Cargar Página, si no es PostBack se verifica si tiene filtros la QueryString (Esto aplica para la impresion, y tabla)
    ''' Los filtros se mandan al sql (f_dttgen_zonas) para obtener todas las zonas que resulten del filtro, con estos 
    ''' resultados se crea el arbol de busqueda segun las zonas encontradas (s_crearArbol).
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            If Request.QueryString("f") <> "" Then
                m_dtt_zona = samm_datos.gen_zona.f_dttgen_zonas("", _
                                                       "", _
                                                       "id, zona, id_zona", _
                                                       IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_zona"), web.f_str_empresaActual, ""))

                m_dtt_zonasEncontradas = samm_datos.gen_zona.f_dttgen_zonas(Request.QueryString("f"), _
                                                                   "", _
                                                                   "id, zona, id_zona", _
                                                                   IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_zona"), web.f_str_empresaActual, ""))
                m_bol_arbolBusqueda = True
                s_crearArbol()
                If m_dtt_zonasEncontradas.Rows.Count = 1 Then
                    OnSeleccionar(New CommandEventArgs("seleccionar", m_dtt_zonasEncontradas.Rows(0)("id")))
                End If

            Else
                m_bol_arbolBusqueda = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Al seleccionar un nodo se cargan las variables del nodo seleccionado, se habilitan los demas nodos para poder 
    ''' seleccionarlos (s_hablilitarNodos) y se minimizan los nodos vistos (s_ocultarInnecesarios).
    ''' </summary>
    Protected Sub trv_SelectedNodeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trv.SelectedNodeChanged
        Me.a_int_idRegistro = CInt(trv.SelectedNode.Value)


        If a_int_idRegistro > 0 Then
            Dim vm_tiempoDesplazamiento As DataTable = samm_datos.gen_zona.f_dttgen_zonas("id=" & trv.SelectedNode.Value, _
                                                        "", _
                                                        "tiempoDesplazamiento", _
                                                        IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_zona"), web.f_str_empresaActual, ""))
            a_int_idNivelSeleccionado = trv.SelectedNode.Depth

            If vm_tiempoDesplazamiento.Rows.Count > 0 Then
                a_dbl_tiempoDesplazamiento = vm_tiempoDesplazamiento.Rows(0)("tiempoDesplazamiento")
            Else
                a_dbl_tiempoDesplazamiento = 0
            End If
            
            If trv.SelectedNode.ChildNodes.Count = 0 Then
                a_bol_nodoHoja = True
            Else
                a_bol_nodoHoja = False
            End If
            
            s_hablilitarNodos(trv.Nodes)
            trv.SelectedNode.SelectAction = TreeNodeSelectAction.None

            OnSeleccionar(New CommandEventArgs("seleccionar", trv.SelectedNode.Value))


        End If
        s_ocultarInnecesarios()
    End Sub

    ''' <summary>
    '''Evento que le da vida al treeview. este evento captura que nodo se le da clic para mostrar los hijos
    ''' </summary>
    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv.TreeNodePopulate
        If m_bol_arbolBusqueda Then
            s_crearNodosBusqueda(e.Node.ChildNodes, e.Node.Value)
        Else
            s_crearNodos(e.Node.ChildNodes, e.Node.Value)
        End If
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)
        m_dtt_zona = samm_datos.gen_zona.f_dttgen_zonas("", _
                                                        "", _
                                                        "id, zona, id_zona", _
                                                        IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_zona"), web.f_str_empresaActual, ""))
        s_inicializarControles()
        s_crearArbol()
        s_ocultarInnecesarios()

        For Each vm_str_path As String In m_str_filtrados
            s_ocultarInnecesariosFiltro(vm_str_path)
        Next
    End Sub

    ''' <summary>
    ''' Crea el nodo inicial, a partir del cual se crean los demas.
    ''' </summary>
    Private Sub s_crearArbol()
        trv.Nodes.Clear()
        If trv.Nodes.Count = 0 Then
            Dim vm_nod_raiz = New TreeNode("zona", "0")
            vm_nod_raiz.SelectAction = TreeNodeSelectAction.Select
            vm_nod_raiz.PopulateOnDemand = True
            vm_nod_raiz.Expand()
            trv.Nodes.Add(vm_nod_raiz)
        End If
    End Sub

    ''' <summary>
    ''' Se dividen los filtros segun el propiedad a_str_filtro. 
    ''' </summary>
    Private Sub s_establecerVariablesFiltro()
        Dim vm_filtro = a_str_filtro
        For Each condicion In Split(vm_filtro, "and", 3)
            If condicion.Contains("id_zona") Then
                m_int_idZonaFiltro = condicion.Split("=")(1)
            ElseIf condicion.Contains("zona_codigo") Then
                m_str_codigoFiltro = condicion.Split("%")(1)
            ElseIf condicion.Contains("tiempoDesplazamiento") Then
                m_dbl_tiempoDesplazamiento = condicion.Split("=")(1)
            ElseIf condicion.Contains("nivel") Then
                m_int_nivelFiltro = condicion.Split("=")(1)
            ElseIf condicion.Contains("zona") Then
                m_str_zonaFiltro = condicion.Split("%")(1)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Dentro de cada nodo se crea una nueva clase zonas, esta se utiliza para luego hacer la comparacion con los filtros.
    ''' A partir de esto se encuentran los nodos que cumplen los filtros y se resaltan en negrita.
    ''' </summary>
    Private Sub s_crearNodos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer)
        Dim vm_dtv_zonas As DataView = New DataView(m_dtt_zona, "id_zona=" & p_int_value, "", DataViewRowState.CurrentRows)
        For vm_sho_fila As Short = 0 To vm_dtv_zonas.Count - 1
            Dim vm_zona As samm_datos.gen_zona
            Dim vm_nod_nodo = New TreeNode(vm_dtv_zonas(vm_sho_fila)("zona"), vm_dtv_zonas(vm_sho_fila)("id"))
            vm_nod_nodo.SelectAction = TreeNodeSelectAction.Select
            vm_nod_nodo.PopulateOnDemand = True
            vm_nod_nodo.Expand()
            If vm_nod_nodo.Value = a_int_idRegistro Then
                vm_nod_nodo.Select()
            Else
                vm_nod_nodo.Collapse()
            End If

            vm_zona = New samm_datos.gen_zona(vm_nod_nodo.Value, -1)
            Dim vm_bol_encontrado As Boolean = True
            Dim vm_bol_filtro As Boolean = False
            If m_str_zonaFiltro <> "" Then
                vm_bol_filtro = True
                If Not vm_zona.a_str_zona.ToLower.Contains(m_str_zonaFiltro.ToLower) Then
                    vm_bol_encontrado = False
                End If
            End If

            If m_str_codigoFiltro <> "" Then
                vm_bol_filtro = True
                If Not vm_zona.a_str_zona_codigo.ToLower.Contains(m_str_codigoFiltro.ToLower) Then
                    vm_bol_encontrado = False
                End If
            End If
            If m_int_idZonaFiltro <> 0 Then
                vm_bol_filtro = True
                If p_int_value <> m_int_idZonaFiltro Then
                    vm_bol_encontrado = False
                End If
            End If
            If m_int_nivelFiltro <> 0 Then
                vm_bol_filtro = True
                If vm_zona.a_int_nivel <> m_int_nivelFiltro Then
                    vm_bol_encontrado = False
                End If
            End If
           
            If m_dbl_tiempoDesplazamiento <> 0 Then
                vm_bol_filtro = True
                If vm_zona.a_dbl_tiempoDesplazamiento <> m_dbl_tiempoDesplazamiento Then
                    vm_bol_encontrado = False
                End If
            End If
            If vm_bol_encontrado And vm_bol_filtro Then
                vm_nod_nodo.Text = "<b>" & vm_nod_nodo.Text & "</b>"
            End If

            p_tnc_nodos.Add(vm_nod_nodo)

            If vm_nod_nodo.Text.Contains("<b>") Then
                m_str_filtrados.Add(vm_nod_nodo.ValuePath)
            End If
            If a_int_nivelXDefecto = vm_nod_nodo.Depth - 1 Then
                vm_nod_nodo.Text = "<span class='trv_zona'>" & vm_dtv_zonas(vm_sho_fila)("zona") & "</span>"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Se habilita la seleccion de todos los nodos, menos la del nodo del registro actual. 
    ''' </summary>
    Private Sub s_hablilitarNodos(ByVal p_nodes As TreeNodeCollection)
        For Each vm_nod_nodo As TreeNode In p_nodes
            If vm_nod_nodo.Value <> a_int_idRegistro Then
                vm_nod_nodo.SelectAction = TreeNodeSelectAction.Select
            End If
            s_hablilitarNodos(vm_nod_nodo.ChildNodes)
        Next
    End Sub
    ''' <summary>
    ''' Inicializa variables se llama descde enlazar (Que se llama desde el form que manipula el componente).
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim vm_dtt_nivelXDefecto = samm_datos.gen_config.f_dttgen_configes("config = 'nivelXDefecto'", _
                                                        "", _
                                                        "valor", _
                                                        IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_zona"), web.f_str_empresaActual, ""))
        If vm_dtt_nivelXDefecto.Rows.Count > 0 Then
            a_int_nivelXDefecto = vm_dtt_nivelXDefecto.Rows(0)("valor")
        End If
    End Sub

    Private Sub s_actualizarArbol()
        trv.Nodes.Clear()
        s_enlazar(0)
    End Sub

    Public Sub s_eliminarNodo()
        Dim vm_zona As samm_datos.gen_zona = New samm_datos.gen_zona(a_int_idRegistro, web.f_int_usuarioActual)
        vm_zona.a_bol_active = False
        vm_zona.f_strActivar(Nothing)
        s_actualizarArbol()
    End Sub

    Private Sub s_ocultarInnecesarios()
        If trv.SelectedNode IsNot Nothing Then
        trv.CollapseAll()
        Dim vm_array_path As String() = trv.SelectedNode.ValuePath.Split("/")
        Dim vm_str_path As String = ""
        For Each elemento In vm_array_path
            If vm_str_path = "" Then
                vm_str_path = vm_str_path & elemento
            Else
                vm_str_path = vm_str_path & "/" & elemento
            End If
                trv.FindNode(vm_str_path).Expand()
        Next
        trv.FindNode(vm_str_path).Collapse()
        End If
    End Sub


    Private Sub s_ocultarInnecesariosFiltro(ByVal p_str_path As String)
        Dim vm_array_path As String() = p_str_path.Split("/")
        Dim vm_str_path As String = ""
        For Each elemento In vm_array_path
            If vm_str_path = "" Then
                vm_str_path = vm_str_path & elemento
            Else
                vm_str_path = vm_str_path & "/" & elemento
            End If
            trv.FindNode(vm_str_path).Expand()
        Next
        trv.FindNode(vm_str_path).Collapse()
    End Sub

    ''' <summary>
    ''' Este se usa para mostrar los nodos de busqueda, las zonas que pertenecen a la busqueda se marcan con la
    ''' clase trv_zona.
    ''' </summary>
    Private Sub s_crearNodosBusqueda(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer)
        Dim vm_dtv_zonas As DataView = New DataView(m_dtt_zona, "id_zona=" & p_int_value, "", DataViewRowState.CurrentRows)
        For vm_sho_fila As Short = 0 To vm_dtv_zonas.Count - 1
            Dim vm_zona As samm_datos.gen_zona
            Dim vm_nod_nodo = New TreeNode(vm_dtv_zonas(vm_sho_fila)("zona"), vm_dtv_zonas(vm_sho_fila)("id"))
            If f_bol_zonaBusqueda(vm_nod_nodo.Value) Then
                vm_nod_nodo.Text = "<span class='trv_zona'>" & vm_nod_nodo.Text & "</span>"
            End If
            vm_nod_nodo.Expand()
            vm_nod_nodo.SelectAction = TreeNodeSelectAction.Select
            vm_nod_nodo.PopulateOnDemand = True
            vm_zona = New samm_datos.gen_zona(vm_nod_nodo.Value, -1)
            p_tnc_nodos.Add(vm_nod_nodo)
        Next
    End Sub


    ''' <summary>
    ''' Este es usado por si solo en s_crearnodosBusqueda. Ya que se le manda el id zona, para ser iterado por c/u y
    ''' verificar si pertenece a la lista de zonas encontradas con el requerimiento de busqueda.
    ''' </summary>
    Private Function f_bol_zonaBusqueda(ByVal p_int_idZona As Integer) As Boolean
        For Each vm_dtr_fila As DataRow In m_dtt_zonasEncontradas.Rows
            If vm_dtr_fila("id") = p_int_idZona Then
                Return True
            End If
        Next
        Return False
    End Function

End Class
