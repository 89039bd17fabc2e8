' Lets the user edit the sale price and description of each active price list entry of one catalog
' item. s_establecerParametro takes the item id and binds the grid only when the id is positive.
' s_enlazarGrilla shows prices rounded to the configured number of decimals. The accept button
' walks the grid rows and saves every row back, whether it changed or not.
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica

Partial Public Class controles_cat_pop_valorListaEquipo
    Inherits Componente

#Region "eventos control web"

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        'obtener el identificador donde buscar
        a_int_idRegistro = p_str

        'cargar la lista de precios
        If (a_int_idRegistro > 0) Then
            ' A zero or negative id leaves the grid unbound, so nothing is listed or saved.
            Me.s_enlazarGrilla()
        End If

    End Sub
#End Region

#Region "grilla"

    Private Sub s_enlazarGrilla()
        'obtener los valores guardados
        Dim str_numeroDecimales As String = Aplicacion.f_str_parametroGeneral(enu_config.prm_cantidaddecimalesprecio.ToString, "general", samm_web.web.f_str_empresaActual)
        ' The decimals setting is joined into the SQL round, so with 2 a stored price of 12.3456
        ' is shown as 12.35. The currency name comes from a subquery on gen_moneda.
        Dim dtt_catalogos As Data.DataTable = samm_datos.cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_catalogo=" & a_int_idRegistro, "id desc , catalogo_listaPrecio desc", "id,id_catalogo,cat_catalogo_catalogo,cat_listaPrecio_listaPrecio,(select moneda from gen_moneda where id= cat_listaPrecio_id_moneda ) as moneda,cat_catalogo_catalogo_codigo,round ( cast(precioventa as float), " & str_numeroDecimales & ") as precioventa ,catalogo_listaPrecio as descripcion", samm_web.web.f_str_empresaActual("cat_listaprecio"))

        'formatear las cabeceras de la grilla
        Me.grd_catalogo.Dispose()
        For Each col As DataControlField In Me.grd_catalogo.Columns
            If col.HeaderText.Contains(",") Then
                col.HeaderText = samcore.Aplicacion.f_str_textoRecurso(col.HeaderText.Split(",")(0), col.HeaderText.Split(",")(1))
            End If
        Next

        Me.grd_catalogo.DataSource = dtt_catalogos
        Me.grd_catalogo.DataBind()

        'recorrer y validar los caracteres de los precios
        For Each fila As GridViewRow In Me.grd_catalogo.Rows
            Dim ftb_precio As AjaxControlToolkit.FilteredTextBoxExtender = CType(fila.FindControl("ftb_precio"), AjaxControlToolkit.FilteredTextBoxExtender)
            ftb_precio.ValidChars = Aplicacion.f_str_validarCaracteres()
            ' When the only allowed character is the comma, the price box also gets the
            ' pulsaNumero keypress handler in the browser.
            If ftb_precio.ValidChars = "," Then
                CType(fila.FindControl("txt_precio"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Next


    End Sub

#End Region

#Region "actualizar"


    Protected Sub btn_aceptar_Click(sender As Object, e As Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        'Actualizar los precios
        Me.s_actualizarPrecios()
    End Sub

    ''' <summary>
    ''' Each row's hidden lbl_idAct label gives the record id to load. The price text is converted
    ''' to Double implicitly, so text that is not a number makes the save fail.
    ''' </summary>
    Private Sub s_actualizarPrecios()

        'Guardar los precios
        For Each fila As GridViewRow In Me.grd_catalogo.Rows

            'Se instancia el objeto e la cat_catalogo_listaPrecio 
            Dim cat_listaprecio As New samm_datos.cat_catalogo_listaPrecio(CType(CType(fila.FindControl("lbl_idAct"), Label).Text, Integer), samm_web.web.f_int_usuarioActual)
            'Se obtienen los valores que quieren ser actualizados
            cat_listaprecio.a_dbl_PrecioVenta = CType(fila.FindControl("txt_precio"), TextBox).Text
            cat_listaprecio.a_str_catalogo_listaPrecio = CType(fila.FindControl("txt_descripcion"), TextBox).Text

            'se actualiza el precio
            cat_listaprecio.f_strActualizar(Nothing)

        Next

    End Sub


#End Region

End Class
