Imports System.Data.Common

' Tablas del módulo equipos (equ_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' Row wrapper for the equ_alquiler table. It has one typed date column and a shared read that
    ''' works without an instance. The Serializable attribute lets the runtime's formatters
    ''' serialize instances of this class.
    ''' </summary>
    <Serializable()>
    Public Class equ_alquiler
        Inherits tabla
        ''' <summary>
        ''' Only the user id is passed here, and no row id. Compare the next overload, which hands
        ''' tabla both a row id and a user id.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The row id comes first and the user id second. Both are Integer, so swapping the
        ''' arguments at a call site still compiles but targets the wrong row.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The getter and the setter both use the literal key "fechaCompromiso_ff", so the two
        ''' strings must stay identical. If they differ, the property reads one column and writes
        ''' another.
        ''' </summary>
        Public Property a_dat_fechaCompromiso_ff As Date
            Get
                Return f_dat("fechaCompromiso_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaCompromiso_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' Each optional argument defaults to an empty string and is forwarded unchanged. For
        ''' example, f_dttequ_alquileres() is the same call as f_dtt_leer("equ_alquiler", "", "",
        ''' "", ""). The table name is a literal rather than derived from the class, so it must be
        ''' edited by hand if the class or table is renamed.
        ''' </summary>
        Public Shared Function f_dttequ_alquileres(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_alquiler", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row wrapper for equ_campana. Its only typed column is a catalog reference whose key contains
    ''' a dot.
    ''' </summary>
    <Serializable()>
    Public Class equ_campana
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The key "id_catalogo.tempario" contains a dot, while the property name uses an
        ''' underscore because Visual Basic identifiers cannot contain dots. Keep the key exactly as
        ''' written in both accessors.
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
        ''' Shared read over equ_campana with the same empty-string defaults as the other reads in
        ''' this namespace.
        ''' </summary>
        Public Shared Function f_dttequ_campanas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_campana", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row wrapper for equ_cicloHorometro with no typed properties of its own. Callers get the two
    ''' constructors and the shared read, and any column access has to go through members inherited
    ''' from tabla.
    ''' </summary>
    <Serializable()>
    Public Class equ_cicloHorometro
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Forwards the literal table name "equ_cicloHorometro" and the four arguments unchanged.
        ''' </summary>
        Public Shared Function f_dttequ_cicloHorometros(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_cicloHorometro", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Rental detail row with dispatch and return dates, a requested quantity, a state, several
    ''' references, and a text and a code. Only this class adds a constructor that takes the id as
    ''' text.
    ''' </summary>
    <Serializable()>
    Public Class equ_detalleAlquiler
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Val reads the leading number of the text and ignores the rest: "15abc" gives 15, while
        ''' "" or "abc" give 0. CInt rounds half to even, so "2.5" gives 2 and "3.5" gives 4. A
        ''' value beyond Integer range, such as "3000000000", throws OverflowException. The user id
        ''' is fixed at -1. Argument type picks the overload: New(5) with an Integer goes to the
        ''' user-id overload above, while New("5") comes here.
        ''' </summary>
        Public Sub New(ByVal p_str_id As String)
            MyBase.New(CInt(Val(p_str_id)), -1)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Date is a value type, so this property never returns Nothing. Assigning Nothing in
        ''' Visual Basic passes Date's default value to s_valor.
        ''' </summary>
        Public Property a_dat_fechaDespacho_ff As Date
            Get
                Return f_dat("fechaDespacho_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaDespacho_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' The return date is a separate column from the dispatch date. Nothing in this class
        ''' checks that one comes after the other.
        ''' </summary>
        Public Property a_dat_fechaDevolucion_ff As Date
            Get
                Return f_dat("fechaDevolucion_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaDevolucion_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' The quantity is written as given, with no range check in this class. Zero or negative
        ''' values therefore reach s_valor unchanged.
        ''' </summary>
        Public Property a_int_cantidadSolicitada As Integer
            Get
                Return f_int("cantidadSolicitada")
            End Get
            Set(ByVal value As Integer)
                s_valor("cantidadSolicitada", value)
            End Set
        End Property
        ''' <summary>
        ''' The key is "estadoalquiler", all lower case after "estado", unlike the camel-cased
        ''' property name. Keep the key spelled as it is.
        ''' </summary>
        Public Property a_int_estadoalquiler As Integer
            Get
                Return f_int("estadoalquiler")
            End Get
            Set(ByVal value As Integer)
                s_valor("estadoalquiler", value)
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
        ''' The key "id_documento.alquiler" contains a dot. The same key string is used by
        ''' equ_pagoAlquiler and equ_trazabilidad, so all three classes read and write a column with
        ''' that name.
        ''' </summary>
        Public Property a_int_id_documento_alquiler As Integer
            Get
                Return f_int("id_documento.alquiler")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento.alquiler", value)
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
        Public Property a_int_id_sucursal As Integer
            Get
                Return f_int("id_sucursal")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_sucursal", value)
            End Set
        End Property
        Public Property a_str_detalleAlquiler As String
            Get
                Return f_str("detalleAlquiler")
            End Get
            Set(ByVal value As String)
                s_valor("detalleAlquiler", value)
            End Set
        End Property
        ''' <summary>
        ''' The code is held as a String rather than an Integer, so leading zeros and letters are
        ''' kept as entered.
        ''' </summary>
        Public Property a_str_detalleAlquiler_codigo As String
            Get
                Return f_str("detalleAlquiler_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("detalleAlquiler_codigo", value)
            End Set
        End Property
        ''' <summary>
        ''' Plural read for the detail table. The literal "equ_detalleAlquiler" matches the class
        ''' name and must be kept in step with it by hand.
        ''' </summary>
        Public Shared Function f_dttequ_detalleAlquileres(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_detalleAlquiler", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Payment detail row with no typed columns and two shared reads.
    ''' </summary>
    <Serializable()>
    Public Class equ_detallePagoAlquiler
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Forwards "equ_detallePagoAlquiler" and the four arguments unchanged to f_dtt_leer.
        ''' </summary>
        Public Shared Function f_dttequ_detallePagoAlquilers(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_detallePagoAlquiler", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>
        ''' This method has the same body as the one above, with the same table literal and the same
        ''' forwarding. Either name gives the same read, so a change to one should be copied to the
        ''' other to keep callers of both names consistent.
        ''' </summary>
        Public Shared Function f_dttequ_detallePagoAlquileres(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_detallePagoAlquiler", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Equipment master row, the largest class here. It holds purchase and cost-centre references,
    ''' dates, hour-meter values, location and catalogue references, and contact text, plus a
    ''' summary method that counts related rows in other tables.
    ''' </summary>
    <Serializable()>
    Public Class equ_equipo
        Inherits tabla
        ''' <summary>El código la llama con el usuario de un registro nuevo o con el id de uno existente (ver tabla).</summary>
        Public Sub New(ByVal p_int_idUsuarioOId As Integer)
            ' Unlike the sibling classes, this one-argument overload calls the base constructor
            ' that takes a second Boolean argument, passing True. Replacing it with
            ' MyBase.New(p_int_idUsuarioOId) would send the single number to a different tabla
            ' constructor.
            MyBase.New(p_int_idUsuarioOId, True)
        End Sub
        ''' <summary>
        ''' With two Integer arguments this overload is chosen instead, matching the id-then-user
        ''' form used by the other classes.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_tercero_comprador As Integer
            Get
                Return f_int("id_tercero_comprador")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero_comprador", value)
            End Set
        End Property
        Public Property a_int_id_centroCosto As Integer
            Get
                Return f_int("id_centroCosto")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_centroCosto", value)
            End Set
        End Property
        ''' <summary>
        ''' Date keys on this class use both the _fh and _ff endings. Each key is a literal, so copy
        ''' the exact ending when adding or editing a date property.
        ''' </summary>
        Public Property a_dat_fechaPuestaMarcha_fh As Date
            Get
                Return f_dat("fechaPuestaMarcha_fh")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaPuestaMarcha_fh", value)
            End Set
        End Property
        Public Property a_dat_ultimaLectura_fh As Date
            Get
                Return f_dat("ultimaLectura_fh")
            End Get
            Set(ByVal value As Date)
                s_valor("ultimaLectura_fh", value)
            End Set
        End Property
        Public Property a_dat_vencimientoGarantiaDistribuidor_ff As Date
            Get
                Return f_dat("vencimientoGarantiaDistribuidor_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("vencimientoGarantiaDistribuidor_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' Hour-meter values are Double and read through f_dbl, so fractional readings are kept.
        ''' Converting them to Integer anywhere drops the fraction.
        ''' </summary>
        Public Property a_dbl_horometroActual As Double
            Get
                Return f_dbl("horometroActual")
            End Get
            Set(ByVal value As Double)
                s_valor("horometroActual", value)
            End Set
        End Property
        Public Property a_dbl_promedioHoras As Double
            Get
                Return f_dbl("promedioHoras")
            End Get
            Set(ByVal value As Double)
                s_valor("promedioHoras", value)
            End Set
        End Property
        ''' <summary>
        ''' The key "id_catalogo.equipo" contains a dot and must stay spelled as written, even
        ''' though the property name uses an underscore.
        ''' </summary>
        Public Property a_int_id_catalogo_equipo As Integer
            Get
                Return f_int("id_catalogo.equipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.equipo", value)
            End Set
        End Property
        ''' <summary>
        ''' This table has its own id_equipo column. The same column name appears in
        ''' equ_equipoAtributo, equ_trazabilidad and equ_detalleAlquiler, and the summary queries
        ''' below filter on it in other tables.
        ''' </summary>
        Public Property a_int_id_equipo As Integer
            Get
                Return f_int("id_equipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_equipo", value)
            End Set
        End Property
        Public Property a_int_id_estadoEquipo As Integer
            Get
                Return f_int("id_estadoEquipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_estadoEquipo", value)
            End Set
        End Property
        Public Property a_int_id_sistema As Integer
            Get
                Return f_int("id_sistema")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_sistema", value)
            End Set
        End Property
        Public Property a_int_id_sucursal As Integer
            Get
                Return f_int("id_sucursal")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_sucursal", value)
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
        Public Property a_int_id_versionEquipo As Integer
            Get
                Return f_int("id_versionEquipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_versionEquipo", value)
            End Set
        End Property
        Public Property a_int_id_zona As Integer
            Get
                Return f_int("id_zona")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_zona", value)
            End Set
        End Property
        Public Property a_str_equipo As String
            Get
                Return f_str("equipo")
            End Get
            Set(ByVal value As String)
                s_valor("equipo", value)
            End Set
        End Property
        Public Property a_str_equipo_aux As String
            Get
                Return f_str("equipo_aux")
            End Get
            Set(ByVal value As String)
                s_valor("equipo_aux", value)
            End Set
        End Property
        Public Property a_str_equipo_codigo As String
            Get
                Return f_str("equipo_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("equipo_codigo", value)
            End Set
        End Property
        Public Property a_str_equipo_serial As String
            Get
                Return f_str("equipo_serial")
            End Get
            Set(ByVal value As String)
                s_valor("equipo_serial", value)
            End Set
        End Property
        ''' <summary>
        ''' This value is stored as a String rather than a Boolean. The text set here is written
        ''' unchanged, so any check on it depends on the exact text stored.
        ''' </summary>
        Public Property a_str_garantiaCancelada As String
            Get
                Return f_str("garantiaCancelada")
            End Get
            Set(ByVal value As String)
                s_valor("garantiaCancelada", value)
            End Set
        End Property
        Public Property a_str_nombreContacto As String
            Get
                Return f_str("nombreContacto")
            End Get
            Set(ByVal value As String)
                s_valor("nombreContacto", value)
            End Set
        End Property
        Public Property a_str_observaciones As String
            Get
                Return f_str("observaciones")
            End Get
            Set(ByVal value As String)
                s_valor("observaciones", value)
            End Set
        End Property
        Public Property a_str_telefonoContacto As String
            Get
                Return f_str("telefonoContacto")
            End Get
            Set(ByVal value As String)
                s_valor("telefonoContacto", value)
            End Set
        End Property
        Public Property a_str_ubicacion As String
            Get
                Return f_str("ubicacion")
            End Get
            Set(ByVal value As String)
                s_valor("ubicacion", value)
            End Set
        End Property
        ''' <summary>
        ''' Shared read over "equ_equipo" with empty-string defaults forwarded unchanged.
        ''' </summary>
        Public Shared Function f_dttequ_equipos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_equipo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Resumen del equipo: órdenes de trabajo, atributos y movimientos de trazabilidad.</summary>
        Public Shared Function f_dtt_resumenEquipo(ByVal p_int_id As Integer, ByVal p_str_eid As String) As DataTable
            ' Each string after the id has the form "label|query", with the label before the pipe
            ' and a count query after it. All three queries keep only rows with active = 1 and
            ' match id_equipo against @p0. The work-order table is written as [doc_documento.ot]
            ' in brackets because its name contains a dot, which would otherwise be parsed as a
            ' schema separator. To add a count, append another string of the same form.
            Return f_dtt_resumen(p_int_id, "Órdenes de trabajo|select count(*) from [doc_documento.ot] where active = 1 and id_equipo = @p0", "Atributos|select count(*) from equ_equipoAtributo where active = 1 and id_equipo = @p0",
                "Trazabilidad|select count(*) from equ_trazabilidad where active = 1 and id_equipo = @p0")
        End Function
    End Class

    ''' <summary>
    ''' Attribute value recorded against an equipment, with references to an option, a work order, a
    ''' checklist test and a technical report. It is the only class in this namespace with a shared
    ''' activation method.
    ''' </summary>
    <Serializable()>
    Public Class equ_equipoAtributo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Passes GetType(equ_equipoAtributo) so the base helper knows which table class row
        ''' p_int_id belongs to, and p_bol_active gives the requested state. The caller's
        ''' DbTransaction is passed through, or Nothing when the argument is omitted. The attribute
        ''' count in f_dtt_resumenEquipo only includes rows with active = 1.
        ''' </summary>
        Public Shared Function f_strActivarXID(ByVal p_int_id As Integer, ByVal p_bol_active As Boolean, ByVal p_int_idUsuario As Integer, Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            Return f_str_activarXID(GetType(equ_equipoAtributo), p_int_id, p_bol_active, p_int_idUsuario, p_obj_tx)
        End Function
        Public Property a_dat_fecha_ff As Date
            Get
                Return f_dat("fecha_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fecha_ff", value)
            End Set
        End Property
        Public Property a_int_id_atributo As Integer
            Get
                Return f_int("id_atributo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_atributo", value)
            End Set
        End Property
        ''' <summary>
        ''' The key "id_documento.ot" uses the same dotted naming as the bracketed work-order table
        ''' in f_dtt_resumenEquipo.
        ''' </summary>
        Public Property a_int_id_documento_ot As Integer
            Get
                Return f_int("id_documento.ot")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento.ot", value)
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
        Public Property a_int_id_opcionAtributo As Integer
            Get
                Return f_int("id_opcionAtributo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_opcionAtributo", value)
            End Set
        End Property
        Public Property a_int_id_pruebaCheckList As Integer
            Get
                Return f_int("id_pruebaCheckList")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_pruebaCheckList", value)
            End Set
        End Property
        Public Property a_int_id_reporteTecnico As Integer
            Get
                Return f_int("id_reporteTecnico")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_reporteTecnico", value)
            End Set
        End Property
        Public Property a_str_equipoAtributo As String
            Get
                Return f_str("equipoAtributo")
            End Get
            Set(ByVal value As String)
                s_valor("equipoAtributo", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards "equ_equipoAtributo" and the four arguments unchanged.
        ''' </summary>
        Public Shared Function f_dttequ_equipoAtributos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_equipoAtributo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' State catalogue. equ_equipo and equ_trazabilidad both carry an id_estadoEquipo column with
    ''' the same name.
    ''' </summary>
    <Serializable()>
    Public Class equ_estadoEquipo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Shared read over "equ_estadoEquipo" with the usual empty-string defaults.
        ''' </summary>
        Public Shared Function f_dttequ_estadoEquipos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_estadoEquipo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Failure catalogue with only the two constructors and a shared read.
    ''' </summary>
    <Serializable()>
    Public Class equ_falla
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Forwards "equ_falla" and the four arguments unchanged.
        ''' </summary>
        Public Shared Function f_dttequ_fallas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_falla", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Catalogue class with only constructors and a read. Its table name contains an underscore
    ''' between its two words.
    ''' </summary>
    <Serializable()>
    Public Class equ_familia_falla
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Forwards "equ_familia_falla" and the four arguments unchanged.
        ''' </summary>
        Public Shared Function f_dttequ_familia_fallas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_familia_falla", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Option belonging to an attribute, with the attribute id, the option text and an order value.
    ''' </summary>
    <Serializable()>
    Public Class equ_opcionAtributo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_atributo As Integer
            Get
                Return f_int("id_atributo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_atributo", value)
            End Set
        End Property
        ''' <summary>
        ''' The key "opcionatributo" is all lower case, unlike the class name and the property name.
        ''' Keep it as written.
        ''' </summary>
        Public Property a_str_opcionatributo As String
            Get
                Return f_str("opcionatributo")
            End Get
            Set(ByVal value As String)
                s_valor("opcionatributo", value)
            End Set
        End Property
        ''' <summary>
        ''' The order value is a plain Integer, and this class does not enforce uniqueness. Two
        ''' options of one attribute may share a value, and the order returned by a read then
        ''' depends on p_str_orden.
        ''' </summary>
        Public Property a_int_orden As Integer
            Get
                Return f_int("orden")
            End Get
            Set(ByVal value As Integer)
                s_valor("orden", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards "equ_opcionAtributo" and the four arguments unchanged.
        ''' </summary>
        Public Shared Function f_dttequ_opcionAtributos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_opcionAtributo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class
    ''' <summary>Opción de atributo que depende de otra (equ_opcionAtributoDependiente).</summary>
    Public Class equ_opcionAtributoDependiente
        Inherits tabla
        ''' <summary>
        ''' Same user-id-only overload as the other classes. This class links two option rows
        ''' through the two columns below.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' id_opcionAtributo holds the dependent option and id_opcionAtributo_padre holds the
        ''' option it depends on. Both are Integers, so swapping the two setters compiles but
        ''' reverses the link.
        ''' </summary>
        Public Property a_int_id_opcionAtributo As Integer
            Get
                Return f_int("id_opcionAtributo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_opcionAtributo", value)
            End Set
        End Property
        Public Property a_int_id_opcionAtributo_padre As Integer
            Get
                Return f_int("id_opcionAtributo_padre")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_opcionAtributo_padre", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards "equ_opcionAtributoDependiente" and the four arguments unchanged.
        ''' </summary>
        Public Shared Function f_dttequ_opcionAtributoDependientes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_opcionAtributoDependiente", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Rental payment row with billed and outstanding amounts, an expected payment date, a text
    ''' column and the rental document it belongs to.
    ''' </summary>
    <Serializable()>
    Public Class equ_pagoAlquiler
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Amounts are stored as Double, so a value such as 0.1 is not exact in binary. Each amount
        ''' is set independently, and this class does not keep valorPorCobrar consistent with
        ''' valorFacturado.
        ''' </summary>
        Public Property a_dbl_valorFacturado As Double
            Get
                Return f_dbl("valorFacturado")
            End Get
            Set(ByVal value As Double)
                s_valor("valorFacturado", value)
            End Set
        End Property
        Public Property a_dbl_valorPorCobrar As Double
            Get
                Return f_dbl("valorPorCobrar")
            End Get
            Set(ByVal value As Double)
                s_valor("valorPorCobrar", value)
            End Set
        End Property
        ''' <summary>
        ''' The dotted key "id_documento.alquiler" is the same string used by equ_detalleAlquiler
        ''' and equ_trazabilidad.
        ''' </summary>
        Public Property a_int_id_documento_alquiler As Integer
            Get
                Return f_int("id_documento.alquiler")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento.alquiler", value)
            End Set
        End Property
        ''' <summary>
        ''' The key "fechaesperadapago_ff" is lower case throughout and must be kept as written.
        ''' </summary>
        Public Property a_dat_fechaesperadapago_ff As Date
            Get
                Return f_dat("fechaesperadapago_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaesperadapago_ff", value)
            End Set
        End Property
        Public Property a_str_pagoAlquiler As String
            Get
                Return f_str("pagoAlquiler")
            End Get
            Set(ByVal value As String)
                s_valor("pagoAlquiler", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards "equ_pagoAlquiler" and the four arguments unchanged.
        ''' </summary>
        Public Shared Function f_dttequ_pagoAlquilers(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_pagoAlquiler", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>
        ''' This method has the same body as the one above, so both names give the same read. Keep
        ''' the two in step when changing either.
        ''' </summary>
        Public Shared Function f_dttequ_pagoAlquileres(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_pagoAlquiler", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Loan row with two date columns, a loan date and a commitment date.
    ''' </summary>
    <Serializable()>
    Public Class equ_prestamo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dat_fechaCompromiso_ff As Date
            Get
                Return f_dat("fechaCompromiso_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaCompromiso_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' Like the commitment date, this is a Date value type, so it cannot hold Nothing.
        ''' Assigning Nothing writes Date's default value.
        ''' </summary>
        Public Property a_dat_fechaPrestamo_ff As Date
            Get
                Return f_dat("fechaPrestamo_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaPrestamo_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards "equ_prestamo" and the four arguments unchanged.
        ''' </summary>
        Public Shared Function f_dttequ_prestamos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_prestamo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row wrapper for equ_prestamo_equipo with no typed properties, only constructors and a read.
    ''' </summary>
    <Serializable()>
    Public Class equ_prestamo_equipo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Forwards "equ_prestamo_equipo" and the four arguments unchanged.
        ''' </summary>
        Public Shared Function f_dttequ_prestamo_equipos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_prestamo_equipo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Traceability movement for an equipment. It records a date, an hour-meter reading, a state,
    ''' an event, a branch, a third party and several document and report references.
    ''' f_dtt_resumenEquipo counts the active rows of this table for each id_equipo.
    ''' </summary>
    <Serializable()>
    Public Class equ_trazabilidad
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dat_fecha_ff As Date
            Get
                Return f_dat("fecha_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fecha_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' The reading is a Double, like horometroActual on equ_equipo, so fractional values
        ''' survive.
        ''' </summary>
        Public Property a_dbl_horometro As Double
            Get
                Return f_dbl("horometro")
            End Get
            Set(ByVal value As Double)
                s_valor("horometro", value)
            End Set
        End Property
        Public Property a_int_id_documento As Integer
            Get
                Return f_int("id_documento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento", value)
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
        ''' This is a second equipment reference alongside id_equipo. The two are set independently,
        ''' and this class does not stop them from holding the same id.
        ''' </summary>
        Public Property a_int_id_equipo_padre As Integer
            Get
                Return f_int("id_equipo_padre")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_equipo_padre", value)
            End Set
        End Property
        Public Property a_int_id_evento As Integer
            Get
                Return f_int("id_evento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_evento", value)
            End Set
        End Property
        Public Property a_int_id_estadoEquipo As Integer
            Get
                Return f_int("id_estadoEquipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_estadoEquipo", value)
            End Set
        End Property
        Public Property a_int_id_reporteTecnico As Integer
            Get
                Return f_int("id_reporteTecnico")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_reporteTecnico", value)
            End Set
        End Property
        Public Property a_int_id_sucursal As Integer
            Get
                Return f_int("id_sucursal")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_sucursal", value)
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
        Public Property a_int_id_tipoTrazabilidad As Integer
            Get
                Return f_int("id_tipoTrazabilidad")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoTrazabilidad", value)
            End Set
        End Property
        Public Property a_str_trazabilidad As String
            Get
                Return f_str("trazabilidad")
            End Get
            Set(ByVal value As String)
                s_valor("trazabilidad", value)
            End Set
        End Property
        ''' <summary>
        ''' This class has both a plain "id_documento" column and the dotted "id_documento.alquiler"
        ''' column. They are separate keys, so setting one does not affect the other.
        ''' </summary>
        Public Property a_int_id_documento_alquiler As Integer
            Get
                Return f_int("id_documento.alquiler")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento.alquiler", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards "equ_trazabilidad" and the four arguments unchanged. The method name uses the
        ''' plural "trazabilidades", unlike the table literal.
        ''' </summary>
        Public Shared Function f_dttequ_trazabilidades(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("equ_trazabilidad", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
