Imports System.Reflection
Imports capadatos
Imports samm_logica

Namespace samm_web

    ''' <summary>
    ''' Formulario de una tabla sin formulario propio (controles/formsV|formsH|formsN/&lt;tabla&gt;.ascx de una línea que
    ''' hereda de éste): un campo por columna de su clase de la capa de datos (propiedades a_&lt;tipo&gt;_&lt;columna&gt;; las
    ''' claves id_&lt;x&gt; eligen de la vista view_&lt;módulo&gt;_&lt;x&gt;, los sí/no de una lista), carga el registro elegido, arma
    ''' el filtro de la búsqueda, inserta y actualiza con los mensajes de la capa de datos y avisa ActualizaGrilla. El nombre del
    ''' registro (la columna que se llama como la tabla sin prefijo; en un subtipo del catálogo también la de su raíz) es obligatorio.
    ''' </summary>
    Public Class formularioGenerico
        Inherits formularioASCX

        Private ReadOnly m_dic_campos As New Dictionary(Of String, WebControl)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_lst_propiedades As New List(Of PropertyInfo)
        Private ReadOnly m_lst_rfvNombres As New List(Of RequiredFieldValidator)
        Protected WithEvents imbGuardar As controles.BotonImagen
        Protected lbl_mensaje As Label

        ''' <summary>La tabla: el nombre del archivo .ascx.</summary>
        Public ReadOnly Property a_str_tabla As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(AppRelativeVirtualPath)
            End Get
        End Property

        Private ReadOnly Property a_tip_clase As Type
            Get
                Return samm_datos.tabla.f_tip_clase(a_str_tabla)
            End Get
        End Property

        Private ReadOnly Property a_bln_edita As Boolean
            Get
                Return a_enu_estadoFormulario = enu_estadoFormulario.edicion OrElse a_enu_estadoFormulario = enu_estadoFormulario.sinregistro OrElse a_enu_estadoFormulario = enu_estadoFormulario.duplicar
            End Get
        End Property

        Private Shared Function f_str_columna(ByVal p_pri As PropertyInfo) As String
            Return p_pri.Name.Substring(6)
        End Function

        ''' <summary>Los campos se crean en cada petición, antes de que se lean sus valores.</summary>
        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            MyBase.OnInit(e)
            ' Las columnas de las tablas de la clase (la raíz y el subtipo: cat_catalogo y cat_catalogo.repuesto), con "_" por "."
            ' como en el nombre de su propiedad.
            Dim l_hst_columnas As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim l_tip As Type = a_tip_clase, l_tip_raiz As Type = a_tip_clase
            While l_tip IsNot GetType(samm_datos.tabla)
                l_hst_columnas.UnionWith(samm_datos.tabla.f_hst_columnas(samm_datos.tabla.f_str_nombreBD(l_tip.Name)).Select(Function(c) c.Replace(".", "_")))
                l_tip_raiz = l_tip
                l_tip = l_tip.BaseType
            End While
            ' Los nombres obligatorios: el de la tabla sin prefijo y, en un subtipo, el de su raíz (catalogo en cat_catalogo_tempario),
            ' salvo en los documentos, cuyo nombre da la numeración.
            Dim l_hst_nombres As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {a_str_tabla.Substring(a_str_tabla.IndexOf("_"c) + 1)}
            If l_tip_raiz IsNot GetType(samm_datos.doc_documento) Then l_hst_nombres.Add(l_tip_raiz.Name.Substring(l_tip_raiz.Name.IndexOf("_"c) + 1))
            Dim l_tbl As New Table With {.CssClass = "tbl_formulario"}
            For Each l_pri As PropertyInfo In a_tip_clase.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                If Not Regex.IsMatch(l_pri.Name, "^a_(str|int|lng|dbl|dec|bol|dat)_") OrElse Not l_pri.CanWrite OrElse Not l_hst_columnas.Contains(f_str_columna(l_pri)) OrElse l_pri.Name = "a_int_id" OrElse l_pri.Name = "a_bol_active" Then Continue For
                Dim l_str_columna As String = f_str_columna(l_pri)
                m_lst_propiedades.Add(l_pri)
                Dim l_ctl As WebControl = f_ctl_campo(l_pri)
                l_ctl.ID = "fld_" & l_str_columna
                m_dic_campos(l_str_columna) = l_ctl
                Dim l_str_etiqueta As String = web.f_str_textoRecurso(l_str_columna, a_str_tabla, False)
                Dim l_tbr As New TableRow
                l_tbr.Cells.Add(New TableCell With {.Text = HttpUtility.HtmlEncode(If(l_str_etiqueta = "", l_str_columna, l_str_etiqueta)), .CssClass = "td_etiqueta"})
                Dim l_tbc As New TableCell
                l_tbc.Controls.Add(l_ctl)
                If l_hst_nombres.Contains(l_str_columna) Then
                    Dim l_rfv As New RequiredFieldValidator With {.ID = "rfv_" & l_str_columna, .ControlToValidate = l_ctl.ID, .Text = "*", .ValidationGroup = "form", .Display = ValidatorDisplay.Dynamic}
                    m_lst_rfvNombres.Add(l_rfv)
                    l_tbc.Controls.Add(l_rfv)
                End If
                l_tbr.Cells.Add(l_tbc)
                l_tbl.Rows.Add(l_tbr)
            Next
            Controls.Add(l_tbl)
            imbGuardar = New controles.BotonImagen With {.ID = "imbGuardar", .ImageUrl = "~/images/botones/guardar.gif", .ValidationGroup = "form"}
            lbl_mensaje = New Label With {.ID = "lbl_mensaje", .CssClass = "lbl_mensaje"}
            Controls.Add(imbGuardar)
            Controls.Add(lbl_mensaje)
        End Sub

        ''' <summary>Sí/no: lista; clave foránea con vista conocida: lista de esa vista; lo demás: caja de texto.</summary>
        Private Function f_ctl_campo(ByVal p_pri As PropertyInfo) As WebControl
            Dim l_str_columna As String = f_str_columna(p_pri)
            If p_pri.PropertyType Is GetType(Boolean) Then
                Dim l_ddl As New DropDownList
                l_ddl.Items.Add(New ListItem("", ""))
                l_ddl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si"), "1"))
                l_ddl.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no"), "0"))
                Return l_ddl
            End If
            Dim l_strV_referida As String() = If(l_str_columna.StartsWith("id_") AndAlso p_pri.PropertyType Is GetType(Integer), f_strV_listaReferida(l_str_columna.Substring(3)), Nothing)
            If l_strV_referida Is Nothing Then Return New TextBox With {.CssClass = "txt_formulario"}
            Dim l_ddl_clave As New DropDownList With {.DataValueField = "id", .DataTextField = "texto"}
            l_ddl_clave.DataSource = Idae.f_dtt_consultar("select id, " & l_strV_referida(1) & " as texto from [" & l_strV_referida(0) & "] where active = 1 order by 2")
            l_ddl_clave.DataBind()
            l_ddl_clave.Items.Insert(0, New ListItem("", ""))
            Return l_ddl_clave
        End Function

        ''' <summary>La lista de una clave id_&lt;x&gt;[_rol]: {vista, texto}. La vista view_&lt;prefijo&gt;_&lt;x&gt; con la columna &lt;x&gt;
        ''' ("." por "_": catalogo.repuesto de view_cat_catalogo_repuesto), quitando roles del final; la vista de una clave
        ''' compuesta sin esa columna (view_cat_catalogo_bodega) da sus textos (columnas _aux) unidos. Nothing si no hay.</summary>
        Private Shared Function f_strV_listaReferida(ByVal p_str_nombre As String) As String()
            Dim l_bln_completo As Boolean = True
            Do
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select t.table_name, c.column_name from information_schema.tables t left join information_schema.columns c on c.table_schema = t.table_schema and c.table_name = t.table_name and (c.column_name like @p0 or c.column_name like '%\_aux') " &
                    "where t.table_schema = database() and t.table_type = 'VIEW' and t.table_name like @p1 order by c.column_name is null, c.column_name not like @p0, length(t.table_name), c.ordinal_position", p_str_nombre, "view\_%\_" & p_str_nombre)
                If l_dtt.Rows.Count > 0 AndAlso Not IsDBNull(l_dtt.Rows(0)(1)) Then
                    Dim l_str_vista As String = CStr(l_dtt.Rows(0)(0))
                    If Not CStr(l_dtt.Rows(0)(1)).EndsWith("_aux") Then Return {l_str_vista, "[" & CStr(l_dtt.Rows(0)(1)) & "]"}
                    If l_bln_completo AndAlso p_str_nombre.Contains("_") Then Return {l_str_vista, "concat_ws(' - ', " & String.Join(", ", l_dtt.Rows.Cast(Of DataRow).Where(Function(r) CStr(r(0)) = l_str_vista).Select(Function(r) "[" & CStr(r(1)) & "]")) & ")"}
                End If
                If Not p_str_nombre.Contains("_") Then Return Nothing
                p_str_nombre = p_str_nombre.Substring(0, p_str_nombre.LastIndexOf("_"c))
                l_bln_completo = False
            Loop
        End Function

        ''' <summary>Carga el registro; queda en edición si el perfil puede editar, si no en consulta.</summary>
        Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
            lbl_mensaje.Text = ""
            If p_int_idRegistro <= 0 Then Return
            Dim l_obj_registro As Object = Activator.CreateInstance(a_tip_clase, p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = CType(l_obj_registro, samm_datos.tabla).f_str_getUid
            For Each l_pri As PropertyInfo In m_lst_propiedades
                Dim l_obj_valor As Object = l_pri.GetValue(l_obj_registro, Nothing)
                s_ponerValor(f_str_columna(l_pri), If(TypeOf l_obj_valor Is Date AndAlso CDate(l_obj_valor) = Date.MinValue, "", If(TypeOf l_obj_valor Is Boolean, If(CBool(l_obj_valor), "1", "0"), Convert.ToString(l_obj_valor))))
            Next
            a_enu_estadoFormulario = If(a_bln_puedeEditar, enu_estadoFormulario.edicion, enu_estadoFormulario.consulta)
        End Sub

        Private Sub s_ponerValor(ByVal p_str_columna As String, ByVal p_str_valor As String)
            Dim l_ctl As WebControl = m_dic_campos(p_str_columna)
            If TypeOf l_ctl Is TextBox Then
                CType(l_ctl, TextBox).Text = p_str_valor
            Else
                Dim l_ddl As DropDownList = CType(l_ctl, DropDownList)
                l_ddl.SelectedIndex = Math.Max(0, l_ddl.Items.IndexOf(l_ddl.Items.FindByValue(p_str_valor)))
            End If
        End Sub

        ''' <summary>La ventana formNuevo (nc = la tabla) al abrirse: carga el registro de &amp;id= para editarlo; en uno nuevo, un
        ''' parámetro de la dirección con que empieza una clave id_&lt;x&gt; la llena (&amp;gas= el gasto de un detalle nuevo).</summary>
        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If IsPostBack OrElse a_int_idRegistroSeleccionado > 0 OrElse Request.QueryString("nc") <> a_str_tabla Then Return
            Dim l_int_id As Integer
            If Integer.TryParse(Request.QueryString("id"), l_int_id) AndAlso l_int_id > 0 Then
                s_enlazar(l_int_id)
                Return
            End If
            For Each l_str_clave As String In Request.QueryString.AllKeys.Where(Function(k) k IsNot Nothing AndAlso Not {"nc", "t", "id", "nx"}.Contains(k) AndAlso IsNumeric(Request.QueryString(k)))
                For Each l_str_columna As String In m_dic_campos.Keys.Where(Function(c) c.StartsWith("id_" & l_str_clave, StringComparison.OrdinalIgnoreCase)).ToList
                    s_ponerValor(l_str_columna, Request.QueryString(l_str_clave))
                Next
            Next
        End Sub

        ''' <summary>Habilita los campos en edición y búsqueda; la búsqueda empieza vacía y sin campos obligatorios.</summary>
        Protected Overrides Sub s_cambiarEstadoControles()
            If imbGuardar Is Nothing Then Return
            Dim l_bln_busqueda As Boolean = a_enu_estadoFormulario = enu_estadoFormulario.busqueda
            If l_bln_busqueda Then s_limpiarControles()
            For Each l_ctl As WebControl In m_dic_campos.Values
                If TypeOf l_ctl Is TextBox Then CType(l_ctl, TextBox).ReadOnly = Not (a_bln_edita OrElse l_bln_busqueda) Else l_ctl.Enabled = a_bln_edita OrElse l_bln_busqueda
            Next
            m_lst_rfvNombres.ForEach(Sub(v) v.Enabled = a_bln_edita)
            imbGuardar.Visible = a_bln_edita OrElse l_bln_busqueda
            imbGuardar.ToolTip = web.f_str_textoDesdeArchivoRecurso("res_controles", If(l_bln_busqueda, "buscar", "guardar"))
            If a_bln_edita AndAlso a_int_idRegistroSeleccionado = 0 AndAlso a_enu_estadoFormulario <> enu_estadoFormulario.duplicar Then s_limpiarControles()
        End Sub

        ''' <summary>Filtro de la búsqueda sobre view_&lt;tabla&gt;: textos que contienen lo escrito, lo demás igual al valor.</summary>
        Public Overrides Function f_str_obtenerFiltro() As String
            Dim l_str_filtro As String = "1=1"
            For Each l_pri As PropertyInfo In m_lst_propiedades
                Dim l_str_columna As String = f_str_columna(l_pri)
                Dim l_str_valor As String = f_str_valorCampo(l_str_columna)
                If l_str_valor = "" Then Continue For
                If l_pri.PropertyType Is GetType(String) Then
                    l_str_filtro &= " and [" & l_str_columna & "] like '%" & l_str_valor.Replace("'", "''") & "%'"
                ElseIf l_pri.PropertyType Is GetType(Date) Then
                    If IsDate(l_str_valor) Then l_str_filtro &= " and cast([" & l_str_columna & "] as date) = '" & CDate(l_str_valor).ToString("yyyy-MM-dd") & "'"
                ElseIf IsNumeric(l_str_valor) Then
                    l_str_filtro &= " and [" & l_str_columna & "] = " & CDbl(l_str_valor).ToString(Globalization.CultureInfo.InvariantCulture)
                End If
            Next
            Return l_str_filtro
        End Function

        Private Function f_str_valorCampo(ByVal p_str_columna As String) As String
            Dim l_ctl As WebControl = m_dic_campos(p_str_columna)
            Return If(TypeOf l_ctl Is TextBox, CType(l_ctl, TextBox).Text.Trim, CType(l_ctl, ListControl).SelectedValue)
        End Function

        ''' <summary>Las reglas de la tabla antes de guardar el registro ya lleno: "" o el aviso que se muestra (ninguna aquí).</summary>
        Protected Overridable Function f_str_validar(ByVal p_obj_registro As samm_datos.tabla) As String
            Return ""
        End Function

        ''' <summary>En edición guarda (nuevo si no hay registro elegido); en búsqueda pide a la página filtrar la grilla.</summary>
        Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGuardar.Click
            If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
                Return
            End If
            If Not a_bln_edita Then Return
            If Not If(a_int_idRegistroSeleccionado > 0, a_bln_puedeEditar, a_bln_puedeCrear) Then Return
            Dim l_obj_registro As samm_datos.tabla
            If a_int_idRegistroSeleccionado > 0 Then
                l_obj_registro = CType(Activator.CreateInstance(a_tip_clase, a_int_idRegistroSeleccionado, web.f_int_usuarioActual), samm_datos.tabla)
            Else
                l_obj_registro = CType(Activator.CreateInstance(a_tip_clase, web.f_int_usuarioActual), samm_datos.tabla)
            End If
            For Each l_pri As PropertyInfo In m_lst_propiedades
                Dim l_str_valor As String = f_str_valorCampo(f_str_columna(l_pri))
                Try
                    If l_pri.PropertyType Is GetType(String) Then
                        l_pri.SetValue(l_obj_registro, l_str_valor, Nothing)
                    ElseIf l_pri.PropertyType Is GetType(Boolean) Then
                        l_pri.SetValue(l_obj_registro, l_str_valor = "1", Nothing)
                    ElseIf l_str_valor <> "" OrElse l_pri.PropertyType IsNot GetType(Date) Then
                        l_pri.SetValue(l_obj_registro, Convert.ChangeType(If(l_str_valor = "", "0", l_str_valor), l_pri.PropertyType), Nothing)
                    End If
                Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "valorNumerico") & " (" & f_str_columna(l_pri) & ")"
                    Return
                End Try
            Next
            Dim l_str_error As String = f_str_validar(l_obj_registro)
            If l_str_error <> "" Then
                lbl_mensaje.Text = l_str_error
                Return
            End If
            If a_int_idRegistroSeleccionado > 0 Then
                l_str_error = l_obj_registro.f_strActualizar(Nothing)
            Else
                l_str_error = l_obj_registro.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            End If
            If l_str_error <> "" Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar") & l_str_error
                Return
            End If
            a_int_idRegistroSeleccionado = l_obj_registro.a_int_id
            a_enu_estadoFormulario = enu_estadoFormulario.edicion
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        End Sub
    End Class

End Namespace
