Imports samm_web

Namespace samm_controles

    ''' <summary>
    ''' formNuevo t=col&amp;nc=&lt;tabla&gt;: elige las columnas de la grilla de la tabla y su orden. Lo elegido queda en la
    ''' preferencia del usuario samm_orden(&lt;tabla&gt;), que la grilla lee con web.f_str_columnasGrilla.
    ''' </summary>
    Public Class controles_general_editarColumnas
        Inherits samm_web.Componente

        Protected WithEvents lbl_titulo As Label
        Protected WithEvents grv_columnas As GridView
        Protected WithEvents bti_guardar As controles.BotonImagen
        Protected WithEvents lbl_mensaje As Label

        Public ReadOnly Property a_str_tabla As String
            Get
                ' The table name comes from the nc query-string value. A missing value becomes ""
                ' rather than Nothing, so the resource and preference lookups below receive an
                ' empty name instead of null.
                Return If(Request.QueryString("nc"), "")
            End Get
        End Property

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' The grid is bound only on the first request. On a postback its rows must keep the
            ' user's ticks and typed orders from view state until bti_guardar_Click reads them,
            ' and rebinding here would overwrite them.
            If Not IsPostBack Then
                lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_general_formNuevo_columnas") & ": " & web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" & a_str_tabla)
                s_enlazarColumnas()
            End If
        End Sub

        ''' <summary>Las elegidas primero, en su orden y marcadas; luego las demás (marcadas si no hay elección: la grilla las muestra todas).</summary>
        Private Sub s_enlazarColumnas()
            Dim l_lst_todas As List(Of String) = web.f_lst_columnasDisponibles(a_str_tabla)
            Dim l_lst_elegidas As List(Of String) = web.f_lst_columnasElegidas(a_str_tabla)
            ' With no available columns the save button is hidden and the grid stays unbound, so
            ' nothing can be submitted.
            bti_guardar.Visible = l_lst_todas.Count > 0
            If l_lst_todas.Count = 0 Then
                lbl_mensaje.Text = Resources.res_mensajes.grillaVacia
                Return
            End If
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("columna")
            l_dtt.Columns.Add("nombre")
            l_dtt.Columns.Add("ver", GetType(Boolean))
            l_dtt.Columns.Add("orden", GetType(Integer))
            ' Chosen columns come first, in their saved order, and the rest follow. Except skips
            ' the ones already chosen. Example: available a,b,c,d and chosen c,a give c,a,b,d.
            For Each l_str As String In l_lst_elegidas.Concat(l_lst_todas.Except(l_lst_elegidas))
                ' The order value is the 1-based position, taken before the row is added: c→1,
                ' a→2, b→3, d→4. A row is ticked if its column was chosen, or every row is ticked
                ' when nothing has been chosen yet.
                l_dtt.Rows.Add(l_str, Grilla.f_str_encabezado(l_str, a_str_tabla), l_lst_elegidas.Count = 0 OrElse l_lst_elegidas.Contains(l_str), l_dtt.Rows.Count + 1)
            Next
            grv_columnas.DataSource = l_dtt
            grv_columnas.DataBind()
        End Sub

        Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_guardar.Click
            Dim l_lst As New List(Of Tuple(Of Double, Integer, String))
            For Each l_row As GridViewRow In grv_columnas.Rows
                If Not CType(l_row.FindControl("chb_ver"), CheckBox).Checked Then Continue For
                Dim l_dbl_orden As Double
                ' A non-numeric order on any ticked row cancels the whole save. Unticked rows are
                ' never parsed. Parsing as Double lets a value such as 1.5 place a column between
                ' 1 and 2.
                If Not Double.TryParse(CType(l_row.FindControl("txt_orden"), TextBox).Text, l_dbl_orden) Then
                    lbl_mensaje.Text = Resources.res_mensajes.valorNumerico
                    Return
                End If
                ' The row index is kept as a tiebreaker, so columns given equal orders keep their
                ' on-screen sequence.
                l_lst.Add(Tuple.Create(l_dbl_orden, l_row.RowIndex, CType(l_row.FindControl("hdd_columna"), HiddenField).Value))
            Next
            ' Nothing is saved when no column is ticked.
            If l_lst.Count = 0 Then
                lbl_mensaje.Text = Resources.res_mensajes.columnasVacias
                Return
            End If
            ' Rows are sorted by order, then by row index. Example: b with order 1, and c and a
            ' both with order 2 (c above a), are saved as "b,c,a".
            web.s_guardarPreferencia(web.f_str_preferenciaColumnas(a_str_tabla), String.Join(",", l_lst.OrderBy(Function(t) t.Item1).ThenBy(Function(t) t.Item2).Select(Function(t) t.Item3)))
            ' Rebinding shows the saved columns first, renumbered 1..n.
            s_enlazarColumnas()
            lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
        End Sub
    End Class

End Namespace
