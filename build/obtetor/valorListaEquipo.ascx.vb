' Lists a catalog item's active price list entries in a grid where price and description can be
' edited, then saves them. s_establecerParametro takes the item id and binds the grid. When the
' accept button is clicked, every grid row is written back through its price list entry, so the
' grid must have been bound and still hold its rows.
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web.web
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Partial Class controles_cat_pop_valorListaEquipo
    Inherits Componente
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CInt throws on text that isn't a number; ids of zero or less leave the grid unbound.
        Me.a_int_idRegistro = CInt(p_str)
        If (Me.a_int_idRegistro > 0) Then
            Me.s_enlazarGrilla()
        End If

    End Sub

    Private Sub s_enlazarGrilla()
        Dim v_dttTemp As DataTable
        ' The number of decimals is a general setting and is used to round the sale price inside
        ' the query.
        Dim v_str_cantDecimales As String = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.numerodecimales.ToString, "general", samm_web.f_str_empresaActual)

        v_dttTemp = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_catalogo=" & Me.a_int_idRegistro, "id desc , catalogo_listaPrecio desc", "id,id_catalogo,cat_catalogo_catalogo,cat_listaPrecio_listaPrecio,(select moneda from gen_moneda where id= cat_listaPrecio_id_moneda ) as moneda,cat_catalogo_catalogo_codigo,round ( cast(precioventa as float), " & v_str_cantDecimales & ") as precioventa ,catalogo_listaPrecio as descripcion", samm_web.f_str_empresaActual("cat_listaprecio"))
        Me.grd_catalogo.Dispose()
        Dim v_clm As DataControlField
        For Each v_clm In Me.grd_catalogo.Columns
            If (v_clm.HeaderText.Contains(",")) Then
                ' A header written as "a,b" is replaced by a resource text looked up with those
                ' two parts; headers without a comma are left as they are.
                v_clm.HeaderText = samcore.Aplicacion.f_str_textoRecurso(v_clm.HeaderText.Split(","c)(0), v_clm.HeaderText.Split(","c)(1))
            End If
        Next
        Me.grd_catalogo.DataSource = v_dttTemp
        Me.grd_catalogo.DataBind()
        Dim v_filEquipo As GridViewRow
        Dim v_ftb As AjaxControlToolkit.FilteredTextBoxExtender
        For Each v_filEquipo In Me.grd_catalogo.Rows
            v_ftb = CType(v_filEquipo.FindControl("ftb_precio"), AjaxControlToolkit.FilteredTextBoxExtender)
            ' The allowed characters for the price box come from the application settings. When
            ' they are just a comma, a script handler is also attached to the price box.
            v_ftb.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
                If (v_ftb.ValidChars = ",") Then
                    CType(v_filEquipo.FindControl("txt_precio"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
                End If
        Next

    End Sub


    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        Me.s_actualizarPrecios()
    End Sub
    Private Sub s_actualizarPrecios()
        Dim v_cat_catalogo_listaPrecio As cat_catalogo_listaPrecio
        Dim v_fil As GridViewRow
        For Each v_fil In Me.grd_catalogo.Rows
            ' Each row's hidden label holds the price list entry id, which is used to load the
            ' entry before it is changed.
            v_cat_catalogo_listaPrecio = New cat_catalogo_listaPrecio(CInt(CType(v_fil.FindControl("lbl_idAct"), Label).Text), samm_web.f_int_usuarioActual)
            ' CDbl parses the text with the server's current culture and throws on an empty or
            ' non-numeric price, which stops the rest of the loop.
            v_cat_catalogo_listaPrecio.a_dbl_PrecioVenta = CDbl(CType(v_fil.FindControl("txt_precio"), TextBox).Text)
            v_cat_catalogo_listaPrecio.a_str_catalogo_listaPrecio = CType(v_fil.FindControl("txt_descripcion"), TextBox).Text
            ' Every row is written back, whether or not it was edited.
            v_cat_catalogo_listaPrecio.f_strActualizar(Nothing)
        Next
    End Sub
End Class
