Imports System.Data.Common

' Tablas del módulo disponibilidad y obras (dis_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' An event tied to a failure and a piece of equipment, with notes, text, a start date-time and
    ''' a duration.
    ''' </summary>
    <Serializable()>
    Public Class dis_evento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_falla As Integer
            Get
                Return f_int("id_falla")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_falla", value)
            End Set
        End Property
        Public Property a_str_notas As String
            Get
                Return f_str("notas")
            End Get
            Set(ByVal value As String)
                s_valor("notas", value)
            End Set
        End Property
        ''' <summary>
        ''' The duration is typed Date, so it travels as a DateTime value rather than a TimeSpan.
        ''' Adding it to fechaHoraInicio_ff needs a conversion first.
        ''' </summary>
        Public Property a_dat_duracion_hh As Date
            Get
                Return f_dat("duracion_hh")
            End Get
            Set(ByVal value As Date)
                s_valor("duracion_hh", value)
            End Set
        End Property
        ''' <summary>
        ''' The start is read through f_dat like the other date columns, and its key ends in "_ff".
        ''' </summary>
        Public Property a_dat_fechaHoraInicio_ff As Date
            Get
                Return f_dat("fechaHoraInicio_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaHoraInicio_ff", value)
            End Set
        End Property
        ''' <summary>
        ''' Integer equipment key; nothing here ties it to dis_obra_equipo or cnt_contratoEquipo.
        ''' </summary>
        Public Property a_int_id_equipo As Integer
            Get
                Return f_int("id_equipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_equipo", value)
            End Set
        End Property
        Public Property a_str_evento As String
            Get
                Return f_str("evento")
            End Get
            Set(ByVal value As String)
                s_valor("evento", value)
            End Set
        End Property
        ''' <summary>
        ''' Lists dis_evento rows through f_dtt_leer with the caller's optional strings passed
        ''' unchanged.
        ''' </summary>
        Public Shared Function f_dttdis_eventos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("dis_evento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Line items of an event. It stores quantity and unit value separately and derives no total
    ''' from them; a total such as 2.5 × 40 = 100 is never computed here.
    ''' </summary>
    <Serializable()>
    Public Class dis_evento_catalogo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Boolean read through f_bol, kept apart from the quantity and price columns.
        ''' </summary>
        Public Property a_bol_equipoAuxiliar As Boolean
            Get
                Return f_bol("equipoAuxiliar")
            End Get
            Set(ByVal value As Boolean)
                s_valor("equipoAuxiliar", value)
            End Set
        End Property
        Public Property a_dbl_cantidad As Double
            Get
                Return f_dbl("cantidad")
            End Get
            Set(ByVal value As Double)
                s_valor("cantidad", value)
            End Set
        End Property
        ''' <summary>
        ''' The unit value is a Double, so currency amounts can pick up binary rounding when
        ''' multiplied or summed.
        ''' </summary>
        Public Property a_dbl_valorUnitario As Double
            Get
                Return f_dbl("valorUnitario")
            End Get
            Set(ByVal value As Double)
                s_valor("valorUnitario", value)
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
        ''' Key back to the parent dis_evento row; the setter writes any Integer without checking
        ''' it.
        ''' </summary>
        Public Property a_int_id_evento As Integer
            Get
                Return f_int("id_evento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_evento", value)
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
        ''' <summary>
        ''' Shared reader for dis_evento_catalogo.
        ''' </summary>
        Public Shared Function f_dttdis_evento_catalogos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("dis_evento_catalogo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A status record holding a flag, a registration date-time, a system key and text.
    ''' </summary>
    <Serializable()>
    Public Class dis_evento_estadoEvento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_afectaCliente As Boolean
            Get
                Return f_bol("afectaCliente")
            End Get
            Set(ByVal value As Boolean)
                s_valor("afectaCliente", value)
            End Set
        End Property
        ''' <summary>
        ''' This date key ends in "_fh", not the "_ff" used elsewhere. Copying a key from another
        ''' class must keep this exact suffix.
        ''' </summary>
        Public Property a_dat_fechaHoraRegistro_fh As Date
            Get
                Return f_dat("fechaHoraRegistro_fh")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaHoraRegistro_fh", value)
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
        ''' <summary>
        ''' The string key "evento_estadoEvento" matches the class name without its prefix.
        ''' </summary>
        Public Property a_str_evento_estadoEvento As String
            Get
                Return f_str("evento_estadoEvento")
            End Get
            Set(ByVal value As String)
                s_valor("evento_estadoEvento", value)
            End Set
        End Property
        ''' <summary>
        ''' Reads dis_evento_estadoEvento rows through the shared f_dtt_leer.
        ''' </summary>
        Public Shared Function f_dttdis_evento_estadoEventos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("dis_evento_estadoEvento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A work site with a name, a third-party key, and start and end dates that are set
    ''' independently.
    ''' </summary>
    <Serializable()>
    Public Class dis_obra
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_obra As String
            Get
                Return f_str("obra")
            End Get
            Set(ByVal value As String)
                s_valor("obra", value)
            End Set
        End Property
        ''' <summary>
        ''' Integer third-party key, under the same column name as in cnt_contrato but in a
        ''' different table.
        ''' </summary>
        Public Property a_int_id_tercero As Integer
            Get
                Return f_int("id_tercero")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero", value)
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
        ''' Lists dis_obra rows.
        ''' </summary>
        Public Shared Function f_dttdis_obras(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("dis_obra", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Per-item figures for a work site: a quantity, a daily average, minimum and maximum values,
    ''' and a unit value, all Double. Each setter writes its own column, so a minimum larger than
    ''' the maximum is stored as given.
    ''' </summary>
    <Serializable()>
    Public Class dis_obra_catalogo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dbl_cantidad As Double
            Get
                Return f_dbl("cantidad")
            End Get
            Set(ByVal value As Double)
                s_valor("cantidad", value)
            End Set
        End Property
        Public Property a_dbl_promedioDia As Double
            Get
                Return f_dbl("promedioDia")
            End Get
            Set(ByVal value As Double)
                s_valor("promedioDia", value)
            End Set
        End Property
        Public Property a_dbl_valorMaximo As Double
            Get
                Return f_dbl("valorMaximo")
            End Get
            Set(ByVal value As Double)
                s_valor("valorMaximo", value)
            End Set
        End Property
        Public Property a_dbl_valorMinimo As Double
            Get
                Return f_dbl("valorMinimo")
            End Get
            Set(ByVal value As Double)
                s_valor("valorMinimo", value)
            End Set
        End Property
        Public Property a_dbl_valorUnitario As Double
            Get
                Return f_dbl("valorUnitario")
            End Get
            Set(ByVal value As Double)
                s_valor("valorUnitario", value)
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
        ''' Key back to the parent dis_obra row.
        ''' </summary>
        Public Property a_int_id_obra As Integer
            Get
                Return f_int("id_obra")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_obra", value)
            End Set
        End Property
        Public Shared Function f_dttdis_obra_catalogos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("dis_obra_catalogo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Assigns equipment to a work site with an expected average. The two Integer keys plus the
    ''' Double make up all its columns.
    ''' </summary>
    <Serializable()>
    Public Class dis_obra_equipo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The expected average is a Double read through f_dbl, with no range applied.
        ''' </summary>
        Public Property a_dbl_promedioEsperado As Double
            Get
                Return f_dbl("promedioEsperado")
            End Get
            Set(ByVal value As Double)
                s_valor("promedioEsperado", value)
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
        Public Property a_int_id_obra As Integer
            Get
                Return f_int("id_obra")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_obra", value)
            End Set
        End Property
        ''' <summary>
        ''' Shared reader for dis_obra_equipo, passing its four optional strings unchanged.
        ''' </summary>
        Public Shared Function f_dttdis_obra_equipos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("dis_obra_equipo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
