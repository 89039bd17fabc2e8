Imports capadatos

Namespace samm_controles

    ''' <summary>Consulta de las búsquedas avanzadas sobre view_&lt;tabla&gt;: id y texto (las columnas de a_str_campo).</summary>
    Public Class consultaBusqueda

        ''' <summary>Columna que se muestra si no se pide otra: el nombre de la tabla sin prefijo (ter_tercero → tercero), o el de su raíz.</summary>
        Public Shared Function f_str_campoDefecto(ByVal p_str_tabla As String, ByVal p_colV As DataColumnCollection) As String
            Dim l_str As String = p_str_tabla.Split("."c)(0)
            l_str = l_str.Substring(l_str.IndexOf("_"c) + 1)
            If p_colV.Contains(l_str) Then Return l_str
            ' Un subtipo (cat_catalogo_equipo) se nombra con la columna de su tabla raíz (catalogo).
            If p_colV.Contains(l_str.Split("_"c)(0)) Then Return l_str.Split("_"c)(0)
            For Each l_col As DataColumn In p_colV
                If l_col.DataType Is GetType(String) AndAlso Not {"eid", "uid"}.Contains(l_col.ColumnName.ToLower) Then Return l_col.ColumnName
            Next
            Return "id"
        End Function

        ''' <summary>
        ''' Registros activos de la vista con los filtros del control (fragmentos SQL del código), de la empresa
        ''' actual, cuyo texto contiene p_str_texto; columnas id y texto, hasta el máximo de la búsqueda.
        ''' </summary>
        Public Shared Function f_dtt_buscar(ByVal p_str_tabla As String, ByVal p_str_campos As String, ByVal p_str_filtros As String, ByVal p_str_texto As String, Optional ByVal p_str_ids As String = "") As DataTable
            Dim l_str_vista As String = "[view_" & p_str_tabla.Replace("]", "") & "]"
            Dim l_colV As DataColumnCollection = Idae.f_dtt_consultar("select * from " & l_str_vista & " where 1 = 0").Columns
            Dim l_strV_campos As String() = If(p_str_campos = "", {f_str_campoDefecto(p_str_tabla, l_colV)}, p_str_campos.Split(","c).Select(Function(c) c.Trim.Trim("["c, "]"c)).ToArray)
            Dim l_str_texto As String = "concat_ws(' - ', " & String.Join(", ", l_strV_campos.Select(Function(c) "[" & c & "]")) & ")"
            Dim l_str_sql As String = "select id, " & l_str_texto & " as texto from " & l_str_vista & " where 1 = 1"
            If l_colV.Contains("active") Then l_str_sql &= " and active = 1"
            If l_colV.Contains("eid") Then l_str_sql &= " and (eid = @p0 or eid is null or eid = '')"
            If Not String.IsNullOrWhiteSpace(p_str_filtros) Then l_str_sql &= " and (" & p_str_filtros & ")"
            If p_str_texto <> "" Then l_str_sql &= " and " & l_str_texto & " like @p1"
            If p_str_ids <> "" Then l_str_sql &= " and id in (" & String.Join(",", p_str_ids.Split(","c).Where(Function(i) IsNumeric(i)).Select(Function(i) CInt(i))) & ")"
            l_str_sql &= " order by texto limit " & samm_web.web.f_int_maximosRegistrosEnBusquedaAvanzada()
            Return Idae.f_dtt_consultar(l_str_sql, samm_web.web.f_str_empresaActual(p_str_tabla), "%" & p_str_texto & "%")
        End Function
    End Class

    ''' <summary>
    ''' Búsqueda avanzada de un registro de a_str_tabla: el texto filtra la lista, la lista da el valor
    ''' (id; -1 sin selección) y al cambiarlo se avisa con seleccionar.
    ''' </summary>
    Public Class busquedaAvanzada
        Inherits UserControl

        Protected WithEvents txt_busqueda As TextBox
        Protected WithEvents bti_busqueda As controles.BotonImagen
        Protected WithEvents drpListado As DropDownList
        Protected WithEvents rfv_listado As RequiredFieldValidator
        Protected WithEvents lbl_mensaje As Label
        Protected WithEvents hpl_nuevo As HyperLink
        Protected WithEvents hdd_nuevo As HiddenField

        Public Event seleccionar(ByVal sender As Object, ByVal e As EventArgs)

        Private Function f_obj_estado(ByVal p_str_clave As String, ByVal p_obj_defecto As Object) As Object
            Return If(ViewState(p_str_clave), p_obj_defecto)
        End Function

        Private Function f_str(ByVal p_str_clave As String) As String
            Return CStr(f_obj_estado(p_str_clave, ""))
        End Function

        Public Property a_str_tabla As String
            Get
                Return f_str("tabla")
            End Get
            Set(ByVal value As String)
                ViewState("tabla") = value
            End Set
        End Property

        ''' <summary>Columnas que forman el texto de cada registro, separadas por comas.</summary>
        Public Property a_str_campo As String
            Get
                Return f_str("campo")
            End Get
            Set(ByVal value As String)
                ViewState("campo") = value
            End Set
        End Property

        Public Property a_str_camposDrop As String
            Get
                Return a_str_campo
            End Get
            Set(ByVal value As String)
                a_str_campo = value
            End Set
        End Property

        Public Property a_str_filtros As String
            Get
                Return f_str("filtros")
            End Get
            Set(ByVal value As String)
                ViewState("filtros") = value
            End Set
        End Property

        ''' <summary>
        ''' Filtro que se suma a a_str_filtros y sigue en las peticiones siguientes hasta que se limpia el control; limpiar
        ''' conserva el que se puso en la misma petición (quien lo pone y luego limpia lo mantiene).
        ''' </summary>
        Public Property a_str_filtroTemporal As String
            Get
                Return f_str("filtroTemporal")
            End Get
            Set(ByVal value As String)
                ViewState("filtroTemporal") = value
                m_bln_filtroTemporalPuesto = True
            End Set
        End Property

        ''' <summary>Si a_str_filtroTemporal se puso en esta petición (no va en ViewState).</summary>
        Private m_bln_filtroTemporalPuesto As Boolean

        ''' <summary>Al limpiar: quita el filtro temporal que viene de una petición anterior y vuelve a llenar la lista sin él.</summary>
        Protected Sub s_quitarFiltroTemporalAnterior()
            If m_bln_filtroTemporalPuesto OrElse a_str_filtroTemporal = "" Then Return
            ViewState.Remove("filtroTemporal")
            s_enlazar()
        End Sub

        ''' <summary>Parámetros de consulta adicionales (&amp;ter=…) para la ventana de búsqueda.</summary>
        Public Property a_str_parametros As String
            Get
                Return f_str("parametros")
            End Get
            Set(ByVal value As String)
                ViewState("parametros") = value
            End Set
        End Property

        ''' <summary>Texto del registro elegido cuando no está en la lista (los textos "_aux" de los formularios).</summary>
        Public Property a_str_texto As String
            Get
                Return f_str("texto")
            End Get
            Set(ByVal value As String)
                ViewState("texto") = value
            End Set
        End Property

        Public Property ValorSeleccionado As Integer
            Get
                Dim l_int As Integer
                If drpListado IsNot Nothing AndAlso Integer.TryParse(drpListado.SelectedValue, l_int) Then Return l_int
                Return CInt(f_obj_estado("valor", -1))
            End Get
            Set(ByVal value As Integer)
                ViewState("valor") = value
                s_seleccionarEnLista(value)
            End Set
        End Property

        ''' <summary>Texto del registro elegido (asignarlo lo deja como texto del elegido cuando no está en la lista).</summary>
        Public Property TextoSeleccionado As String
            Get
                Return If(drpListado Is Nothing OrElse drpListado.SelectedIndex <= 0, a_str_texto, drpListado.SelectedItem.Text)
            End Get
            Set(ByVal value As String)
                a_str_texto = value
            End Set
        End Property

        Public Property a_bln_obligatorio As Boolean
            Get
                Return CBool(f_obj_estado("obligatorio", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("obligatorio") = value
            End Set
        End Property

        Public Property a_str_grupoValidacion As String
            Get
                Return f_str("grupoValidacion")
            End Get
            Set(ByVal value As String)
                ViewState("grupoValidacion") = value
            End Set
        End Property

        ''' <summary>Cambiar la selección hace devolución y avisa con seleccionar (por defecto sí).</summary>
        Public Property a_bol_postBack As Boolean
            Get
                Return CBool(f_obj_estado("postBack", True))
            End Get
            Set(ByVal value As Boolean)
                ViewState("postBack") = value
            End Set
        End Property

        Public Property a_bol_deshabilitar As Boolean
            Get
                Return CBool(f_obj_estado("deshabilitar", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("deshabilitar") = value
            End Set
        End Property

        Public Property a_bln_habilitaEdicion As Boolean
            Get
                Return CBool(f_obj_estado("habilitaEdicion", True))
            End Get
            Set(ByVal value As Boolean)
                ViewState("habilitaEdicion") = value
            End Set
        End Property

        ''' <summary>En tablas jerárquicas (id_padre): incluir los hijos de lo filtrado.</summary>
        Public Property a_bol_recursivoTodoelArbol As Boolean
            Get
                Return CBool(f_obj_estado("recursivoTodoelArbol", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("recursivoTodoelArbol") = value
            End Set
        End Property

        Public Property a_bol_recursivArbol As Boolean
            Get
                Return CBool(f_obj_estado("recursivArbol", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("recursivArbol") = value
            End Set
        End Property

        Public Property a_bol_omitirRecursividad As Boolean
            Get
                Return CBool(f_obj_estado("omitirRecursividad", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("omitirRecursividad") = value
            End Set
        End Property

        Public Property a_int_idEquipoPrioridad As Integer
            Get
                Return CInt(f_obj_estado("idEquipoPrioridad", 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("idEquipoPrioridad") = value
            End Set
        End Property

        ''' <summary>Script del cliente que corre al cambiar la lista.</summary>
        Public Property a_str_onClientDropChange As String
            Get
                Return f_str("onClientDropChange")
            End Get
            Set(ByVal value As String)
                ViewState("onClientDropChange") = value
            End Set
        End Property

        Public Property a_str_cargarDatosSolicitante As String
            Get
                Return f_str("cargarDatosSolicitante")
            End Get
            Set(ByVal value As String)
                ViewState("cargarDatosSolicitante") = value
            End Set
        End Property

        ''' <summary>Id de cliente de la lista (o el que se le asigne).</summary>
        Public Property a_str_clientID As String
            Get
                Return If(f_str("clientID") = "", a_lst_listado.ClientID, f_str("clientID"))
            End Get
            Set(ByVal value As String)
                ViewState("clientID") = value
            End Set
        End Property

        Public Property a_str_clientIDTxtPrefijo As String
            Get
                Return f_str("clientIDTxtPrefijo")
            End Get
            Set(ByVal value As String)
                ViewState("clientIDTxtPrefijo") = value
            End Set
        End Property

        Public Property a_str_clientIDTxtFechaActual As String
            Get
                Return f_str("clientIDTxtFechaActual")
            End Get
            Set(ByVal value As String)
                ViewState("clientIDTxtFechaActual") = value
            End Set
        End Property

        Public Property a_str_clientIDTxtHoraActual As String
            Get
                Return f_str("clientIDTxtHoraActual")
            End Get
            Set(ByVal value As String)
                ViewState("clientIDTxtHoraActual") = value
            End Set
        End Property

        Public Property a_str_clientIDTxtFechaLimite As String
            Get
                Return f_str("clientIDTxtFechaLimite")
            End Get
            Set(ByVal value As String)
                ViewState("clientIDTxtFechaLimite") = value
            End Set
        End Property

        Public Property a_str_clientIDTxtHoraLimite As String
            Get
                Return f_str("clientIDTxtHoraLimite")
            End Get
            Set(ByVal value As String)
                ViewState("clientIDTxtHoraLimite") = value
            End Set
        End Property

        ''' <summary>La lista del control: la desplegable, o la de casillas en la búsqueda múltiple.</summary>
        Protected Overridable ReadOnly Property a_lst_listado As ListControl
            Get
                Return drpListado
            End Get
        End Property

        Public Property CssClass As String
            Get
                Return a_lst_listado.CssClass
            End Get
            Set(ByVal value As String)
                a_lst_listado.CssClass = value
            End Set
        End Property

        ''' <summary>Ayuda del campo, que muestra el globo al pasar sobre la lista.</summary>
        Public Property textoBocadillo As String
            Get
                Return a_lst_listado.ToolTip
            End Get
            Set(ByVal value As String)
                a_lst_listado.ToolTip = value
            End Set
        End Property

        ''' <summary>Filtro de la consulta: a_str_filtros y a_str_filtroTemporal.</summary>
        Protected Function f_str_filtro() As String
            Return String.Join(" and ", {a_str_filtros, a_str_filtroTemporal}.Where(Function(f) Not String.IsNullOrWhiteSpace(f)).Select(Function(f) "(" & f & ")"))
        End Function

        ''' <summary>Llena la lista con los registros de la tabla que cumplen los filtros y el texto buscado.</summary>
        Public Overridable Sub s_enlazar()
            If a_str_tabla = "" Then Return
            Dim l_int_valor As Integer = ValorSeleccionado
            Dim l_str_filtro As String = f_str_filtro()
            Try
                Dim l_dtt As DataTable = consultaBusqueda.f_dtt_buscar(a_str_tabla, a_str_campo, l_str_filtro, txt_busqueda.Text.Trim)
                drpListado.Items.Clear()
                drpListado.Items.Add(New ListItem("", "-1"))
                For Each l_row As DataRow In l_dtt.Rows
                    drpListado.Items.Add(New ListItem(Convert.ToString(l_row("texto")), Convert.ToString(l_row("id"))))
                Next
                lbl_mensaje.Text = ""
            Catch ex As Exception
                lbl_mensaje.Text = ex.Message
            End Try
            ViewState("valor") = l_int_valor
            s_seleccionarEnLista(l_int_valor)
        End Sub

        Private Sub s_seleccionarEnLista(ByVal p_int_valor As Integer)
            If drpListado Is Nothing Then Return
            drpListado.ClearSelection()
            If p_int_valor <= 0 Then Return
            Dim l_itm As ListItem = drpListado.Items.FindByValue(CStr(p_int_valor))
            If l_itm Is Nothing AndAlso a_str_tabla <> "" Then
                Try
                    Dim l_dtt As DataTable = consultaBusqueda.f_dtt_buscar(a_str_tabla, a_str_campo, "", "", CStr(p_int_valor))
                    l_itm = New ListItem(If(l_dtt.Rows.Count > 0, Convert.ToString(l_dtt.Rows(0)("texto")), If(a_str_texto = "", CStr(p_int_valor), a_str_texto)), CStr(p_int_valor))
                Catch ex As Exception
                    l_itm = New ListItem(If(a_str_texto = "", CStr(p_int_valor), a_str_texto), CStr(p_int_valor))
                End Try
                If drpListado.Items.Count = 0 Then drpListado.Items.Add(New ListItem("", "-1"))
                drpListado.Items.Add(l_itm)
            End If
            If l_itm IsNot Nothing Then l_itm.Selected = True
        End Sub

        ''' <summary>Quita la selección, el texto buscado y el filtro temporal de una petición anterior (el de esta petición queda).</summary>
        Public Overridable Sub s_limpiar()
            txt_busqueda.Text = ""
            a_str_texto = ""
            ViewState("valor") = -1
            a_lst_listado.ClearSelection()
            s_quitarFiltroTemporalAnterior()
        End Sub

        ''' <summary>Corre la búsqueda con el texto escrito, como el botón.</summary>
        Public Sub s_clickBusqueda()
            s_enlazar()
        End Sub

        Private Sub bti_busqueda_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_busqueda.Click
            s_enlazar()
            ' El id que devolvió la ventana de un registro nuevo (capturarNuevoID) queda elegido.
            If hdd_nuevo IsNot Nothing AndAlso IsNumeric(hdd_nuevo.Value) Then
                ValorSeleccionado = CInt(hdd_nuevo.Value)
                hdd_nuevo.Value = ""
                RaiseEvent seleccionar(Me, e)
            End If
        End Sub

        Private Sub drpListado_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles drpListado.SelectedIndexChanged
            ViewState("valor") = ValorSeleccionado
            RaiseEvent seleccionar(Me, e)
        End Sub

        Protected Sub s_avisar(ByVal e As EventArgs)
            RaiseEvent seleccionar(Me, e)
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            Dim l_lst As ListControl = a_lst_listado
            l_lst.AutoPostBack = a_bol_postBack
            l_lst.Enabled = Not a_bol_deshabilitar
            txt_busqueda.Enabled = Not a_bol_deshabilitar
            bti_busqueda.Enabled = Not a_bol_deshabilitar
            If rfv_listado IsNot Nothing Then
                rfv_listado.Enabled = a_bln_obligatorio
                rfv_listado.ValidationGroup = a_str_grupoValidacion
            End If
            If a_str_onClientDropChange <> "" Then l_lst.Attributes("onchange") = a_str_onClientDropChange & If(a_bol_postBack, ";" & Page.ClientScript.GetPostBackEventReference(l_lst, ""), "")
            If textoBocadillo <> "" Then l_lst.Attributes("onmouseover") = "s_mostrarBocadillo(event, '" & HttpUtility.JavaScriptStringEncode(textoBocadillo) & "')"
            s_nuevo()
        End Sub

        ''' <summary>
        ''' El enlace "+" abre el formulario de un registro nuevo de la tabla (formNuevo.aspx?nc=&lt;tabla&gt;&amp;nx=&lt;id&gt;)
        ''' si tiene formulario y el perfil puede crear; al guardar, la ventana llama capturarNuevoID, que deja el id en
        ''' hdd_nuevo y vuelve a buscar con él elegido.
        ''' </summary>
        Private Sub s_nuevo()
            If hpl_nuevo Is Nothing Then Return
            Dim l_obj_seg As New samm_logica.Seguridad
            l_obj_seg.s_setPermisos(samm_web.web.f_str_rolActual())
            hpl_nuevo.Visible = Not a_bol_deshabilitar AndAlso a_str_tabla <> "" AndAlso IO.File.Exists(Server.MapPath("~/controles/formsN/" & a_str_tabla & ".ascx")) AndAlso l_obj_seg.f_bln_tienePermiso(a_str_tabla, "crear")
            If Not hpl_nuevo.Visible Then Return
            hpl_nuevo.NavigateUrl = "javascript:popup_ventanaNuevo('" & a_str_tabla & "',null,null,null,'&nx=" & ClientID & HttpUtility.JavaScriptStringEncode(a_str_parametros) & "');"
            ScriptManager.RegisterStartupScript(Me, GetType(busquedaAvanzada), "nuevo_" & ClientID, "window.s_busquedaAvanzada_" & ClientID & " = function () { document.getElementById('" & hdd_nuevo.ClientID & "').value = window.ultimoNuevoID; document.getElementById('" & bti_busqueda.ClientID & "').click(); };", True)
        End Sub
    End Class

    ''' <summary>La búsqueda avanzada (busquedaAvanzada.ascx).</summary>
    Public Class controles_busquedaAvanzada
        Inherits busquedaAvanzada
    End Class

    ''' <summary>
    ''' Búsqueda de varios registros (busquedaAvanzadaMultiple.ascx): la misma búsqueda avanzada con una
    ''' lista de casillas; ValorSeleccionado es la lista de ids elegidos separados por comas ("" sin
    ''' selección) y cambiarla avisa con seleccionar.
    ''' </summary>
    Public Class controles_general_busquedaAvanzadaMultiple
        Inherits busquedaAvanzada

        Protected WithEvents cbl_listado As CheckBoxList

        Protected Overrides ReadOnly Property a_lst_listado As ListControl
            Get
                Return cbl_listado
            End Get
        End Property

        Public Shadows Property ValorSeleccionado As String
            Get
                Return String.Join(",", cbl_listado.Items.Cast(Of ListItem).Where(Function(i) i.Selected).Select(Function(i) i.Value))
            End Get
            Set(ByVal value As String)
                ViewState("valores") = If(value, "")
                s_marcar(If(value, ""))
            End Set
        End Property

        Public Shadows Property TextoSeleccionado As String
            Get
                Dim l_str As String = String.Join(", ", cbl_listado.Items.Cast(Of ListItem).Where(Function(i) i.Selected).Select(Function(i) i.Text))
                Return If(l_str = "", a_str_texto, l_str)
            End Get
            Set(ByVal value As String)
                a_str_texto = value
            End Set
        End Property

        Public ReadOnly Property a_str_textoSeleccionado As String
            Get
                Return TextoSeleccionado
            End Get
        End Property

        Public Overrides Sub s_enlazar()
            If a_str_tabla = "" Then Return
            Dim l_str_valor As String = ValorSeleccionado
            If l_str_valor = "" Then l_str_valor = CStr(If(ViewState("valores"), ""))
            Try
                Dim l_dtt As DataTable = consultaBusqueda.f_dtt_buscar(a_str_tabla, a_str_campo, f_str_filtro(), txt_busqueda.Text.Trim)
                cbl_listado.Items.Clear()
                For Each l_row As DataRow In l_dtt.Rows
                    cbl_listado.Items.Add(New ListItem(Convert.ToString(l_row("texto")), Convert.ToString(l_row("id"))))
                Next
                lbl_mensaje.Text = ""
            Catch ex As Exception
                lbl_mensaje.Text = ex.Message
            End Try
            s_marcar(l_str_valor)
        End Sub

        Private Sub s_marcar(ByVal p_str_valores As String)
            Dim l_strV As String() = p_str_valores.Split(","c).Select(Function(v) v.Trim).ToArray
            For Each l_itm As ListItem In cbl_listado.Items
                l_itm.Selected = l_strV.Contains(l_itm.Value)
            Next
        End Sub

        Public Overrides Sub s_limpiar()
            txt_busqueda.Text = ""
            ViewState("valores") = ""
            cbl_listado.ClearSelection()
            s_quitarFiltroTemporalAnterior()
        End Sub

        Public Sub s_deshabilitar_bti_busqueda()
            bti_busqueda.Enabled = False
            txt_busqueda.Enabled = False
        End Sub

        Private Sub cbl_listado_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbl_listado.SelectedIndexChanged
            ViewState("valores") = ValorSeleccionado
            s_avisar(e)
        End Sub
    End Class

End Namespace

Namespace fenvovel_controles

    ''' <summary>La búsqueda avanzada con el nombre que usa el importador de precios.</summary>
    Public Class controles_busquedaAvanzada
        Inherits samm_controles.busquedaAvanzada
    End Class

End Namespace
