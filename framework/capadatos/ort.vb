Imports System.Data.Common

' Tablas del módulo órdenes de trabajo y programación (ort_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' Row with a name column and a code column; like the other classes it keeps no fields, so all
    ''' values live in the state tabla manages.
    ''' </summary>
    <Serializable()>
    Public Class ort_departamentoSolicitud
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Row id first, user id second; since both are Integer, a swapped call compiles without
        ''' complaint.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_departamentoSolicitud As String
            Get
                Return f_str("departamentoSolicitud")
            End Get
            Set(ByVal value As String)
                s_valor("departamentoSolicitud", value)
            End Set
        End Property
        Public Property a_str_departamentoSolicitud_codigo As String
            Get
                Return f_str("departamentoSolicitud_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("departamentoSolicitud_codigo", value)
            End Set
        End Property
        ''' <summary>
        ''' Shared reader over ort_departamentoSolicitud, with the arguments passed through as
        ''' given.
        ''' </summary>
        Public Shared Function f_dttort_departamentoSolicitudes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ort_departamentoSolicitud", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row with a reason text and its code; both are plain strings, with no uniqueness check in
    ''' this class.
    ''' </summary>
    <Serializable()>
    Public Class ort_motivoCancelacion
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_motivoCancelacion As String
            Get
                Return f_str("motivoCancelacion")
            End Get
            Set(ByVal value As String)
                s_valor("motivoCancelacion", value)
            End Set
        End Property
        Public Property a_str_motivoCancelacion_codigo As String
            Get
                Return f_str("motivoCancelacion_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("motivoCancelacion_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttort_motivoCancelaciones(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ort_motivoCancelacion", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row with a start and an end Date, a Double duration, several Integer links and two text
    ''' columns; every property passes directly to a named column, so no value here is computed from
    ''' another.
    ''' </summary>
    <Serializable()>
    Public Class ort_programacion
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' desde_fh and hasta_fh are set separately and never compared here, and duracion is not
        ''' derived from them; a caller that changes the dates must also set duracion if the two
        ''' should agree. For example, 08:00 to 10:30 agrees with 2.5 only if the unit is hours,
        ''' which this class does not state.
        ''' </summary>
        Public Property a_dat_desde_fh As Date
            Get
                Return f_dat("desde_fh")
            End Get
            Set(ByVal value As Date)
                s_valor("desde_fh", value)
            End Set
        End Property
        Public Property a_dbl_duracion As Double
            Get
                Return f_dbl("duracion")
            End Get
            Set(ByVal value As Double)
                s_valor("duracion", value)
            End Set
        End Property
        ''' <summary>
        ''' The column key contains a dot, "id_documento.ot", unlike the underscore in the property
        ''' name; use the dotted form wherever this column is named.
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
        ''' The id_programacion column is separate from the row id given to the constructor, and
        ''' this class does not relate the two.
        ''' </summary>
        Public Property a_int_id_programacion As Integer
            Get
                Return f_int("id_programacion")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_programacion", value)
            End Set
        End Property
        ''' <summary>
        ''' The same column name appears in ort_reporteTecnico_ot; both store plain Integers, and
        ''' nothing here keeps them consistent.
        ''' </summary>
        Public Property a_int_id_reporteTecnico As Integer
            Get
                Return f_int("id_reporteTecnico")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_reporteTecnico", value)
            End Set
        End Property
        Public Property a_int_id_tipoProgramacion As Integer
            Get
                Return f_int("id_tipoProgramacion")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoProgramacion", value)
            End Set
        End Property
        ''' <summary>
        ''' The constructor's user argument goes to tabla, while this property writes the id_usuario
        ''' column; this class does not copy one into the other.
        ''' </summary>
        Public Property a_int_id_usuario As Integer
            Get
                Return f_int("id_usuario")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuario", value)
            End Set
        End Property
        Public Property a_str_comentario As String
            Get
                Return f_str("comentario")
            End Get
            Set(ByVal value As String)
                s_valor("comentario", value)
            End Set
        End Property
        Public Property a_str_programacion As String
            Get
                Return f_str("programacion")
            End Get
            Set(ByVal value As String)
                s_valor("programacion", value)
            End Set
        End Property
        ''' <summary>
        ''' Read with the same f_dat accessor as desde_fh; where a property is declared has no
        ''' effect on which column it reaches.
        ''' </summary>
        Public Property a_dat_hasta_fh As Date
            Get
                Return f_dat("hasta_fh")
            End Get
            Set(ByVal value As Date)
                s_valor("hasta_fh", value)
            End Set
        End Property
        ''' <summary>
        ''' Shared reader over ort_programacion, with the arguments forwarded unchanged.
        ''' </summary>
        Public Shared Function f_dttort_programaciones(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ort_programacion", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row with text columns numero, reporteTecnico, reporteTecnico_codigo, trabajos,
    ''' recomendaciones and compromisos, plus the Integer link id_gasto; all are stored as given.
    ''' </summary>
    <Serializable()>
    Public Class ort_reporteTecnico
        Inherits tabla
        ''' <summary>El código la llama con el usuario de un registro nuevo o con el id de uno existente (ver tabla).</summary>
        Public Sub New(ByVal p_int_idUsuarioOId As Integer)
            ' Among the classes shown, this is the only one-argument constructor that passes True
            ' to the base, so New(x) here does not behave like New(x) on its siblings, and any
            ' change to how tabla handles that flag affects only this class.
            MyBase.New(p_int_idUsuarioOId, True)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' id_gasto is written as given; this class neither creates nor checks the row it points
        ''' at.
        ''' </summary>
        Public Property a_int_id_gasto As Integer
            Get
                Return f_int("id_gasto")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_gasto", value)
            End Set
        End Property
        ''' <summary>
        ''' The free-text columns are independent, and none is filled from another.
        ''' </summary>
        Public Property a_str_compromisos As String
            Get
                Return f_str("compromisos")
            End Get
            Set(ByVal value As String)
                s_valor("compromisos", value)
            End Set
        End Property
        ''' <summary>
        ''' numero is a String; no numbering or uniqueness is assigned by this class.
        ''' </summary>
        Public Property a_str_numero As String
            Get
                Return f_str("numero")
            End Get
            Set(ByVal value As String)
                s_valor("numero", value)
            End Set
        End Property
        Public Property a_str_recomendaciones As String
            Get
                Return f_str("recomendaciones")
            End Get
            Set(ByVal value As String)
                s_valor("recomendaciones", value)
            End Set
        End Property
        Public Property a_str_reporteTecnico As String
            Get
                Return f_str("reporteTecnico")
            End Get
            Set(ByVal value As String)
                s_valor("reporteTecnico", value)
            End Set
        End Property
        Public Property a_str_reporteTecnico_codigo As String
            Get
                Return f_str("reporteTecnico_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("reporteTecnico_codigo", value)
            End Set
        End Property
        Public Property a_str_trabajos As String
            Get
                Return f_str("trabajos")
            End Get
            Set(ByVal value As String)
                s_valor("trabajos", value)
            End Set
        End Property
        Public Shared Function f_dttort_reporteTecnicos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ort_reporteTecnico", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Links a report to a document through two Integers plus a text note; each row holds one
    ''' id_documento.ot, so a report tied to documents 11 and 12 needs two rows, each with
    ''' id_reporteTecnico set to that report's id.
    ''' </summary>
    <Serializable()>
    Public Class ort_reporteTecnico_ot
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Uses the dotted key "id_documento.ot" as in ort_programacion; copy it exactly when
        ''' adding code that names this column.
        ''' </summary>
        Public Property a_int_id_documento_ot As Integer
            Get
                Return f_int("id_documento.ot")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento.ot", value)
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
        Public Property a_str_observaciones As String
            Get
                Return f_str("observaciones")
            End Get
            Set(ByVal value As String)
                s_valor("observaciones", value)
            End Set
        End Property
        ''' <summary>
        ''' Shared reader over ort_reporteTecnico_ot, with the arguments forwarded unchanged.
        ''' </summary>
        Public Shared Function f_dttort_reporteTecnico_otes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ort_reporteTecnico_ot", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
