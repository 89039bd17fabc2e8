' Three web user controls, plus a subclass of the last, wrap child server controls and keep their
' settings in ViewState, which survives postbacks. Each setting is applied to the children in
' OnPreRender, so a value the page sets late still takes effect. The long-text control fills a
' drop-down of predefined texts from the database, keyed by its own ID, and appends the chosen one
' to its text box. The color control writes a palette of swatches that fill the box in the
' browser. The information control joins HTML given by the page with an audit table read from the
' record's view.
Namespace samm_controles

    ''' <summary>Texto largo (varias líneas) con obligatoriedad y, en órdenes de trabajo, textos predefinidos que se agregan al elegirlos.</summary>
    Public Class controles_general_textoAvanzado
        Inherits UserControl

        Protected WithEvents txt_texto As TextBox
        Protected WithEvents rfv_texto As RequiredFieldValidator
        Protected WithEvents drp_textos As DropDownList

        ''' <summary>
        ''' Sin sangría: Mono escribe la sangría del marcado dentro del textarea (tras su salto de línea inicial) y el
        ''' navegador la devolvía como texto, que crecía en cada ida y vuelta.
        ''' </summary>
        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            ' The inner HtmlTextWriter gets an empty tab string, so the buffered child markup has
            ' no indentation when it is copied to the page's writer.
            Using l_sw As New IO.StringWriter
                MyBase.Render(New HtmlTextWriter(l_sw, String.Empty))
                writer.Write(l_sw.ToString)
            End Using
        End Sub

        Public Property Texto As String
            Get
                Return txt_texto.Text
            End Get
            Set(ByVal value As String)
                txt_texto.Text = value
            End Set
        End Property

        Public Property TextoBocadillo As String
            Get
                Return txt_texto.ToolTip
            End Get
            Set(ByVal value As String)
                txt_texto.ToolTip = value
            End Set
        End Property

        Public Property CssClass As String
            Get
                Return txt_texto.CssClass
            End Get
            Set(ByVal value As String)
                txt_texto.CssClass = value
            End Set
        End Property

        Public Property a_bln_obligatorio As Boolean
            Get
                ' The value defaults to False when it was never set; it reaches the validator only
                ' in OnPreRender.
                Return CBool(If(ViewState("obligatorio"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("obligatorio") = value
            End Set
        End Property

        Public Property a_str_grupoValidacion As String
            Get
                Return CStr(If(ViewState("grupoValidacion"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("grupoValidacion") = value
            End Set
        End Property

        Public Property a_bol_deshabilitar As Boolean
            Get
                Return CBool(If(ViewState("deshabilitar"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("deshabilitar") = value
            End Set
        End Property

        ''' <summary>Textos predefinidos del campo (gui_textoDefecto cuyo campo de texto tiene por código el id de este control).</summary>
        Public Sub s_cargarTextosOT()
            ' Clearing first makes each call replace the list rather than add to it.
            drp_textos.Items.Clear()
            Try
                ' The control's ID is passed as @p0, so ID must equal the text field code before
                ' this is called.
                Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select id, textoDefecto, texto from view_gui_textoDefecto where active = 1 and gui_campoTexto_campoTexto_codigo = @p0 order by textoDefecto", ID)
                ' With no rows the list stays empty, and OnPreRender then hides the drop-down.
                If l_dtt.Rows.Count = 0 Then Return
                ' A blank first entry lets a real choice raise SelectedIndexChanged. Each item
                ' shows textoDefecto and carries texto as the value that is appended.
                drp_textos.Items.Add(New ListItem("", ""))
                For Each l_row As DataRow In l_dtt.Rows
                    drp_textos.Items.Add(New ListItem(Convert.ToString(l_row("textoDefecto")), Convert.ToString(l_row("texto"))))
                Next
            Catch ex As Exception
                ' Any failure empties the list, so a partly filled list is never shown.
                drp_textos.Items.Clear()
            End Try
        End Sub

        Private Sub drp_textos_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles drp_textos.SelectedIndexChanged
            ' Choosing the blank entry changes nothing.
            If drp_textos.SelectedValue = "" Then Return
            ' The text goes on a new line unless the box is empty. For example, "a" plus a chosen
            ' "b" gives "a", CR LF, "b", while an empty box gives just "b".
            txt_texto.Text = If(txt_texto.Text = "", "", txt_texto.Text & vbCrLf) & drp_textos.SelectedValue
            ' Clearing the selection puts the blank entry back in front, so the same text can be
            ' chosen again and fire the event again.
            drp_textos.ClearSelection()
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            ' The validator runs only when the field is required, and only within the given
            ' validation group.
            rfv_texto.Enabled = a_bln_obligatorio
            rfv_texto.ValidationGroup = a_str_grupoValidacion
            txt_texto.ReadOnly = a_bol_deshabilitar
            ' The drop-down is hidden when there are no predefined texts or when the box is
            ' read-only.
            drp_textos.Visible = drp_textos.Items.Count > 0 AndAlso Not a_bol_deshabilitar
            ' The tooltip is escaped for a JavaScript string, so quotes in it cannot end the
            ' onmouseover handler early.
            If TextoBocadillo <> "" Then txt_texto.Attributes("onmouseover") = "s_mostrarBocadillo(event, '" & HttpUtility.JavaScriptStringEncode(TextoBocadillo) & "')"
        End Sub
    End Class

    ''' <summary>Color (#rrggbb) escrito o elegido de una paleta.</summary>
    Public Class controles_general_paletaColores
        Inherits UserControl

        Protected WithEvents txt_color As TextBox
        Protected WithEvents ltl_paleta As Literal

        ''' <summary>
        ''' The array is Shared, so all instances show the same sixteen swatches in this order.
        ''' </summary>
        Public Shared ReadOnly m_strV_colores As String() = {"#ffffff", "#c0c0c0", "#808080", "#000000", "#ff0000", "#ff9933", "#ffff00", "#66cc66", "#008000", "#00ffff", "#3366ff", "#000080", "#cc99ff", "#800080", "#ff99cc", "#996633"}

        Public Property Texto As String
            Get
                Return txt_color.Text
            End Get
            Set(ByVal value As String)
                txt_color.Text = value
            End Set
        End Property

        Public Property CssClass As String
            Get
                Return txt_color.CssClass
            End Get
            Set(ByVal value As String)
                txt_color.CssClass = value
            End Set
        End Property

        Public Property TextoBocadillo As String
            Get
                Return txt_color.ToolTip
            End Get
            Set(ByVal value As String)
                txt_color.ToolTip = value
            End Set
        End Property

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            Dim l_sb As New StringBuilder("<span class=""paleta"">")
            For Each l_str As String In m_strV_colores
                ' {0} is the color and {1} is the box's ClientID. The click sets the box's value
                ' and background and returns false, so the "#" link does not navigate.
                l_sb.AppendFormat("<a href=""#"" class=""color"" title=""{0}"" style=""display:inline-block;width:14px;height:14px;border:1px solid #999;background:{0}"" onclick=""var t=document.getElementById('{1}');t.value='{0}';t.style.backgroundColor='{0}';return false;""></a>", l_str, txt_color.ClientID)
            Next
            ltl_paleta.Text = l_sb.Append("</span>").ToString
            ' Only a full #rrggbb value colors the box on the server. "#ff0000" matches, while
            ' "#f00" or "red" leave the box without a background.
            If Regex.IsMatch(txt_color.Text, "^#[0-9a-fA-F]{6}$") Then txt_color.Style("background-color") = txt_color.Text
        End Sub
    End Class

    ''' <summary>
    ''' Bloque de información del registro: el HTML que arma la página (a_str_textoHtml) y, si hay tabla e
    ''' id, quién y cuándo lo creó y modificó (de view_&lt;tabla&gt;).
    ''' </summary>
    Public Class controles_general_informacion
        Inherits UserControl

        Protected WithEvents ltl_informacion As Literal

        Public Property a_str_textoHtml As String
            Get
                Return CStr(If(ViewState("textoHtml"), ""))
            End Get
            Set(ByVal value As String)
                ' Setting this before the child literal exists only stores the value; the block is
                ' built later by s_eligeTabla.
                ViewState("textoHtml") = value
                ' Una página que lo da después de s_eligeTabla (043 srv_evaluacion) también lo ve en el bloque.
                If ltl_informacion IsNot Nothing Then s_eligeTabla()
            End Set
        End Property

        Public Property a_str_tabla As String
            Get
                Return CStr(If(ViewState("tabla"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("tabla") = value
            End Set
        End Property

        Public Property a_int_id As Integer
            Get
                Return CInt(If(ViewState("id"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("id") = value
            End Set
        End Property

        ''' <summary>Página pública (sin sesión): no se muestra la auditoría.</summary>
        Public Property a_bool_esPublica As Boolean
            Get
                Return CBool(If(ViewState("esPublica"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("esPublica") = value
            End Set
        End Property

        ''' <summary>Arma el bloque con el HTML dado y la auditoría del registro.</summary>
        Public Sub s_eligeTabla()
            ' The page HTML comes first, then the audit table, or nothing if f_str_auditoria
            ' returns "".
            ltl_informacion.Text = a_str_textoHtml & f_str_auditoria()
            ' When both parts are empty, the whole control is hidden.
            Visible = ltl_informacion.Text <> ""
        End Sub

        Protected Function f_str_auditoria() As String
            ' Public pages, a missing table, or an id of zero or less skip the query and show no
            ' audit.
            If a_bool_esPublica OrElse a_str_tabla = "" OrElse a_int_id <= 0 Then Return ""
            Try
                ' The table name is built into the bracketed identifier after removing "]", and
                ' the id goes in as a parameter. The left joins keep the row even when the
                ' creating or modifying user is not found, giving an empty name.
                Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select t.fecha_creo, t.fecha_modifico, uc.nombre as creo, um.nombre as modifico from [view_" & a_str_tabla.Replace("]", "") & "] t left join seg_usuario uc on uc.id = t.id_usuario_creo left join seg_usuario um on um.id = t.id_usuario_modifico where t.id = @p0", a_int_id)
                If l_dtt.Rows.Count = 0 Then Return ""
                Dim l_row As DataRow = l_dtt.Rows(0)
                Dim l_str As String = "<table class=""tbl_auditoria""><tr><td class=""lbl"">" & HttpUtility.HtmlEncode(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "creo")) & "</td><td>" & HttpUtility.HtmlEncode(Convert.ToString(l_row("creo"))) & " " & Convert.ToString(l_row("fecha_creo")) & "</td></tr>"
                ' The "modified" row appears only when fecha_modifico is not null. The user name
                ' and label are HTML-encoded, and the dates are written as Convert.ToString
                ' formats them.
                If Not IsDBNull(l_row("fecha_modifico")) Then l_str &= "<tr><td class=""lbl"">" & HttpUtility.HtmlEncode(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "modifico")) & "</td><td>" & HttpUtility.HtmlEncode(Convert.ToString(l_row("modifico"))) & " " & Convert.ToString(l_row("fecha_modifico")) & "</td></tr>"
                Return l_str & "</table>"
            Catch ex As Exception
                ' Any error drops the audit table, so the block shows only the page HTML.
                Return ""
            End Try
        End Function
    End Class

    ''' <summary>El bloque de información en su forma para pantallas pequeñas (se pliega y despliega).</summary>
    Public Class controles_general_informacionMovil
        Inherits controles_general_informacion
    End Class

End Namespace
