' Manages the catalog items linked to one work record (id_obra) inside a user control. s_enlazar
' is the entry point. With a positive record id, it shows the controls, fills the grid with the
' active dis_obra_catalogo rows and limits the search control to catalog items not yet actively
' linked. Picking an item in the search adds or reactivates it, and the accept button writes every
' row's edited values back. The delete button deactivates the row whose index was stored in
' ViewState when that row was clicked. Each handler calls s_enlazar last, so the grid and the
' search filter show the change.
Imports System.Data.Common
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_web.web
Imports capadatos.samm_datos

Partial Class controles_dis_inc_cantidades
    Inherits Componente

    ''' <summary>
    ''' Index of the grid row chosen for deletion. It is kept in ViewState so it survives from the
    ''' row-click postback to the delete-button postback, and -1 means nothing is selected.
    ''' </summary>
    Public Property a_int_indiceSeleccionado() As Integer
        Get
            If Me.ViewState("a_int_indiceSeleccionado") Is Nothing Then Return -1
            Return CType(Me.ViewState("a_int_indiceSeleccionado"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_indiceSeleccionado") = value
        End Set
    End Property
    Protected Sub grd_catalogo_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_catalogo.RowDataBound

        ' Header, footer and pager rows lack these template controls, so only data rows are wired.
        If e.Row.RowType = DataControlRowType.DataRow Then

            Dim txt_cantidad As TextBox = DirectCast(e.Row.FindControl("txt_cantidad"), TextBox)
            ' The current culture's currency decimal separator is passed to pulsaNumero, so the
            ' browser allows the same separator that CDbl parses on the server in s_actualizar.
            txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" _
                                    & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            txt_cantidad = DirectCast(e.Row.FindControl("txt_valorUnitario"), TextBox)
            txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" _
                                    & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            txt_cantidad = DirectCast(e.Row.FindControl("txt_promediodia"), TextBox)
            txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" _
                                    & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            ' Minimum and maximum pass the opposite pair of boolean flags from the three fields
            ' above.
            txt_cantidad = DirectCast(e.Row.FindControl("txt_valorMinimo"), TextBox)
            txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" _
                                    & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            txt_cantidad = DirectCast(e.Row.FindControl("txt_valorMaximo"), TextBox)
            txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" _
                                    & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            ' Clicking the third cell posts back "Select$n", which raises SelectedIndexChanging
            ' and stores n. For example, the fourth row posts "Select$3".
            e.Row.Cells(2).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(grd_catalogo, "Select$" & CType(e.Row.RowIndex, String))


            Dim filteredTextBoxExtender As AjaxControlToolkit.FilteredTextBoxExtender = DirectCast(e.Row.FindControl("ftb_valorUnitario"), AjaxControlToolkit.FilteredTextBoxExtender)
            filteredTextBoxExtender.ValidChars = Aplicacion.f_str_validarCaracteres()

        End If
    End Sub

    ''' <summary>
    ''' The item is saved before rebinding, so the grid shows it and the rebuilt filter removes it
    ''' from the search.
    ''' </summary>
    Protected Sub bus_catalogo_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_catalogo.seleccionar

        s_agregarCatalogo()
        s_enlazar(Me.a_int_idRegistro)
    End Sub
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_actualizar()
        s_enlazar(Me.a_int_idRegistro)
    End Sub
    ''' <summary>
    ''' After the row is deactivated, rebinding rebuilds the filter, which only excludes active
    ''' links, so the removed item becomes searchable again.
    ''' </summary>
    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_eliminar.Click
        s_eleminar()
        bus_catalogo.s_limpiar()
        s_enlazar(Me.a_int_idRegistro)
    End Sub
    ''' <summary>
    ''' Only remembers the row; nothing is deleted until the delete button is pressed.
    ''' </summary>
    Protected Sub grd_catalogo_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_catalogo.SelectedIndexChanging
        a_int_indiceSeleccionado = e.NewSelectedIndex
    End Sub
    ''' <summary>
    ''' Checks a_int_idRegistro after the base call, and a zero or negative id hides every editing
    ''' control instead of loading data.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        If Me.a_int_idRegistro > 0 Then
            s_mostrarControles()
            s_cargarGrilla()
            ' Excludes catalog ids already linked to this work with active=1, so an active item
            ' cannot be added twice while inactive links remain searchable.
            DirectCast(bus_catalogo, samm_controles.busquedaAvanzada).a_str_filtros = "id not in (select id_catalogo from dis_obra_catalogo where id_obra=" & Me.a_int_idRegistro & " and active=1 )"
            bus_catalogo.s_enlazar()
        Else
            s_ocultarControles()
        End If
    End Sub
    Private Sub s_mostrarControles()
        bus_catalogo.Visible = True
        bti_aceptar.Visible = True
        bti_eliminar.Visible = True
        grd_catalogo.Visible = True
    End Sub
    Private Sub s_ocultarControles()
        bus_catalogo.Visible = False
        bti_aceptar.Visible = False
        bti_eliminar.Visible = False
        grd_catalogo.Visible = False
    End Sub
    ''' <summary>
    ''' TemplateField headers holding the placeholder texts "valormaximo" and "valorminimo" are
    ''' replaced with resource strings. Once replaced they no longer match, so later calls leave
    ''' them alone.
    ''' </summary>
    Private Sub s_cargarGrilla()
        For Each column As DataControlField In grd_catalogo.Columns
            Dim nombre As String = column.HeaderText
            If column.GetType.ToString = "System.Web.UI.WebControls.TemplateField" Then
                If DirectCast(column, TemplateField).HeaderText = "valormaximo" Then
                    DirectCast(column, TemplateField).HeaderText = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "valorMaximo")
                End If
                If DirectCast(column, TemplateField).HeaderText = "valorminimo" Then
                    DirectCast(column, TemplateField).HeaderText = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "valorMinimo")
                End If
            End If
        Next
        Dim dttCatalogo As DataTable
        ' Loads only active links and aliases the catalog name, maximum and minimum columns as
        ' catalogo, maximo and minimo for the grid.
        dttCatalogo = dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra=" & Me.a_int_idRegistro, "", "id,cantidad,valorUnitario,total,promedioDia,cat_catalogo_catalogo as catalogo,valorMaximo as maximo,valorMinimo as minimo", f_str_empresaActual("dis_obra"))
        grd_catalogo.DataSource = dttCatalogo
        grd_catalogo.DataBind()
    End Sub
    Private Sub s_agregarCatalogo()
        Dim dttCatalogo As DataTable
        ' The lookup ignores the active flag, so an earlier removed link for the same catalog item
        ' is found here.
        dttCatalogo = dis_obra_catalogo.f_dttdis_obra_catalogos("id_catalogo=" & bus_catalogo.ValorSeleccionado & " and id_obra=" & Me.a_int_idRegistro, "", "id", f_str_empresaActual("dis_obra"))
        Dim obraCatalogo As dis_obra_catalogo
        ' An existing link is reactivated rather than duplicated. A new link starts with quantity
        ' 1 and a unit value copied from the catalog item's precioVenta.
        If dttCatalogo.Rows.Count > 0 Then
            obraCatalogo = New dis_obra_catalogo(f_int_usuarioActual)
            obraCatalogo.a_int_id = CInt(dttCatalogo.Rows(0)("id"))
            obraCatalogo.a_bol_active = True
            obraCatalogo.f_strActivar(Nothing)
        Else
            obraCatalogo = New dis_obra_catalogo(f_int_usuarioActual)
            obraCatalogo.a_dbl_cantidad = 1D
            obraCatalogo.a_dbl_valorUnitario = New cat_catalogo(Me.bus_catalogo.ValorSeleccionado, f_int_usuarioActual).a_dbl_precioVenta
            obraCatalogo.a_int_id_obra = Me.a_int_idRegistro
            obraCatalogo.a_int_id_catalogo = Me.bus_catalogo.ValorSeleccionado

            obraCatalogo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("dis_obra"), Nothing)
        End If
    End Sub
    Private Sub s_actualizar()
        Dim lbl As Label
        Dim txt As TextBox
        ' Each row reloads its record by the id in lbl_id, and only fields whose text box is
        ' non-empty overwrite the loaded values.
        For Each row As GridViewRow In grd_catalogo.Rows
            lbl = DirectCast(row.FindControl("lbl_id"), Label)
            Dim obraCatalogo As New dis_obra_catalogo(CInt(lbl.Text), f_int_usuarioActual)
            txt = DirectCast(row.FindControl("txt_cantidad"), TextBox)
            If txt.Text <> String.Empty Then obraCatalogo.a_dbl_cantidad = CDbl(txt.Text)
            txt = DirectCast(row.FindControl("txt_valorUnitario"), TextBox)
            If txt.Text <> String.Empty Then obraCatalogo.a_dbl_valorUnitario = CDbl(txt.Text)
            txt = DirectCast(row.FindControl("txt_promediodia"), TextBox)
            If txt.Text <> String.Empty Then obraCatalogo.a_dbl_promedioDia = CDbl(txt.Text)
            txt = DirectCast(row.FindControl("txt_valorMaximo"), TextBox)
            If txt.Text <> String.Empty Then obraCatalogo.a_dbl_valorMaximo = CDbl(txt.Text)

            txt = DirectCast(row.FindControl("txt_valorMinimo"), TextBox)
            If txt.Text <> String.Empty Then obraCatalogo.a_dbl_valorMinimo = CDbl(txt.Text)

            ' A row is saved only when max exceeds min, both are zero, or they are equal. With max
            ' 10 and min 2 it saves, and with 0 and 0 it saves. With max 2 and min 10 no branch
            ' matches, so that row is skipped silently and its stored values stay unchanged.
            If obraCatalogo.a_dbl_valorMaximo > obraCatalogo.a_dbl_valorMinimo Then
                obraCatalogo.f_strActualizar(Nothing)
            ElseIf obraCatalogo.a_dbl_valorMaximo = 0.0 And obraCatalogo.a_dbl_valorMinimo = 0.0 Then
                obraCatalogo.f_strActualizar(Nothing)
            ElseIf obraCatalogo.a_dbl_valorMaximo = obraCatalogo.a_dbl_valorMinimo Then
                obraCatalogo.f_strActualizar(Nothing)

            End If

        Next
    End Sub
    Private Sub s_eleminar()
        ' The stored index is checked against the current row count, because the grid may have
        ' been rebound with fewer rows since the selection.
        If a_int_indiceSeleccionado > -1 AndAlso a_int_indiceSeleccionado < grd_catalogo.Rows.Count Then
            Dim lbl As Label = DirectCast(grd_catalogo.Rows(a_int_indiceSeleccionado).FindControl("lbl_id"), Label)
            Dim obraCatalogo As New dis_obra_catalogo(CInt(lbl.Text), f_int_usuarioActual)
            ' Removal sets the active flag to false instead of deleting, so s_agregarCatalogo can
            ' later reactivate the same record.
            obraCatalogo.a_bol_active = False
            obraCatalogo.f_strActivar(Nothing)
            ' Resetting to -1 makes a second delete click do nothing until another row is
            ' selected.
            a_int_indiceSeleccionado = -1
        End If
    End Sub
End Class
