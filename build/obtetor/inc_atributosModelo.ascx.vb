' Shows an equipment model's attributes as a two-level tree, with section nodes over attribute
' nodes, and stores which attributes are checked for that model. s_enlazar is the entry point: it
' records the model id in a_int_idRegistro, builds the section roots once, expands them so that
' TreeNodePopulate fills in each section's attributes, and then checks the attributes already
' linked to the model. The accept button and the configuration button both save the checked ids
' through f_intV_crearLista and s_guardarArbol. The two popup buttons pass a_int_idRegistro to a
' popup control on the hosting page, so that field must already be set by s_enlazar.
Imports System.Web
Imports samm_web
Imports controles
Imports System.Web.UI.WebControls
Imports capadatos
Imports System.Web.UI
Imports samm_logica
Imports System.Data

Public Class controles_cat_inc_atributosModelo
    Inherits Componente

    Protected WithEvents bti_configurarAtributos As Global.controles.BotonImagen

    Protected WithEvents bti_valoresDefecto As Global.controles.BotonImagen

    ''' <summary>
    ''' Only section nodes sit at the first level and only attribute nodes at the second;
    ''' s_enlazarAtributos depends on that depth.
    ''' </summary>
    Protected WithEvents trv_atributos As Global.System.Web.UI.WebControls.TreeView

    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

#Region "Propiedades"

    ''' <summary>
    ''' Devuelve el perfil del usuario.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            ' DirectCast raises an exception if the context profile is not a DefaultProfile.
            Return DirectCast(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    ''' <summary>
    ''' Devuelve la aplicación http.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Runs for a node marked PopulateOnDemand; the node's Value holds the section id given to it
    ''' in s_crearNodosRaiz, so CInt fails if that value is not numeric.
    ''' </summary>
    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As TreeNodeEventArgs) Handles trv_atributos.TreeNodePopulate
        s_crearAtributos(e.Node.ChildNodes, CInt(e.Node.Value))
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardarArbol()
    End Sub

    Protected Sub bti_configurarAtributos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_configurarAtributos.Click
        ' Saves first, so the checks made on screen are stored before the configuration popup
        ' opens for the same model.
        s_guardarArbol()
        s_propiedadesPopup("cat/pop_configuracionAtributos.ascx", Resources.res_etiquetas_cat.configuracionAtributos, a_int_idRegistro)
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_idModeloEquipo As Integer)
        MyBase.s_enlazar(p_idModeloEquipo)
        ' The id is stored before the branch, so the popup buttons get it even when the model id
        ' is zero or negative.
        a_int_idRegistro = p_idModeloEquipo
        If p_idModeloEquipo > 0 Then
            s_mostrarControles()
            s_crearArbol()
            ' ExpandAll must come before s_enlazarAtributos, which walks the section nodes'
            ' children when it sets the checks.
            trv_atributos.ExpandAll()
            s_enlazarAtributos()
        Else
            s_ocultarControles()
        End If
    End Sub

    ''' <summary>
    ''' Muestra todos los controles
    ''' </summary>
    Private Sub s_mostrarControles()
        trv_atributos.Visible = True
        bti_aceptar.Visible = True
        bti_configurarAtributos.Visible = True
    End Sub

    ''' <summary>
    ''' Oculta todos los controles
    ''' </summary>
    Private Sub s_ocultarControles()
        trv_atributos.Visible = False
        bti_aceptar.Visible = False
        bti_configurarAtributos.Visible = False
    End Sub

    ''' <summary>
    ''' Crea la estructura inicial de nodos.
    ''' </summary>
    Private Sub s_crearArbol()
        Dim dtt_atributos As DataTable

        ' The tree is built only while it is empty, so later calls on the same tree keep the nodes
        ' that already exist.
        If trv_atributos.Nodes.Count = 0 Then
            ' The company filter is the current company only when cat_atributo is set up as a
            ' multi-company table; otherwise it is an empty string.
            dtt_atributos = samm_datos.cat_atributo.f_dttcat_atributos("cat_seccionAtributo_id_usoSeccionAtributo=" & CInt(web.enumUsoSeccionAtributo.catEquipo), "", "", IIf(Aplicacion.f_bol_tablaMultiempresa("cat_atributo"), web.f_str_empresaActual, ""))
            s_crearNodosRaiz(dtt_atributos)
        End If
    End Sub

    ''' <summary>
    ''' Crea los nodos raíz de las seciones existentes para lo atributos.
    ''' </summary>
    Private Sub s_crearNodosRaiz(ByVal p_dtt_atributos As DataTable)
        Dim arr_listaSecciones As New ArrayList
        Dim trw_nodoRaiz As TreeNode

        For Each dtr_atributo As DataRow In p_dtt_atributos.Rows
            ' Several attribute rows can share a section, so only the first row for each section
            ' id creates a root. For example, rows with sections 3, 3 and 5 give two roots, 3 and
            ' 5.
            If Not arr_listaSecciones.Contains(dtr_atributo.Item("id_seccionatributo")) Then
                arr_listaSecciones.Add(dtr_atributo.Item("id_seccionatributo"))
                trw_nodoRaiz = New TreeNode(dtr_atributo.Item("cat_seccionatributo_seccionatributo"), dtr_atributo.Item("id_seccionatributo"))
                trw_nodoRaiz.SelectAction = TreeNodeSelectAction.Expand
                trw_nodoRaiz.PopulateOnDemand = True
                ' The node is expanded and then collapsed at once, so each section starts closed.
                trw_nodoRaiz.Expand()
                trw_nodoRaiz.Collapse()
                trv_atributos.Nodes.Add(trw_nodoRaiz)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Crea loas hijos del coleccionador de nodos recibido.
    ''' </summary>
    ''' <param name="p_tnc_nodos">Coleccionador de nodos padre.</param>
    ''' <param name="p_int_idseccion">Identificador de la sección a desplegar.</param>
    Private Sub s_crearAtributos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_idseccion As Integer)
        Dim dtt_atributos As DataTable
        Dim trw_nodoNieto As TreeNode

        dtt_atributos = samm_datos.cat_atributo.f_dttcat_atributos("id_seccionatributo=" & p_int_idseccion, "", "id, atributo,esVariable", IIf(Aplicacion.f_bol_tablaMultiempresa("cat_atributo"), web.f_str_empresaActual, ""))
        For Each dtr_atributo As DataRow In dtt_atributos.Rows
            ' The label is the attribute name followed by a resource text in brackets, chosen by
            ' esVariable: "esVariable" when true and "esCaracteristica" otherwise. The node value
            ' is the attribute id.
            trw_nodoNieto = New TreeNode(dtr_atributo("atributo") & " " & IIf(dtr_atributo("esVariable") = True, "(" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "esVariable") & ")", "(" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "esCaracteristica") & ")"), dtr_atributo("id"))
            ' SelectAction None means clicking an attribute's text neither selects it nor posts
            ' back.
            trw_nodoNieto.SelectAction = TreeNodeSelectAction.None
            p_tnc_nodos.Add(trw_nodoNieto)
        Next

    End Sub

    ''' <summary>
    ''' Enlaza el conjunto de atributos relacionados al modelo actual como marcados.
    ''' </summary>
    Private Sub s_enlazarAtributos()
        Dim dtt_atributos As DataTable
        Dim trw_seccion As TreeNode
        Dim trw_nodoAtributo As TreeNode
        Dim dtr_atributo As DataRow


        ' Only active links for the current model are read, keeping just the id_atributo column.
        dtt_atributos = samm_datos.cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos("active=1 and [id_catalogo.equipo]=" & a_int_idRegistro, "orden asc", " id_atributo", IIf(Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.equipo"), web.f_str_empresaActual, ""))

        For Each trw_seccion In trv_atributos.Nodes
            For Each trw_nodoAtributo In trw_seccion.ChildNodes
                ' Every attribute is unchecked first, so checks left from an earlier model are
                ' cleared. The inner loop stops at the first row whose id_atributo equals the node
                ' value.
                trw_nodoAtributo.Checked = False
                For Each dtr_atributo In dtt_atributos.Rows
                    If trw_nodoAtributo.Value = dtr_atributo.Item("id_atributo") Then
                        trw_nodoAtributo.Checked = True
                        Exit For
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Guarda las relaciones de los atributos marcados.
    ''' </summary>
    Private Sub s_guardarArbol()
        ' Sends the complete list of checked ids for the model, with the current user, company and
        ' licence, to the data layer.
        Call New samm_datos.cat_catalogo_equipo_atributo(web.f_int_usuarioActual).f_str_actualizarXcatalogo_equipo(f_intV_crearLista, a_int_idRegistro, web.f_str_empresaActual, web.f_str_licencia(True))
    End Sub

    ''' <summary>
    ''' Devuelve un arreglo con los identificadores de los nodos marcados.
    ''' </summary>
    Private Function f_intV_crearLista() As Integer()
        ' A one-element array is cut to an upper bound of -1, so it starts empty. With no checked
        ' nodes the method returns an empty array, not Nothing.
        Dim int_idsAtributos(0) As Integer
        ReDim Preserve int_idsAtributos(UBound(int_idsAtributos) - 1)
        Dim trw_nodo As TreeNode

        For Each trw_nodo In trv_atributos.CheckedNodes
            ' The array grows by one for each checked node. For example, checked values 7 and 12
            ' give {7, 12}.
            ReDim Preserve int_idsAtributos(UBound(int_idsAtributos) + 1)
            int_idsAtributos(UBound(int_idsAtributos)) = CInt(trw_nodo.Value)
        Next
        Return int_idsAtributos
    End Function

    ''' <summary>
    ''' Muestra el popup con todas las propiedades configuradas.
    ''' </summary>
    Private Sub s_propiedadesPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String)
        ' The page must be a FormularioASPX, or DirectCast throws. The popup's control, title and
        ' parameter are set before a_bol_visible turns it on.
        DirectCast(Page, samm_web.FormularioASPX).popup.a_bol_mostrarSAMM = False
        DirectCast(Page, samm_web.FormularioASPX).popup.a_str_control = p_str_control
        DirectCast(Page, samm_web.FormularioASPX).popup.a_str_titulo = p_str_titulo
        DirectCast(Page, samm_web.FormularioASPX).popup.a_str_parametro = p_str_parametro
        DirectCast(Page, samm_web.FormularioASPX).popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Muestra el popup con los valores por defecto de los atributos.
    ''' </summary>
    Protected Sub bti_valoresDefecto_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_valoresDefecto.Click
        ' a_int_idRegistro is an Integer and is converted to the String parameter on the call.
        s_propiedadesPopup("cat/pop_valoresDefectoAtributos.ascx", Resources.res_etiquetas_cat.pop_valoresDefectoAtributos, a_int_idRegistro)
    End Sub

End Class
