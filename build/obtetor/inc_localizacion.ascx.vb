' Lists the locations of the warehouse whose id is passed to s_enlazar in an editable grid.
' Clicking a row selects it, and Render then gives that row's textbox the "txt" class. RowCommand
' sets every other row to "lbl". The new button opens a popup for adding a location. The accept
' button clears the selection and saves each edited location name.
Imports System.Data
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_web
Imports samm_web.web
Partial Class controles_gen_inc_localizacion
    Inherits Componente
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        For Each row As GridViewRow In gri_localizacion.Rows
            For index As Integer = 0 To gri_localizacion.Columns.Count - 1

                If (row.Cells(index).Visible = True) And (row.RowIndex <> gri_localizacion.SelectedIndex) Then
                    ' The postback link is built in Render because registering it for event
                    ' validation is only allowed during rendering. The selected row gets no click
                    ' handler.
                    row.Cells(index).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_localizacion, "Select$" & row.RowIndex, True)
                End If
            Next
        Next
        ' The bounds check keeps a stale SelectedIndex, for example after paging, from indexing
        ' past the rows.
        If gri_localizacion.SelectedIndex > -1 And gri_localizacion.SelectedIndex < gri_localizacion.Rows.Count Then
            With CType(gri_localizacion.Rows(gri_localizacion.SelectedIndex).FindControl("txt_localizacion"), TextBox)
                .CssClass = "txt"
            End With
        End If

        MyBase.Render(writer)
    End Sub
    ''' <summary>
    ''' Ejecuta al enlazar
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        a_int_idRegistro = p_id
        ' The new button is enabled only when the warehouse has a_bol_usaLocalizacion set.
        bti_nuevo.Enabled = (New gen_bodega(p_id, -1)).a_bol_usaLocalizacion
        s_cargarLocalizaciones(a_int_idRegistro)
    End Sub
    ''' <summary>
    ''' Carga las localizaciones de una bodega
    ''' </summary>
    Private Sub s_cargarLocalizaciones(ByVal p_int_id As Integer)
        Dim dtt_localizacion As DataTable
        ' The filter text closes the IN subquery and appends a GROUP BY. As a result, each
        ' distinct location for each catalog-warehouse entry yields one row, carrying the highest
        ' id and the catalog name and inventory code.
        dtt_localizacion = gen_localizacion.f_dttgen_localizaciones(" id_catalogo_bodega in(select cat.id from view_cat_catalogo_bodega cat where cat.id_bodega=" & CStr(p_int_id) & "))group by ( localizacion),(id_catalogo_bodega ", "localizacion", " localizacion,max(id)as id,(select cat_catalogo_catalogo from view_cat_catalogo_bodega where id = id_catalogo_bodega)as 'catalogo',(select cat_catalogo_codigoinventario from view_cat_catalogo_bodega where id = id_catalogo_bodega)as 'codigoInventario' ", f_str_empresaActual)
        If dtt_localizacion IsNot Nothing Then
            For Each col As DataControlField In gri_localizacion.Columns
                ' A header of the form "file,key" is replaced with the resource text. Once
                ' replaced it no longer contains a comma, so later rebinds leave it alone.
                If col.HeaderText.Contains(",") Then
                    col.HeaderText = f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(","c)(0), col.HeaderText.Split(","c)(1))
                End If
            Next
            gri_localizacion.DataSource = dtt_localizacion
            gri_localizacion.DataBind()
        End If

    End Sub

    Private Sub s_verlocalizacion(ByVal p_str_id As String)
        ' Assumes the hosting page is a FormularioASPX. The popup receives the control path, title
        ' and parameter string.
        With CType(Page, FormularioASPX)
            .popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "localizacion")
            .popup.a_str_control = "gen/pop_localizacion.ascx"
            .popup.a_str_parametro = p_str_id
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
            .Visible = True
        End With

    End Sub
    Private Sub s_actualizarLocal()
        Dim lbl As Label = Nothing
        Dim txt As TextBox = Nothing
        ' Only the rows on the current grid page are saved, and a record is written only when its
        ' text differs from the stored value.
        For Each row As GridViewRow In gri_localizacion.Rows
            lbl = CType(row.FindControl("lbl_id"), Label)
            txt = CType(row.FindControl("txt_localizacion"), TextBox)
            Dim local As New gen_localizacion(CInt(lbl.Text), f_int_usuarioActual)
            If local.a_str_localizacion <> txt.Text Then
                local.a_str_localizacion = txt.Text
                local.f_strActualizar(Nothing)
            End If
        Next
    End Sub

    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        ' Passes "warehouseId|0" to the popup. For warehouse 7 this is "7|0".
        s_verlocalizacion(a_int_idRegistro & "|" & 0)
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_cargarLocalizaciones(a_int_idRegistro)
    End Sub

    Protected Sub gri_localizacion_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles gri_localizacion.PageIndexChanging
        ' The grid is bound from a DataTable rather than a data source control, so it has to be
        ' reloaded after the page index changes.
        gri_localizacion.PageIndex = e.NewPageIndex
        s_cargarLocalizaciones(a_int_idRegistro)
    End Sub
   
    Protected Sub gri_localizacion_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gri_localizacion.RowCommand
        If e.CommandName = "Select" Then
            For Each row As GridViewRow In gri_localizacion.Rows
                With CType(row.FindControl("txt_localizacion"), TextBox)
                    ' CommandArgument holds the row index. Every row except the clicked one gets
                    ' the "lbl" class.
                    If Not (row.RowIndex = e.CommandArgument) Then
                        .CssClass = "lbl"
                    End If
                End With
            Next
        End If
    End Sub

    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnAceptar.Click
        ' Clearing the selection before saving lets Render attach click handlers to every row
        ' again.
        gri_localizacion.SelectedIndex = -1
        s_actualizarLocal()
    End Sub
End Class
