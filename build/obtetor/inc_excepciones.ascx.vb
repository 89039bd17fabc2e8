Partial Public Class controles_cat_inc_excepciones
    Inherits Componente

#Region "Propiedades"
    ''' <summary>
    ''' Kept in ViewState so the row picked in the grid is still known on the later postback from
    ''' the delete button. Before any selection the getter yields 0.
    ''' </summary>
    Property a_int_valorSeleccionado() As Integer
        Get
            Return ViewState("a_int_valorSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_valorSeleccionado") = value
        End Set
    End Property
#End Region

#Region "Eventos"

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click

        s_actualizarPrecios()

    End Sub

    Protected Sub bus_catalogo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_catalogo.seleccionar
        Dim lr_strId As String
        lr_strId = bus_catalogo.ValorSeleccionado
        ' Adding runs before s_enlazar so that the rebind shows the inserted and reactivated rows.
        s_agregarCatalogos()
        s_enlazar(a_int_idRegistro)

    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        s_eliminarRegistro()
        ' Rebinding after the deactivation drops the row, because the grid query reads only rows
        ' with active=1.
        s_enlazarGrilla()

    End Sub

    Protected Sub gri_resultados_documentos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_catalogo.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then


        End If
    End Sub

    Protected Sub gri_resultados_documentos_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_catalogo.SelectedIndexChanging

        ' lbl_idAct holds the price-list row id that cat_catalogo_listaPrecio is opened with, not
        ' the catalog id kept in lbl_id. Delete is enabled only when saving is.
        a_int_valorSeleccionado = CInt(CType(sender.Rows(e.NewSelectedIndex).FindControl("lbl_idAct"), Label).Text)
        bti_eliminar.Visible = True
        bti_eliminar.Enabled = btn_aceptar.Enabled

    End Sub

#End Region

#Region "Metodos"
    ''' <summary>
    ''' For p_id of zero or less only the search is cleared, and the grid and delete button keep
    ''' their state.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        bus_catalogo.s_limpiar()

        If p_id > 0 Then
            ' The delete button stays hidden until a row is selected again.
            bti_eliminar.Visible = False
            s_enlazarBusquedaAvanzada()
            s_enlazarGrilla()
        End If
    End Sub

    ''' <summary>
    ''' Formats as a number in the current culture, without the culture's currency symbol. With 2
    ''' digits, "1234.5" becomes "1,234.50".
    ''' </summary>
    Private Function f_str_AgregarformatoMoneda(ByRef a_str_valor As String, ByVal p_int_numero_digitos As Integer) As String
        Dim lr_removerCaracteres As String
        Dim lr_str_Valor As String
        f_str_AgregarformatoMoneda = ""
        lr_removerCaracteres = FormatNumber(a_str_valor, p_int_numero_digitos)
        lr_str_Valor = lr_removerCaracteres
        f_str_AgregarformatoMoneda = lr_str_Valor

        Return lr_str_Valor


    End Function

    ''' <summary>
    ''' Prices are rounded twice: first in SQL to the configured decimals, then to the culture's
    ''' currency digits. With 3 configured and 2 in the culture, 12.3456 becomes 12.346 and then
    ''' "12.35".
    ''' </summary>
    Private Sub s_enlazarGrilla()
        Dim ldt_datos As DataTable

        Dim lr_ftb_precioVenta As AjaxControlToolkit.FilteredTextBoxExtender
        Dim lr_ftb_porcDto As AjaxControlToolkit.FilteredTextBoxExtender

        Dim lr_str_numeroDecimales As String
        'obtener numero de decimales a mostrar
        lr_str_numeroDecimales = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.num_decimales_mostrar.ToString, "general", samm_web.web.f_str_empresaActual())


        ' obtener el catalogo actual
        ldt_datos = capadatos.samm_datos.cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios _
            ("active=1 and id_listaprecio=" & a_int_idRegistro, _
            "cat_catalogo_codigoInventario asc,cat_catalogo_catalogo asc", _
            "id,id_catalogo,cat_catalogo_catalogo,cat_catalogo_catalogo_codigo,round ( cast(precioventa as float), " & lr_str_numeroDecimales & ") as precioventa ,catalogo_listaPrecio as descripcion,porcDto", _
            samm_web.web.f_str_empresaActual("cat_listaprecio"))

        grd_catalogo.Dispose()

        For Each lo_columnasGrilla As System.Web.UI.WebControls.DataControlField In grd_catalogo.Columns
            'obtener los encabezados de grilla de los recursos
            If lo_columnasGrilla.HeaderText.Contains(",") Then
                lo_columnasGrilla.HeaderText = samcore.Aplicacion.f_str_textoRecurso(lo_columnasGrilla.HeaderText.Split(",")(0), lo_columnasGrilla.HeaderText.Split(",")(1))
            End If
        Next
        ' se enlaza el nuevo datasource
        grd_catalogo.DataSource = ldt_datos
        grd_catalogo.DataBind()
        ' se validan los caracteres
        For Each fila As System.Web.UI.WebControls.GridViewRow In grd_catalogo.Rows
            lr_ftb_precioVenta = fila.FindControl("ftb_precio")
            lr_ftb_precioVenta.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
            ' The keypress script is attached only when the allowed extra characters are exactly
            ' ",".
            If lr_ftb_precioVenta.ValidChars = "," Then
                ' asignar la validacion de numeros
                CType(fila.FindControl("txt_precio"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

            'formato al precio

            '//Se reemplaza el codigo de javascript que le daba formato
            '//al textbox de la grilla por llamadas al metodo s_FormatoMoneda()
            With CType(fila.FindControl("txt_precio"), System.Web.UI.WebControls.TextBox)
                .Text = f_str_AgregarformatoMoneda(.Text, Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
            End With

            lr_ftb_porcDto = fila.FindControl("ftb_porcDto")
            lr_ftb_porcDto.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
            If lr_ftb_porcDto.ValidChars = "," Then
                ' asignar la validacion de numeros
                CType(fila.FindControl("txt_porcDto"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Next

    End Sub

    Private Sub s_enlazarBusquedaAvanzada()

        bus_catalogo.s_enlazar()

    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of the catalog ids active in this price list, such as
    ''' "4,9,15". Returns "" when there are none.
    ''' </summary>
    Private Function f_str_catalogos_Lista() As String
        Dim lbl_noseleccionMuestra As Boolean = False
        Dim ldt_listaPrecio As DataTable
        Dim lr_id_catalogos As String = ""
        Dim ldr_fila As DataRow
        ' obtener las listas de precio ligados a la lista de precio actual
        ldt_listaPrecio = capadatos.samm_datos.cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_listaprecio=" & a_int_idRegistro, "", "id,id_catalogo", samm_web.web.f_str_empresaActual("cat_listaprecio"))
        lr_id_catalogos = ""
        lbl_noseleccionMuestra = False
        For Each ldr_fila In ldt_listaPrecio.Rows
            If lbl_noseleccionMuestra = True Then lr_id_catalogos &= ","
            lr_id_catalogos &= ldr_fila("id_catalogo")
            lbl_noseleccionMuestra = True
        Next

        Return lr_id_catalogos
    End Function

    ' funcion que agrega como excepcion el catalgoseleccionado para que 
    Private Sub s_agregarCatalogos()
        ' se deben de recupera los actuales
        Dim la_ids_catalogos As String
        Dim catalogoExiste As Boolean
        Dim lr_str_catExist As String
        Dim lrw_filaDestino As System.Web.UI.WebControls.GridViewRow
        Dim lo_cataloListaPrecio As capadatos.samm_datos.cat_catalogo_listaPrecio
        Dim ldt_datosEncontrados As DataTable

        ' en el caso que alla actualizado 
        s_enlazarGrilla()

        ' se obtinen los nuevos 
        la_ids_catalogos = bus_catalogo.ValorSeleccionado
        ' Rebinding above makes the duplicate check run against the stored active rows, and any
        ' unsaved edits in the grid are replaced by stored values. ValorSeleccionado must be a
        ' comma-separated list of integer catalog ids.
        catalogoExiste = False
        ' se hace el recorrido por cada catologo seleccionado
        ' para seleccionar las lista de precio 
        For Each lr_str_catExist In la_ids_catalogos.Split(",")
            ' se verifica que el catalogo no este ya agredo
            catalogoExiste = False
            For Each lrw_filaDestino In grd_catalogo.Rows
                ' lbl_id holds the catalog id, so this matches the selection against items already
                ' active in the list.
                If CDbl(CType(lrw_filaDestino.FindControl("lbl_id"), Label).Text) = CInt(lr_str_catExist) Then
                    catalogoExiste = True
                    Exit For
                End If
            Next
            ' en el caso que no exista el catalogo en la grilla 
            If Not catalogoExiste Then
                ' verificar que no exista el catalogo 
                ldt_datosEncontrados = capadatos.samm_datos.cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios( _
                    "id_listaprecio=" & a_int_idRegistro & " and id_catalogo=" & CInt(lr_str_catExist), "", "id,active", samm_web.web.f_str_empresaActual("cat_listaprecio"))
                ' se verifica el registro encontrado elcual puede estar dado de baja 
                ' o puede que sea un nuevo catalogo grabar a la lista actual
                If ldt_datosEncontrados.Rows.Count > 0 Then
                    ' en el caso que el regsitro exista lamente 
                    ' hay que modificar su estado a activo
                    If ldt_datosEncontrados.Rows(0).Item("active") = False Then
                        ' The lookup ignores active, so an inactive row for the same catalog is
                        ' reactivated instead of a second row being inserted. An active row found
                        ' here is left as it is, which also covers an id repeated in the
                        ' selection.
                        lo_cataloListaPrecio = New capadatos.samm_datos.cat_catalogo_listaPrecio(ldt_datosEncontrados.Rows(0).Item("id"), samm_web.web.f_int_usuarioActual())
                        lo_cataloListaPrecio.a_bol_active = True
                        lo_cataloListaPrecio.f_strActivar(Nothing)
                    End If
                Else
                    ' en el caso que no se trata de un catalogo nueo 
                    lo_cataloListaPrecio = New capadatos.samm_datos.cat_catalogo_listaPrecio(samm_web.web.f_int_usuarioActual())
                    ' New exception items start with price 0 and discount 0 until they are edited
                    ' and saved.
                    lo_cataloListaPrecio.a_bol_active = True
                    lo_cataloListaPrecio.a_dbl_PrecioVenta = 0
                    lo_cataloListaPrecio.a_int_id_catalogo = lr_str_catExist
                    lo_cataloListaPrecio.a_int_id_listaPrecio = Me.a_int_idRegistro
                    lo_cataloListaPrecio.a_dbl_porcDto = 0
                    lo_cataloListaPrecio.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("cat_listaprecio"), Nothing)

                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves every grid row, edited or not, from the controls rebuilt on postback. Price and
    ''' discount text is converted implicitly to Double and must parse under the current culture.
    ''' </summary>
    Private Sub s_actualizarPrecios()
        Dim lo_cataloListaPrecio As capadatos.samm_datos.cat_catalogo_listaPrecio
        For Each lrw_filaDestino As System.Web.UI.WebControls.GridViewRow In grd_catalogo.Rows
            lo_cataloListaPrecio = New capadatos.samm_datos.cat_catalogo_listaPrecio(CInt(CType(lrw_filaDestino.FindControl("lbl_idAct"), Label).Text), samm_web.web.f_int_usuarioActual())
            lo_cataloListaPrecio.a_dbl_PrecioVenta = CType(lrw_filaDestino.FindControl("txt_precio"), TextBox).Text
            lo_cataloListaPrecio.a_str_catalogo_listaPrecio = CType(lrw_filaDestino.FindControl("txt_descripcion"), TextBox).Text
            lo_cataloListaPrecio.a_dbl_porcDto = CType(lrw_filaDestino.FindControl("txt_porcDto"), TextBox).Text
            lo_cataloListaPrecio.f_strActualizar(Nothing)
        Next
    End Sub

    Public Sub s_eliminarRegistro()
        Dim lo_cataloListaPrecio As capadatos.samm_datos.cat_catalogo_listaPrecio
        ' Soft delete that only marks the row inactive. A row must have been selected first, and
        ' the button is hidden until then.
        lo_cataloListaPrecio = New capadatos.samm_datos.cat_catalogo_listaPrecio(Me.a_int_valorSeleccionado, samm_web.web.f_int_usuarioActual())
        lo_cataloListaPrecio.a_bol_active = False
        lo_cataloListaPrecio.f_strActivar(Nothing)

    End Sub

#End Region
End Class
