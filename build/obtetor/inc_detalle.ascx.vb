' Lists the child parts attached to the current parent record (a_int_idRegistro) and lets the user
' add one from the search control, edit quantities and deactivate a selected row. Every change
' path ends in s_enlazar, which clears the selection, disables delete and rebinds the grid from
' the database. Before an insert, the chosen part's descendants are walked recursively, so a part
' can never end up below itself in the hierarchy.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_web
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Class controles_cat_inc_detalle
    Inherits Componente

#Region "Metodos y Eventos"
    'Evento aceptar
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' Writes the quantity typed in each grid row back to its detail record.
        s_actualizarCantidad()
    End Sub

    'evento agregar
    Protected Sub bti_agregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_agregar.Click
        ' A selected value of zero or less means the search control has no part chosen, so nothing
        ' is inserted.
        If bus_repuestos.ValorSeleccionado > 0 Then

            s_agregarDetalle()

        End If
    End Sub

    'evento eliminar
    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' s_eliminar reads SelectedRow directly, so it is only called once a row has been picked.
        If gri_repuestos.SelectedRow IsNot Nothing Then
            s_eliminar()
        End If
    End Sub

    'Evento formatear grilla
    Protected Sub gri_repuestos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gri_repuestos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            ' Clicking cells 1 to 3 posts back the grid's "Select$n" command, which selects row n
            ' and raises SelectedIndexChanged.
            e.Row.Cells(2).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(gri_repuestos, "Select$" & e.Row.RowIndex)
            e.Row.Cells(3).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(gri_repuestos, "Select$" & e.Row.RowIndex)
            e.Row.Cells(1).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(gri_repuestos, "Select$" & e.Row.RowIndex)
        End If
    End Sub

    'evento seleccionar
    Protected Sub gri_repuestos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_repuestos.SelectedIndexChanged
        ' Delete stays disabled until a row is selected; s_enlazar turns it off again after every
        ' rebind.
        bti_eliminar.Enabled = True
    End Sub

    'Evento enlazar
    Public Overloads Overrides Sub s_enlazar(ByVal p_idRepuesto As Integer)
        MyBase.s_enlazar(p_idRepuesto)
        ' Clears the selection before rebinding, so an old index cannot point at a different row
        ' in the reloaded data.
        gri_repuestos.SelectedIndex = -1
        bti_eliminar.Enabled = False
        vlsGrilla.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "digiteCantidades")
        s_enlazarGrilla()
    End Sub

    'evento enlazar grilla
    Private Sub s_enlazarGrilla()
        ' Loads the details of this parent: the row id (read later from lbl_id), the child's name,
        ' codes and quantity (edited in txt_cantidad).
        Dim dtt_repuestos As DataTable = cat_detalleRepuesto.f_dttcat_detalleRepuestos(
            "[id_catalogo.repuesto]=" & a_int_idRegistro, "",
                "id,[cat_catalogo.repuesto_hijo_catalogo.repuesto],[cat_catalogo_repuesto_hijo_catalogo_codigo],[cat_catalogo_repuesto_hijo_codigoInventario],cantidad ",
                web.f_str_empresaActual("cat_catalogo.repuesto"))
        gri_repuestos.DataSource = dtt_repuestos
        gri_repuestos.DataBind()
    End Sub

    'evento actualizar cantidad
    Private Sub s_actualizarCantidad()
        Dim gvr_row As GridViewRow
        Dim dtt_detalle As cat_detalleRepuesto
        For Each gvr_row In gri_repuestos.Rows
            Dim dbl_cantidad As Double
            If Not Double.TryParse(CType(gvr_row.FindControl("txt_cantidad"), TextBox).Text, dbl_cantidad) Then
                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
                Exit Sub
            End If
        Next
        For Each gvr_row In gri_repuestos.Rows
            ' Loads the existing detail record whose id sits in the row's hidden lbl_id label.
            dtt_detalle = New cat_detalleRepuesto(CType(gvr_row.FindControl("lbl_id"), Label).Text, web.f_int_usuarioActual)
            ' The text is converted implicitly to Double. Every quantity was checked above, so an
            ' empty or non-numeric one stops the save before any row is written.
            dtt_detalle.a_dbl_cantidad = CType(gvr_row.FindControl("txt_cantidad"), TextBox).Text
            dtt_detalle.f_strActualizar()
            s_enlazar(a_int_idRegistro)
        Next
    End Sub

    'Evento agregar detalle
    Private Sub s_agregarDetalle()
        Dim str_error As String

        'validar no asignar el mismo repuesto
        If a_int_idRegistro = bus_repuestos.ValorSeleccionado Then
            ' A part cannot be its own child.
            lbl_mensaje.Text = Resources.res_mensajes.asignacionRepuestoInvalida
            Exit Sub
        Else
            ' determinar si el partamadre o algun hijo no es el nuevo repuesto
            If f_bol_validarAgregacion(bus_repuestos.ValorSeleccionado) Then
                ' The new detail starts active with quantity 1; the user changes the amount
                ' afterwards and saves with the accept button.
                Dim gri_detalle As New cat_detalleRepuesto(web.f_int_usuarioActual)
                gri_detalle.a_bol_active = True
                gri_detalle.a_int_id_catalogo_repuesto = a_int_idRegistro
                gri_detalle.a_int_id_catalogo_repuesto_hijo = bus_repuestos.ValorSeleccionado
                gri_detalle.a_dbl_cantidad = 1
                ' An empty returned string means the insert succeeded; any other text shows the
                ' generic save error.
                str_error = gri_detalle.f_strInsertar(web.f_str_licencia, web.f_str_empresaActual("cat_detallerepuesto"))
                If str_error = "" Then
                    lbl_mensaje.Text = ""
                Else
                    lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
                End If
                s_enlazar(a_int_idRegistro)
                ' The search selection is cleared after every attempt, whether the insert
                ' succeeded or not.
                bus_repuestos.ValorSeleccionado = 0
            Else
                lbl_mensaje.Text = Resources.res_mensajes.asignacionRepuestoInvalida
            End If
        End If
    End Sub

    ' funcion que valida que al agregar una tarea no sea su=mismo o su padre
    Private Function f_bol_validarAgregacion(ByVal p_int_padre As Integer) As Boolean
        ' Depth-first check of the candidate's subtree. It fails if a row's child equals its
        ' parent, or if any descendant is the current record. Example: record 5, candidate 8, 8
        ' has child 12, 12 has child 5; the recursion reaches 5 and returns False.
        Dim dtt_hijos As DataTable = cat_detalleRepuesto.f_dttcat_detalleRepuestos("[id_catalogo.repuesto]=" & p_int_padre, "",
                "[id_catalogo.repuesto],[id_catalogo.repuesto_hijo]", web.f_str_empresaActual("cat_catalogo.repuesto"))
        For Each dtr_row As DataRow In dtt_hijos.Rows
            If dtr_row("id_catalogo.repuesto_hijo") = dtr_row("id_catalogo.repuesto") Then
                Return False
            End If

            If a_int_idRegistro = dtr_row("id_catalogo.repuesto_hijo") Then
                Return False
            End If
            If Not f_bol_validarAgregacion(CInt(dtr_row("id_catalogo.repuesto_hijo"))) Then
                Return False
            End If
        Next
        Return True
    End Function

    'evento eliminar detalle
    Public Sub s_eliminar()
        ' Soft delete: the selected detail is marked inactive through f_strActivar rather than
        ' removed.
        Dim dtt_detalle As New cat_detalleRepuesto(CType(gri_repuestos.SelectedRow.FindControl("lbl_id"), Label).Text, web.f_int_usuarioActual)
        dtt_detalle.a_bol_active = False
        dtt_detalle.f_strActivar(Nothing)
        ' Rebinding also clears the selection and disables the delete button again.
        s_enlazar(a_int_idRegistro)
    End Sub

#End Region
End Class
