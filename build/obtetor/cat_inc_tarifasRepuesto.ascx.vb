' Manages the rates linked to a catalog element. s_enlazar binds the rate-type and rate selectors,
' localizes the labels and loads the grid. Picking a rate saves the pairing at once, a row command
' deactivates one, and paging, saving and deleting all go back through s_cargargrilla, which
' rereads the data on every call.
Imports web = samm_web.web
Imports samm_web.general
Imports capadatos.samm_datos
Imports samcore.Aplicacion
Imports samm_controles.general

Partial Class controles_cat_inc_tarifasRepuesto
    Inherits Componente
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        bus_tipotarifa.s_enlazar()
        bus_tarifa.s_enlazar()


        lbl_tarifas.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "alq_tarifa_tarifa")
        lbl_tipoTarifa.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "alq_tipotarifa_tipotarifa")
        s_cargargrilla()
    End Sub

    Private Sub s_cargargrilla()

        Dim ldt_datos As DataTable
        ldt_datos = cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("id_catalogo_elemento=" & a_int_idRegistro, "", _
         "id,id_catalogo_tarifa as 'id_tarifa',[cat_catalogo_tarifa_catalogo] as 'tarifa', [alq_tipotarifa_tipotarifa] as 'tipotarifa' ,cat_catalogo_tarifa_precioventa as precio, [cat_catalogo_tarifa_CodigoInventario] as 'codigo' ", "")
        ' Adds a text column for the display price, because the grid shows a formatted string
        ' rather than the raw number.
        ldt_datos.Columns.Add("precio_total", GetType(String))

        Dim p_precio_total As String
        For Each ldr As DataRow In ldt_datos.Rows
            ' Formats with 3 decimals, drops the first character, then reformats with the
            ' culture's currency digits. Example: in en-US, 1234.5 becomes "$1,234.500", then
            ' "1,234.500", then "1,234.50", and is shown as "$1,234.50".
            p_precio_total = FormatCurrency(ldr("precio"), "3")
            ldr("precio_total") = "$" & f_str_AgregarformatoMoneda(p_precio_total.Substring(1), System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
        Next

        For Each ldc_columna As DataControlField In grv_tarifas.Columns
            ' A header written as "resourceFile,key" is replaced by its localized text. Headers
            ' without a comma, including ones already translated, are left as they are.
            If ldc_columna.HeaderText.Contains(",") Then
                ldc_columna.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(ldc_columna.HeaderText.Split(CChar(","))(0), ldc_columna.HeaderText.Split(CChar(","))(1))
            End If
        Next

        grv_tarifas.DataSource = ldt_datos
        grv_tarifas.DataBind()
    End Sub

    ''' <summary>
    ''' Reformats a numeric string to the given number of decimals and strips the first character of
    ''' the result, which is the currency symbol when it comes first.
    ''' </summary>
    Private Function f_str_AgregarformatoMoneda(ByRef a_str_valor As String, ByVal p_int_numero_digitos As Integer) As String
        Dim lstr_tasaAlq = ""
        Dim p_precio_total = FormatCurrency(a_str_valor, p_int_numero_digitos)
        lstr_tasaAlq = p_precio_total.Substring(1)
        lstr_tasaAlq = lstr_tasaAlq


        Return lstr_tasaAlq
    End Function


    Private Sub s_guardarTarifa()
        lbl_mensaje.Text = ""
        ' Both selectors need a positive selection; otherwise only the missing-selection message
        ' is set.
        If bus_tarifa.ValorSeleccionado > 0 And bus_tipotarifa.ValorSeleccionado > 0 Then
            Dim ldt_tarifaCatalogo As New cat_tarifaCatalogo(web.f_int_usuarioActual)
            ldt_tarifaCatalogo.a_int_id_catalogo_tarifa = bus_tarifa.ValorSeleccionado
            ldt_tarifaCatalogo.a_int_id_catalogo_elemento = a_int_idRegistro
            ldt_tarifaCatalogo.a_int_id_tipotarifa = bus_tipotarifa.ValorSeleccionado
            ' An empty string from f_strInsertar means the insert succeeded, and only then is the
            ' grid reloaded.
            If (ldt_tarifaCatalogo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing).Equals("")) Then

                s_cargargrilla()
            End If
        Else
            lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "seleccionartipotarifa")
        End If
        ' The label was cleared at the start, so it is visible only when this call set a message.
        lbl_mensaje.Visible = (lbl_mensaje.Text <> "")
    End Sub

    Private Sub s_eliminartarifa(ByVal p_int_tarifa As Integer)
        'obtener el usuario actual
        Dim ldt_tarifacatalogo As New cat_tarifaCatalogo(p_int_tarifa, web.f_int_usuarioActual)
        ' Deactivates the record instead of deleting it; the grid is reloaded whatever
        ' f_strActivar returns.
        ldt_tarifacatalogo.a_bol_active = False
        ldt_tarifacatalogo.f_strActivar(Nothing)
        s_cargargrilla()
    End Sub


    ''' <summary>
    ''' A rate is saved as soon as it is picked, so the rate type must already be chosen.
    ''' </summary>
    Protected Sub bus_tarifa_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tarifa.seleccionar
        s_guardarTarifa()
    End Sub

    Protected Sub grv_tarifas_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grv_tarifas.PageIndexChanging
        ' The page index is set before reloading so that the rebind shows the requested page.
        grv_tarifas.PageIndex = e.NewPageIndex
        s_cargargrilla()
    End Sub

    Protected Sub grv_tarifas_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grv_tarifas.RowCommand
        If (e.CommandName = "eliminarTarifa") Then
            ' CommandArgument carries the rate record id; CInt throws if it is not numeric.
            s_eliminartarifa(CInt(e.CommandArgument))
        End If
    End Sub
End Class
