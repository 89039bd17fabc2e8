Imports System.Data.Common

' Tablas del módulo contratos (cnt_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' Holds one contract row as typed properties. Each getter reads a column by its string key
    ''' through the typed reader (f_int, f_str or f_dat), and the matching setter writes the same
    ''' key through s_valor. The two strings in a property must stay identical, or a read and a
    ''' write will silently hit different columns.
    ''' </summary>
    <Serializable()>
    Public Class cnt_contrato
        Inherits tabla
        ''' <summary>El código la llama con el usuario de un registro nuevo o con el id de uno existente (ver tabla).</summary>
        Public Sub New(ByVal p_int_idUsuarioOId As Integer)
            ' Unlike most sibling classes here, which call the one-argument MyBase.New, this
            ' passes True as a second argument. Which base constructor that selects is decided in
            ' tabla, so changing this line changes how a single integer is treated.
            MyBase.New(p_int_idUsuarioOId, True)
        End Sub
        ''' <summary>
        ''' The parameter names mark the first value as the row id and the second as the acting
        ''' user. Both are passed to tabla unchanged, in the same order as every other class in this
        ''' file.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The column key is a plain string checked only at run time. A mistyped key compiles fine
        ''' and fails or misreads only when the property is used.
        ''' </summary>
        Public Property a_int_id_tipoContrato As Integer
            Get
                Return f_int("id_tipoContrato")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoContrato", value)
            End Set
        End Property
        Public Property a_int_id_tipoServicio As Integer
            Get
                Return f_int("id_tipoServicio")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoServicio", value)
            End Set
        End Property
        ''' <summary>
        ''' The contract text is read and written as a String, with no trimming or length check in
        ''' this class.
        ''' </summary>
        Public Property a_str_contrato As String
            Get
                Return f_str("contrato")
            End Get
            Set(ByVal value As String)
                s_valor("contrato", value)
            End Set
        End Property
        ''' <summary>
        ''' The number is typed String rather than Integer. A value such as "007" therefore keeps
        ''' its leading zeros, and non-digit characters pass through untouched.
        ''' </summary>
        Public Property a_str_contrato_numero As String
            Get
                Return f_str("contrato_numero")
            End Get
            Set(ByVal value As String)
                s_valor("contrato_numero", value)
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
        Public Property a_int_id_tercero_servicio As Integer
            Get
                Return f_int("id_tercero_servicio")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero_servicio", value)
            End Set
        End Property
        ''' <summary>
        ''' The start date and end date (next property) are independent. Setting one never reads or
        ''' changes the other, so nothing in this class keeps them in order.
        ''' </summary>
        Public Property a_dat_fechaInicio_ff As Date
            Get
                Return f_dat("fechaInicio_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaInicio_ff", value)
            End Set
        End Property
        Public Property a_dat_fechaFin_ff As Date
            Get
                Return f_dat("fechaFin_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaFin_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' Integer reference stored like the other id_ columns: the getter returns whatever f_int
        ''' yields for that key, and the setter hands the value to s_valor.
        ''' </summary>
        Public Property a_int_id_subtipoDocumento_solicitud As Integer
            Get
                Return f_int("id_subtipoDocumento_solicitud")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_subtipoDocumento_solicitud", value)
            End Set
        End Property
        ''' <summary>
        ''' Shared, so rows can be listed without building an instance. It passes the literal table
        ''' name and the four optional strings unchanged to f_dtt_leer and returns its DataTable.
        ''' Renaming the class does not rename the literal, so keep them in step by hand.
        ''' </summary>
        Public Shared Function f_dttcnt_contratos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cnt_contrato", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Detail line of a contract, tied to its parent through id_contrato. Its one-integer
    ''' constructor uses the plain one-argument MyBase.New, not the True-flag form used by
    ''' cnt_contrato and cnt_contratoEquipo.
    ''' </summary>
    <Serializable()>
    Public Class cnt_contratoDetalleVisita
        Inherits tabla
        ''' <summary>
        ''' The one-argument base call is the form used for a user id alone. The two-integer
        ''' overload below takes an existing row id plus the user.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The Integer parent key; the setter stores whatever value arrives, with no lookup against
        ''' cnt_contrato here.
        ''' </summary>
        Public Property a_int_id_contrato As Integer
            Get
                Return f_int("id_contrato")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_contrato", value)
            End Set
        End Property
        Public Property a_str_contratoDetalleVisita As String
            Get
                Return f_str("contratoDetalleVisita")
            End Get
            Set(ByVal value As String)
                s_valor("contratoDetalleVisita", value)
            End Set
        End Property
        ''' <summary>
        ''' The property name uses an underscore, but the column key contains a dot:
        ''' "id_catalogo.tempario". Only the dotted string reaches tabla, so it must be kept exactly
        ''' as written.
        ''' </summary>
        Public Property a_int_id_catalogo_tempario As Integer
            Get
                Return f_int("id_catalogo.tempario")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.tempario", value)
            End Set
        End Property
        ''' <summary>
        ''' The frequency is an Integer. A fractional value assigned from a Double is rounded by
        ''' Visual Basic's conversion before it reaches s_valor (2.5 becomes 2, 3.5 becomes 4).
        ''' </summary>
        Public Property a_int_frecuencia As Integer
            Get
                Return f_int("frecuencia")
            End Get
            Set(ByVal value As Integer)
                s_valor("frecuencia", value)
            End Set
        End Property
        Public Property a_dat_fechaInicio_ff As Date
            Get
                Return f_dat("fechaInicio_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaInicio_ff", value)
            End Set
        End Property
        Public Property a_dat_fechaFin_ff As Date
            Get
                Return f_dat("fechaFin_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaFin_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' Boolean flag read through f_bol. It has the same key as the esPorTrabajo column in
        ''' cnt_visitaFija, but the two are stored separately.
        ''' </summary>
        Public Property a_bol_esPorTrabajo As Boolean
            Get
                Return f_bol("esPorTrabajo")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esPorTrabajo", value)
            End Set
        End Property
        ''' <summary>
        ''' Provider reference kept apart from the contract's own id_tercero and id_tercero_servicio
        ''' columns.
        ''' </summary>
        Public Property a_int_id_tercero_proveedor As Integer
            Get
                Return f_int("id_tercero_proveedor")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero_proveedor", value)
            End Set
        End Property
        ''' <summary>
        ''' Reads the cnt_contratoDetalleVisita view by passing the filter, order, columns and eid
        ''' strings through unchanged. Any meaning of those strings belongs to f_dtt_leer.
        ''' </summary>
        Public Shared Function f_dttcnt_contratoDetalleVisitas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cnt_contratoDetalleVisita", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Links a contract, a piece of equipment and a contract visit-detail line through three
    ''' Integer keys, with a date and an expected meter reading. It shares cnt_contrato's True-flag
    ''' constructor.
    ''' </summary>
    <Serializable()>
    Public Class cnt_contratoEquipo
        Inherits tabla
        ''' <summary>El código la llama con el usuario de un registro nuevo o con el id de uno existente (ver tabla).</summary>
        Public Sub New(ByVal p_int_idUsuarioOId As Integer)
            ' Same single-integer form as cnt_contrato: the True argument sets it apart from the
            ' plain one-argument call used by the visit-detail and visit classes.
            MyBase.New(p_int_idUsuarioOId, True)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_contrato As Integer
            Get
                Return f_int("id_contrato")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_contrato", value)
            End Set
        End Property
        Public Property a_int_id_equipo As Integer
            Get
                Return f_int("id_equipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_equipo", value)
            End Set
        End Property
        ''' <summary>
        ''' The key to the detail line uses the plain column name "id_contratoDetalleVisita",
        ''' without the dotted style used for the catalog keys.
        ''' </summary>
        Public Property a_int_id_contratoDetalleVisita As Integer
            Get
                Return f_int("id_contratoDetalleVisita")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_contratoDetalleVisita", value)
            End Set
        End Property
        Public Property a_dat_fecha_ff As Date
            Get
                Return f_dat("fecha_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fecha_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' The expected meter value is a Double read through f_dbl. Decimal readings such as 1250.5
        ''' keep their fraction, unlike the Integer columns.
        ''' </summary>
        Public Property a_dbl_horometroEsperado As Double
            Get
                Return f_dbl("horometroEsperado")
            End Get
            Set(ByVal value As Double)
                s_valor("horometroEsperado", value)
            End Set
        End Property
        ''' <summary>
        ''' Lists rows of cnt_contratoEquipo; the table literal here is the only thing tying this
        ''' reader to that table.
        ''' </summary>
        Public Shared Function f_dttcnt_contratoEquipos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cnt_contratoEquipo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A small record with two columns, an original date and an id_visitaFija reference. Apart from
    ''' the two constructors and the shared reader, it adds no behaviour to tabla.
    ''' </summary>
    <Serializable()>
    Public Class cnt_corrimientoVisitaFija
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' A Date column read through f_dat. The key suffix "_ff" is part of the column name and
        ''' must be kept when the key is referenced.
        ''' </summary>
        Public Property a_dat_fechaOriginal_ff As Date
            Get
                Return f_dat("fechaOriginal_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaOriginal_ff", value)
            End Set
        End Property
        Public Property a_int_id_visitaFija As Integer
            Get
                Return f_int("id_visitaFija")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_visitaFija", value)
            End Set
        End Property
        ''' <summary>
        ''' Shared reader for cnt_corrimientoVisitaFija, with the same pass-through of the optional
        ''' strings as the other readers.
        ''' </summary>
        Public Shared Function f_dttcnt_corrimientoVisitaFijas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cnt_corrimientoVisitaFija", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A one-column lookup whose only data is the type's text.
    ''' </summary>
    <Serializable()>
    Public Class cnt_tipoContrato
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_tipoContrato As String
            Get
                Return f_str("tipoContrato")
            End Get
            Set(ByVal value As String)
                s_valor("tipoContrato", value)
            End Set
        End Property
        ''' <summary>
        ''' Returns the cnt_tipoContrato rows as a DataTable, usable, for example, to fill a list
        ''' without loading single records.
        ''' </summary>
        Public Shared Function f_dttcnt_tipoContratos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cnt_tipoContrato", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A fixed visit, with three constructors. The extra String overload lets a caller pass an id
    ''' as text.
    ''' </summary>
    <Serializable()>
    Public Class cnt_visitaFija
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Val reads leading digits and skips spaces, and CInt then rounds half to even, passing -1
        ''' as the user. For example, "42" becomes 42, "17abc" becomes 17, "abc" becomes 0, "1 2"
        ''' becomes 12, "2.5" becomes 2 and "3.5" becomes 4. Text outside the Integer range makes
        ''' CInt throw an OverflowException.
        ''' </summary>
        Public Sub New(ByVal p_str_id As String)
            MyBase.New(CInt(Val(p_str_id)), -1)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The visit date is a Date column; the setter accepts any Date value.
        ''' </summary>
        Public Property a_dat_fecha_ff As Date
            Get
                Return f_dat("fecha_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fecha_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' Ties the visit to a cnt_contratoEquipo row by its Integer key.
        ''' </summary>
        Public Property a_int_id_contratoEquipo As Integer
            Get
                Return f_int("id_contratoEquipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_contratoEquipo", value)
            End Set
        End Property
        ''' <summary>
        ''' The dotted key "id_documento.ot" differs from the property name, which uses an
        ''' underscore. The string is what tabla receives.
        ''' </summary>
        Public Property a_int_id_documento_ot As Integer
            Get
                Return f_int("id_documento.ot")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento.ot", value)
            End Set
        End Property
        ''' <summary>
        ''' Same dotted catalog key as in cnt_contratoDetalleVisita, stored here in its own column.
        ''' </summary>
        Public Property a_int_id_catalogo_tempario As Integer
            Get
                Return f_int("id_catalogo.tempario")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.tempario", value)
            End Set
        End Property
        Public Property a_int_id_configContrato As Integer
            Get
                Return f_int("id_configContrato")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_configContrato", value)
            End Set
        End Property
        ''' <summary>
        ''' Boolean read through f_bol and written through s_valor, just as in the contract
        ''' visit-detail line.
        ''' </summary>
        Public Property a_bol_esPorTrabajo As Boolean
            Get
                Return f_bol("esPorTrabajo")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esPorTrabajo", value)
            End Set
        End Property
        ''' <summary>
        ''' Reads cnt_visitaFija rows; the instance constructors are not involved.
        ''' </summary>
        Public Shared Function f_dttcnt_visitaFijas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cnt_visitaFija", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Joins a fixed visit to a catalog entry with a quantity.
    ''' </summary>
    <Serializable()>
    Public Class cnt_visitaFija_catalogo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_visitaFija As Integer
            Get
                Return f_int("id_visitaFija")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_visitaFija", value)
            End Set
        End Property
        Public Property a_int_id_catalogo As Integer
            Get
                Return f_int("id_catalogo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo", value)
            End Set
        End Property
        ''' <summary>
        ''' The quantity is a Double. Sums over many rows carry ordinary binary rounding (0.1 + 0.2
        ''' is not exactly 0.3).
        ''' </summary>
        Public Property a_dbl_cantidad As Double
            Get
                Return f_dbl("cantidad")
            End Get
            Set(ByVal value As Double)
                s_valor("cantidad", value)
            End Set
        End Property
        ''' <summary>
        ''' Shared reader for the cnt_visitaFija_catalogo table.
        ''' </summary>
        Public Shared Function f_dttcnt_visitaFija_catalogos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cnt_visitaFija_catalogo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
