' Las tablas como las nombran los controles de importación de fenvovel: las mismas de samm_datos.
Namespace capadatos.fenvovel_datos

    ''' <summary>
    ''' SerializableAttribute is not inherited, so each subclass needs its own attribute to stay
    ''' serializable, even though its base in samm_datos already carries one.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo
        Inherits samm_datos.cat_catalogo
        ''' <summary>
        ''' Passes the user id unchanged to samm_datos.cat_catalogo. The class adds no columns or
        ''' methods, so its properties and its shared reader are those of the base.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Keeps the base's argument order: record id first, then user id.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
    End Class

    <Serializable()>
    Public Class cat_catalogo_bodega
        Inherits samm_datos.cat_catalogo_bodega
        ''' <summary>
        ''' Passes the argument through unchanged; behaviour comes entirely from
        ''' samm_datos.cat_catalogo_bodega.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
    End Class

    <Serializable()>
    Public Class cat_catalogo_listaPrecio
        Inherits samm_datos.cat_catalogo_listaPrecio
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
    End Class

    <Serializable()>
    Public Class gen_bodega
        Inherits samm_datos.gen_bodega
        ''' <summary>
        ''' Inherits everything from samm_datos.gen_bodega, including its branch, uses-location
        ''' flag, name and code properties and the shared reader f_dttgen_bodegas.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
    End Class

    <Serializable()>
    Public Class gen_impuesto
        Inherits samm_datos.gen_impuesto
        ''' <summary>
        ''' Inherits the Double a_dbl_valor property and f_dttgen_impuestos from
        ''' samm_datos.gen_impuesto.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
    End Class

    <Serializable()>
    Public Class gen_localizacion
        Inherits samm_datos.gen_localizacion
        ''' <summary>
        ''' Inherits the stock, maximum-stock, catalogue-warehouse and location properties from
        ''' samm_datos.gen_localizacion.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
    End Class

    <Serializable()>
    Public Class gen_unidad
        Inherits samm_datos.gen_unidad
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
    End Class

End Namespace
