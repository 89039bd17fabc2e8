' Binds the grid to the product summary of the record whose id is passed in, fetched from
' cat_catalogo_producto after the id is stored in a_int_idRegistro.
Imports capadatos.samm_datos
Imports samm_web

Partial Class controles_cat_inc_resumenProductos
    Inherits Componente

    Public Overrides Sub s_enlazar(p_id As Integer)

        Dim cls_equipos As equ_equipo
        Dim dtt_productos As New DataTable

        MyBase.s_enlazar(p_id)

        a_int_idRegistro = p_id
        cls_equipos = New equ_equipo(a_int_idRegistro, samm_web.web.f_int_usuarioActual)

        dtt_productos = cat_catalogo_producto.f_dtt_resumenProductos(a_int_idRegistro, "")

        'Presentaciones - Producto
        grd.DataSource = dtt_productos
        grd.DataBind()
    End Sub

End Class
