Namespace samm_controles

    ''' <summary>
    ''' Grilla de registros: enlaza una tabla (guardada en el estado de la vista), la ordena y pagina ella
    ''' misma y avisa con Ordenar y Paginar; al elegir una fila guarda su índice y su id y avisa con
    ''' Seleccionar (CommandEventArgs "seleccion", id).
    ''' </summary>
    Public Class Grilla
        Inherits UserControl

        Protected WithEvents grvLista As GridView
        Protected WithEvents lbl_cantidad As Label

        Public Event Seleccionar(ByVal sender As Object, ByVal e As CommandEventArgs)
        Public Event Ordenar(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Paginar(ByVal sender As Object, ByVal e As EventArgs)

        Private Function f_obj_estado(ByVal p_str_clave As String, ByVal p_obj_defecto As Object) As Object
            Return If(ViewState(p_str_clave), p_obj_defecto)
        End Function

        Public Property a_str_filtro As String
            Get
                Return CStr(f_obj_estado("filtro", ""))
            End Get
            Set(ByVal value As String)
                ViewState("filtro") = value
            End Set
        End Property

        ''' <summary>Índice (en la página) de la fila elegida; -1 sin selección.</summary>
        Public Property a_int_indiceSeleccionado As Integer
            Get
                Return CInt(f_obj_estado("indice", -1))
            End Get
            Set(ByVal value As Integer)
                ViewState("indice") = value
                If grvLista IsNot Nothing Then grvLista.SelectedIndex = If(value < grvLista.Rows.Count, value, -1)
            End Set
        End Property

        ''' <summary>Id (columna id, o la primera) de la fila elegida; -1 sin selección.</summary>
        Public Property a_int_valorSeleccionado As Integer
            Get
                Return CInt(f_obj_estado("valor", -1))
            End Get
            Set(ByVal value As Integer)
                ViewState("valor") = value
            End Set
        End Property

        Public Property a_bln_mostrarSeleccionador As Boolean
            Get
                Return CBool(f_obj_estado("mostrarSeleccionador", True))
            End Get
            Set(ByVal value As Boolean)
                ViewState("mostrarSeleccionador") = value
            End Set
        End Property

        Public Property a_bln_noSeleccionable As Boolean
            Get
                Return CBool(f_obj_estado("noSeleccionable", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("noSeleccionable") = value
            End Set
        End Property

        ''' <summary>Pide confirmación en el navegador antes de seleccionar.</summary>
        Public Property a_bol_mostrarConfirm As Boolean
            Get
                Return CBool(f_obj_estado("mostrarConfirm", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("mostrarConfirm") = value
            End Set
        End Property

        ''' <summary>Paginador numérico completo (si no, anterior/siguiente).</summary>
        Public Property a_bln_paginacionNormal As Boolean
            Get
                Return CBool(f_obj_estado("paginacionNormal", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("paginacionNormal") = value
            End Set
        End Property

        Public Function f_dtt_tabla() As DataTable
            Return CType(f_obj_estado("tabla", New DataTable("grilla")), DataTable)
        End Function

        ''' <summary>Enlaza la tabla; p_bln_conservarPagina deja la página y el orden actuales.</summary>
        Public Sub s_enlazar(ByVal p_dtt As DataTable, Optional ByVal p_bln_conservarPagina As Boolean = False)
            If p_dtt Is Nothing Then p_dtt = New DataTable
            If p_dtt.TableName = "" Then p_dtt.TableName = "grilla"
            ViewState("tabla") = p_dtt
            If Not p_bln_conservarPagina Then
                grvLista.PageIndex = 0
                ViewState("orden") = Nothing
                a_int_indiceSeleccionado = -1
            End If
            If Not m_bln_totalFijado Then lbl_cantidad.Text = p_dtt.Rows.Count & " " & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "registros")
            s_mostrar()
        End Sub

        Private Sub s_mostrar()
            Dim l_dtv As DataView = f_dtt_tabla().DefaultView
            l_dtv.Sort = CStr(f_obj_estado("orden", ""))
            grvLista.PageSize = samm_web.web.f_int_numeroRegistrosGrilla()
            grvLista.PagerSettings.Mode = If(a_bln_paginacionNormal, PagerButtons.Numeric, PagerButtons.NextPreviousFirstLast)
            grvLista.Columns(0).Visible = a_bln_mostrarSeleccionador AndAlso Not a_bln_noSeleccionable
            grvLista.DataSource = l_dtv
            grvLista.DataBind()
            grvLista.SelectedIndex = If(a_int_indiceSeleccionado < grvLista.Rows.Count, a_int_indiceSeleccionado, -1)
        End Sub

        Private m_bln_totalFijado As Boolean

        Public Sub s_establecerCantidadTotalRegistros(ByVal p_int_total As Integer)
            m_bln_totalFijado = True
            lbl_cantidad.Text = p_int_total & " " & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "registros")
        End Sub

        ''' <summary>Registros que la página debe traer para llenar hasta la página siguiente a la actual.</summary>
        Public Function s_obtenerNumeroRegistros() As Integer
            Return samm_web.web.f_int_numeroRegistrosGrilla() * (grvLista.PageIndex + 2)
        End Function

        Private Sub grvLista_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grvLista.RowDataBound
            If e.Row.RowType = DataControlRowType.DataRow AndAlso a_bol_mostrarConfirm AndAlso e.Row.Cells(0).Controls.Count > 0 Then
                Dim l_lnk As LinkButton = TryCast(e.Row.Cells(0).Controls(0), LinkButton)
                If l_lnk IsNot Nothing Then l_lnk.OnClientClick = "return confirm('" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarSeleccion").Replace("'", "\'") & "');"
            ElseIf e.Row.RowType = DataControlRowType.Header Then
                Dim l_str_tabla As String = IO.Path.GetFileNameWithoutExtension(Request.Path)
                For Each l_dcc As DataControlFieldCell In e.Row.Cells.OfType(Of DataControlFieldCell)()
                    Dim l_bfd As BoundField = TryCast(l_dcc.ContainingField, BoundField)
                    If l_bfd Is Nothing Then Continue For
                    Dim l_btn As IButtonControl = l_dcc.Controls.OfType(Of IButtonControl)().FirstOrDefault
                    If l_btn IsNot Nothing Then l_btn.Text = f_str_encabezado(l_bfd.DataField, l_str_tabla) Else l_dcc.Text = HttpUtility.HtmlEncode(f_str_encabezado(l_bfd.DataField, l_str_tabla))
                Next
            End If
        End Sub

        ''' <summary>
        ''' El encabezado de una columna, como nombra los textos de campos el código: &lt;tabla&gt;_&lt;columna&gt; (la tabla es la de la
        ''' página, forms/&lt;módulo&gt;/&lt;tabla&gt;.aspx) o, si no está, la columna sola (las columnas unidas de la vista ya se llaman
        ''' &lt;tabla&gt;_&lt;campo&gt;), en res_campoGrilla o res_metadata; la columna si no hay texto. También nombra las columnas en editarColumnas.
        ''' </summary>
        Public Shared Function f_str_encabezado(ByVal p_str_columna As String, ByVal p_str_tabla As String) As String
            Dim l_str As String = samm_web.web.f_str_textoRecurso(p_str_columna, p_str_tabla, True)
            If l_str = "" Then l_str = samm_web.web.f_str_textoRecurso(p_str_columna, "", True)
            Return If(l_str = "", p_str_columna, l_str.TrimEnd(":"c))
        End Function

        Private Sub grvLista_SelectedIndexChanging(ByVal sender As Object, ByVal e As GridViewSelectEventArgs) Handles grvLista.SelectedIndexChanging
            Dim l_dtv As DataView = f_dtt_tabla().DefaultView
            l_dtv.Sort = CStr(f_obj_estado("orden", ""))
            Dim l_int_fila As Integer = grvLista.PageIndex * grvLista.PageSize + e.NewSelectedIndex
            If l_int_fila >= l_dtv.Count Then Return
            Dim l_str_columna As String = If(l_dtv.Table.Columns.Contains("id"), "id", l_dtv.Table.Columns(0).ColumnName)
            Dim l_int_valor As Integer
            Integer.TryParse(Convert.ToString(l_dtv(l_int_fila)(l_str_columna)), l_int_valor)
            a_int_indiceSeleccionado = e.NewSelectedIndex
            a_int_valorSeleccionado = l_int_valor
            RaiseEvent Seleccionar(Me, New CommandEventArgs("seleccion", l_int_valor))
        End Sub

        Private Sub grvLista_Sorting(ByVal sender As Object, ByVal e As GridViewSortEventArgs) Handles grvLista.Sorting
            Dim l_str_actual As String = CStr(f_obj_estado("orden", ""))
            ViewState("orden") = "[" & e.SortExpression & "]" & If(l_str_actual = "[" & e.SortExpression & "] asc", " desc", " asc")
            a_int_indiceSeleccionado = -1
            s_mostrar()
            RaiseEvent Ordenar(Me, e)
        End Sub

        Private Sub grvLista_PageIndexChanging(ByVal sender As Object, ByVal e As GridViewPageEventArgs) Handles grvLista.PageIndexChanging
            grvLista.PageIndex = e.NewPageIndex
            a_int_indiceSeleccionado = -1
            s_mostrar()
            RaiseEvent Paginar(Me, e)
        End Sub
    End Class

    ''' <summary>La grilla de los formularios (grilla.ascx).</summary>
    Public Class controles_grilla
        Inherits Grilla
    End Class

    ''' <summary>Plantilla de celda: una casilla con id "&lt;id de la fila&gt;-&lt;id de la columna&gt;".</summary>
    Public Class checkboxGrilla
        Implements ITemplate
        Private ReadOnly m_int_idColumna As Integer

        Public Sub New(ByVal p_int_idColumna As Integer)
            m_int_idColumna = p_int_idColumna
        End Sub

        Public Sub InstantiateIn(ByVal container As Control) Implements ITemplate.InstantiateIn
            Dim l_chb As New CheckBox
            AddHandler l_chb.DataBinding, Sub(sender As Object, e As EventArgs)
                                              Dim l_chk As CheckBox = CType(sender, CheckBox)
                                              l_chk.ID = Convert.ToString(DataBinder.Eval(CType(l_chk.NamingContainer, IDataItemContainer).DataItem, "id")) & "-" & m_int_idColumna
                                          End Sub
            ' Dentro de un PlaceHolder: quien recorre las celdas lee la casilla como Controls(0).Controls(0).
            Dim l_plh As New PlaceHolder
            l_plh.Controls.Add(l_chb)
            container.Controls.Add(l_plh)
        End Sub
    End Class

    ''' <summary>Plantilla de encabezado: una casilla "chb_seleccionar_&lt;nombre&gt;" con el nombre como texto, dentro de un span (las grillas
    ''' llegan a la celda del encabezado por Parent.Parent de la casilla).</summary>
    Public Class checkboxTituloGrilla
        Implements ITemplate
        Private ReadOnly m_str_nombre As String

        Public Sub New(ByVal p_str_nombre As String)
            m_str_nombre = p_str_nombre
        End Sub

        Public Sub InstantiateIn(ByVal container As Control) Implements ITemplate.InstantiateIn
            Dim l_spn As New WebControl(HtmlTextWriterTag.Span)
            l_spn.Controls.Add(New CheckBox With {.ID = "chb_seleccionar_" & m_str_nombre, .Text = m_str_nombre})
            container.Controls.Add(l_spn)
        End Sub
    End Class

End Namespace
