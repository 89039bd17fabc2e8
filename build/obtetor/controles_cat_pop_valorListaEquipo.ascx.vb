' Lets the user view and edit the active price-list entries of one catalog record, given by id.
' The host passes the id through s_establecerParametro, which stores it and fills the grid only
' when it is positive. s_enlazarGrilla then reads the entries, translates the column headers,
' binds the grid and sets input filters on each row. Clicking accept runs s_actualizarPrecios,
' which saves every grid row with its edited price and description.
Partial Public Class controles_cat_pop_valorListaEquipo

    Inherits Componente


    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' The id is stored before binding because s_enlazarGrilla reads it to build its filter;
        ' CInt raises an error on non-numeric text.
        Me.a_int_idRegistro = CInt(p_str)
        ' solo cargar los datos si el id del equipo es diferente de cero
        If Me.a_int_idRegistro > 0 Then
            Me.s_enlazarGrilla()
        End If
    End Sub

#Region "Metodos"

    Private Sub s_enlazarGrilla()
        Dim ldt_datos As DataTable
        Dim lr_ftb_precioVenta As AjaxControlToolkit.FilteredTextBoxExtender

        Dim lc_str_numeroDecimales As String
        ' The decimal count for the current company is put straight into the SQL round expression;
        ' a value of 2 gives round(cast(precioventa as float), 2).
        lc_str_numeroDecimales = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.num_decimales_mostrar.ToString, "general", samm_web.web.f_str_empresaActual())
        ' obtener la lista de precio actual
        ldt_datos = capadatos.samm_datos.cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_catalogo=" & a_int_idRegistro, "id desc , catalogo_listaPrecio desc", "id,id_catalogo,cat_catalogo_catalogo,cat_listaPrecio_listaPrecio,(select moneda from gen_moneda where id= cat_listaPrecio_id_moneda ) as moneda,cat_catalogo_catalogo_codigo,round ( cast(precioventa as float), " & lc_str_numeroDecimales & ") as precioventa ,catalogo_listaPrecio as descripcion", samm_web.web.f_str_empresaActual("cat_listaprecio"))
        grd_catalogo.Dispose()

        ' A header written as "x,y" is replaced by the resource text for x and y; headers without
        ' a comma stay as they are.
        For Each lo_columnasGrilla As System.Web.UI.WebControls.DataControlField In grd_catalogo.Columns
            'obtener los encabezados de grilla de los recursos
            If lo_columnasGrilla.HeaderText.Contains(",") Then
                lo_columnasGrilla.HeaderText = samcore.Aplicacion.f_str_textoRecurso(lo_columnasGrilla.HeaderText.Split(",")(0), lo_columnasGrilla.HeaderText.Split(",")(1))
            End If
        Next
        ' se enlaza el nuevo datasource
        grd_catalogo.DataSource = ldt_datos
        ' Binding creates the rows that the loop below reads, so it must come before that loop.
        grd_catalogo.DataBind()
        ' se validan los caracteres
        For Each fila As System.Web.UI.WebControls.GridViewRow In grd_catalogo.Rows
            ' Each row template needs controls named ftb_precio and txt_precio.
            lr_ftb_precioVenta = CType(fila.FindControl("ftb_precio"), AjaxControlToolkit.FilteredTextBoxExtender)
            lr_ftb_precioVenta.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
            ' Only when the allowed characters are exactly "," does the price box get the
            ' pulsaNumero keypress handler.
            If lr_ftb_precioVenta.ValidChars = "," Then
                ' asignar la validacion de numeros
                CType(fila.FindControl("txt_precio"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Next

    End Sub

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        s_actualizarPrecios()

    End Sub

    Private Sub s_actualizarPrecios()
        Dim lo_cataloListaPrecio As capadatos.samm_datos.cat_catalogo_listaPrecio
        For Each lrw_filaDestino As System.Web.UI.WebControls.GridViewRow In grd_catalogo.Rows
            ' The record is loaded by the id in the row's lbl_idAct label, and each row is updated
            ' separately.
            lo_cataloListaPrecio = New capadatos.samm_datos.cat_catalogo_listaPrecio(CInt(CType(lrw_filaDestino.FindControl("lbl_idAct"), Label).Text), samm_web.web.f_int_usuarioActual())
            lo_cataloListaPrecio.a_dbl_PrecioVenta = CType(lrw_filaDestino.FindControl("txt_precio"), TextBox).Text
            lo_cataloListaPrecio.a_str_catalogo_listaPrecio = CType(lrw_filaDestino.FindControl("txt_descripcion"), TextBox).Text
            lo_cataloListaPrecio.f_strActualizar(Nothing)
        Next
    End Sub

#End Region
End Class
