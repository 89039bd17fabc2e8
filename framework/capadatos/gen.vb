Imports System.Data.Common

' Tablas del módulo datos generales (gen_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' A stored file row. Besides the descriptive columns it has a principal flag, an object id and
    ''' a table name, plus the binary content.
    ''' </summary>
    <Serializable()>
    Public Class gen_archivo
        Inherits tabla
        ''' <summary>
        ''' Hands the single argument to tabla unchanged. Every class in this namespace has the same
        ''' two pass-through constructors.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Record id first, then user id, in the order the base constructor takes them.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Read through f_bol, so the getter always yields a Boolean whatever the base does with a
        ''' missing value.
        ''' </summary>
        Public Property a_bol_esPrincipal As Boolean
            Get
                Return f_bol("esPrincipal")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esPrincipal", value)
            End Set
        End Property
        Public Property a_int_idObjeto As Integer
            Get
                Return f_int("idObjeto")
            End Get
            Set(ByVal value As Integer)
                s_valor("idObjeto", value)
            End Set
        End Property
        Public Property a_str_archivo As String
            Get
                Return f_str("archivo")
            End Get
            Set(ByVal value As String)
                s_valor("archivo", value)
            End Set
        End Property
        Public Property a_str_archivo_codigo As String
            Get
                Return f_str("archivo_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("archivo_codigo", value)
            End Set
        End Property
        ''' <summary>
        ''' Although named with a str prefix, the property is typed Object and read with f_obj_valor
        ''' instead of a typed reader. The content is not converted to String here.
        ''' </summary>
        Public Property a_str_archivoBinario As Object
            Get
                Return f_obj_valor("archivoBinario")
            End Get
            Set(ByVal value As Object)
                s_valor("archivoBinario", value)
            End Set
        End Property
        Public Property a_str_descripcion As String
            Get
                Return f_str("descripcion")
            End Get
            Set(ByVal value As String)
                s_valor("descripcion", value)
            End Set
        End Property
        Public Property a_str_tabla As String
            Get
                Return f_str("tabla")
            End Get
            Set(ByVal value As String)
                s_valor("tabla", value)
            End Set
        End Property
        ''' <summary>
        ''' A thin static wrapper: the literal table name plus the caller's filter, order, column
        ''' list and eid are forwarded to f_dtt_leer.
        ''' </summary>
        Public Shared Function f_dttgen_archivos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_archivo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' samm_datos.gen_bodega is also the base of fenvovel_datos.gen_bodega, so columns added here
    ''' appear in both namespaces.
    ''' </summary>
    <Serializable()>
    Public Class gen_bodega
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_sucursal As Integer
            Get
                Return f_int("id_sucursal")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_sucursal", value)
            End Set
        End Property
        ''' <summary>
        ''' Stored as a Boolean column named usaLocalizacion. gen_localizacion rows link to a
        ''' catalogue-warehouse id rather than to this class directly.
        ''' </summary>
        Public Property a_bol_usaLocalizacion As Boolean
            Get
                Return f_bol("usaLocalizacion")
            End Get
            Set(ByVal value As Boolean)
                s_valor("usaLocalizacion", value)
            End Set
        End Property
        Public Property a_str_bodega As String
            Get
                Return f_str("bodega")
            End Get
            Set(ByVal value As String)
                s_valor("bodega", value)
            End Set
        End Property
        Public Property a_str_bodega_codigo As String
            Get
                Return f_str("bodega_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("bodega_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttgen_bodegas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_bodega", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Pairs a warehouse with a user: two integer foreign keys and a flag.
    ''' </summary>
    <Serializable()>
    Public Class gen_bodega_usuario
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Read and written as Boolean through f_bol and s_valor, like every flag in these classes.
        ''' </summary>
        Public Property a_bol_sugerir As Boolean
            Get
                Return f_bol("sugerir")
            End Get
            Set(ByVal value As Boolean)
                s_valor("sugerir", value)
            End Set
        End Property
        Public Property a_int_id_bodega As Integer
            Get
                Return f_int("id_bodega")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_bodega", value)
            End Set
        End Property
        Public Property a_int_id_usuario As Integer
            Get
                Return f_int("id_usuario")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuario", value)
            End Set
        End Property
        ''' <summary>
        ''' Filter and order strings go to f_dtt_leer as given; callers build them as expressions on
        ''' this table's columns.
        ''' </summary>
        Public Shared Function f_dttgen_bodega_usuarios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_bodega_usuario", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Declares no column properties. Its data is reached only through the DataTable from
    ''' f_dttgen_configes, or through members of tabla.
    ''' </summary>
    <Serializable()>
    Public Class gen_config
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttgen_configes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_config", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class gen_configuracionServicio
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Together with a_int_id_tercero and a_int_id_tipoServicio, this ties one catalogue entry
        ''' to a third party and a service type. All three are plain integer ids read through f_int.
        ''' </summary>
        Public Property a_int_id_catalogo As Integer
            Get
                Return f_int("id_catalogo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo", value)
            End Set
        End Property
        Public Property a_int_id_tercero As Integer
            Get
                Return f_int("id_tercero")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero", value)
            End Set
        End Property
        ''' <summary>
        ''' Holds a gen_tipoServicio id. That class's f_dttListagen_tipoServicios lists the active
        ''' ones.
        ''' </summary>
        Public Property a_int_id_tipoServicio As Integer
            Get
                Return f_int("id_tipoServicio")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoServicio", value)
            End Set
        End Property
        Public Shared Function f_dttgen_configuracionServicios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_configuracionServicio", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class gen_diaFestivo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Read through f_dat as a Date. The fecha_ff column name is shared with the expense
        ''' tables.
        ''' </summary>
        Public Property a_dat_fecha_ff As Date
            Get
                Return f_dat("fecha_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fecha_ff", value)
            End Set
        End Property
        Public Property a_str_diaFestivo As String
            Get
                Return f_str("diaFestivo")
            End Get
            Set(ByVal value As String)
                s_valor("diaFestivo", value)
            End Set
        End Property
        Public Shared Function f_dttgen_diaFestivos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_diaFestivo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Company rows. Besides the plain reader, this class has a prefix search that ignores the
    ''' active flag.
    ''' </summary>
    <Serializable()>
    Public Class gen_empresa
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' An integer column named id_empresa on the company table itself, read and written like
        ''' any other foreign id.
        ''' </summary>
        Public Property a_int_id_empresa As Integer
            Get
                Return f_int("id_empresa")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_empresa", value)
            End Set
        End Property
        Public Property a_str_codigo As String
            Get
                Return f_str("codigo")
            End Get
            Set(ByVal value As String)
                s_valor("codigo", value)
            End Set
        End Property
        Public Property a_str_empresa As String
            Get
                Return f_str("empresa")
            End Get
            Set(ByVal value As String)
                s_valor("empresa", value)
            End Set
        End Property
        Public Shared Function f_dttgen_empresas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_empresa", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Todas las empresas (también las inactivas) cuyo código empieza por el dado.</summary>
        Public Shared Function f_dtt_empresasTodas(ByVal p_str_codigo As String) As DataTable
            ' A Nothing code is turned into "", so the pattern becomes just the wildcard and every
            ' code matches. "AB" matches "AB01" and "ABX" but not "XAB". Any % or _ inside the
            ' argument also acts as a wildcard. There is no active condition, and the result is
            ' ordered by codigo.
            Return Idae.f_dtt_consultar("select * from view_gen_empresa where codigo like concat(@p0, '%') order by codigo", If(p_str_codigo, ""))
        End Function
    End Class

    ''' <summary>
    ''' Like gen_config, it declares no properties, only the constructors and its reader.
    ''' </summary>
    <Serializable()>
    Public Class gen_envioCorreo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttgen_envioCorreos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_envioCorreo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Family rows with a name, a code and an integer id_familia column.
    ''' </summary>
    <Serializable()>
    Public Class gen_familia
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_familia As Integer
            Get
                Return f_int("id_familia")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_familia", value)
            End Set
        End Property
        Public Property a_str_familia As String
            Get
                Return f_str("familia")
            End Get
            Set(ByVal value As String)
                s_valor("familia", value)
            End Set
        End Property
        Public Property a_str_familia_codigo As String
            Get
                Return f_str("familia_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("familia_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttgen_familias(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_familia", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' No column properties are declared; rows are read through f_dttgen_firmas.
    ''' </summary>
    <Serializable()>
    Public Class gen_firma
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttgen_firmas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_firma", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class gen_impuesto
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The only declared column. It is a Double, so fractional values survive the getter.
        ''' </summary>
        Public Property a_dbl_valor As Double
            Get
                Return f_dbl("valor")
            End Get
            Set(ByVal value As Double)
                s_valor("valor", value)
            End Set
        End Property
        Public Shared Function f_dttgen_impuestos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_impuesto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class gen_localizacion
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Stock and maximum stock are typed Integer, unlike the Double quantity on
        ''' gas_detalleGasto. Values pass through f_int in the getter.
        ''' </summary>
        Public Property a_int_existencia As Integer
            Get
                Return f_int("existencia")
            End Get
            Set(ByVal value As Integer)
                s_valor("existencia", value)
            End Set
        End Property
        Public Property a_int_existenciaMaxima As Integer
            Get
                Return f_int("existenciaMaxima")
            End Get
            Set(ByVal value As Integer)
                s_valor("existenciaMaxima", value)
            End Set
        End Property
        ''' <summary>
        ''' Points at a catalogue-warehouse row rather than a warehouse, so a location belongs to
        ''' one catalogue item in one warehouse.
        ''' </summary>
        Public Property a_int_id_catalogo_bodega As Integer
            Get
                Return f_int("id_catalogo_bodega")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo_bodega", value)
            End Set
        End Property
        Public Property a_str_localizacion As String
            Get
                Return f_str("localizacion")
            End Get
            Set(ByVal value As String)
                s_valor("localizacion", value)
            End Set
        End Property
        Public Shared Function f_dttgen_localizaciones(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_localizacion", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class gen_moneda
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The only declared column. The name and code of a currency, if present, are reached
        ''' through the DataTable reader.
        ''' </summary>
        Public Property a_str_abreviatura As String
            Get
                Return f_str("abreviatura")
            End Get
            Set(ByVal value As String)
                s_valor("abreviatura", value)
            End Set
        End Property
        Public Shared Function f_dttgen_monedas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_moneda", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class gen_tipoServicio
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_tipoServicio As String
            Get
                Return f_str("tipoServicio")
            End Get
            Set(ByVal value As String)
                s_valor("tipoServicio", value)
            End Set
        End Property
        Public Shared Function f_dttgen_tipoServicios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_tipoServicio", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Los tipos de servicio activos: id y su nombre como gen_tiposervicio, como los leen las grillas de competencias.</summary>
        Public Shared Function f_dttListagen_tipoServicios(ByVal p_str_eid As String) As DataTable
            Return f_dttgen_tipoServicios("active = 1", "tipoServicio", "id, tipoServicio as gen_tiposervicio", p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class gen_unidad
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' No properties are declared. fenvovel_datos.gen_unidad inherits just these constructors
        ''' and this reader.
        ''' </summary>
        Public Shared Function f_dttgen_unidades(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_unidad", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class gen_zona
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' An integer column named id_zona on the zone table itself, next to a numeric level, read
        ''' like any other id.
        ''' </summary>
        Public Property a_int_id_zona As Integer
            Get
                Return f_int("id_zona")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_zona", value)
            End Set
        End Property
        ''' <summary>
        ''' The only Double column of the zone. nivel and id_zona go through f_int.
        ''' </summary>
        Public Property a_dbl_tiempoDesplazamiento As Double
            Get
                Return f_dbl("tiempoDesplazamiento")
            End Get
            Set(ByVal value As Double)
                s_valor("tiempoDesplazamiento", value)
            End Set
        End Property
        Public Property a_int_nivel As Integer
            Get
                Return f_int("nivel")
            End Get
            Set(ByVal value As Integer)
                s_valor("nivel", value)
            End Set
        End Property
        Public Property a_str_zona As String
            Get
                Return f_str("zona")
            End Get
            Set(ByVal value As String)
                s_valor("zona", value)
            End Set
        End Property
        Public Property a_str_zona_codigo As String
            Get
                Return f_str("zona_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("zona_codigo", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards its arguments unchanged to f_dtt_leer with the literal table name gen_zona.
        ''' </summary>
        Public Shared Function f_dttgen_zonas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gen_zona", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
