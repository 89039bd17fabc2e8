Imports System.Data.Common

' Tablas del módulo interfaz (gui_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' Holds a single text code column; both constructors pass straight to tabla, the one-argument
    ''' form with only the user id and the two-argument form with the row id first and the user id
    ''' second.
    ''' </summary>
    <Serializable()>
    Public Class gui_ayuda
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Argument order is id then user, matching the base call; both are Integer, so a swapped
        ''' call still compiles but hands tabla the wrong row id.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The string literal is the only link between this property and its column, so renaming
        ''' the property changes nothing stored, while changing the literal redirects both get and
        ''' set.
        ''' </summary>
        Public Property a_str_ayuda_codigo As String
            Get
                Return f_str("ayuda_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("ayuda_codigo", value)
            End Set
        End Property
        ''' <summary>
        ''' Returns a DataTable, not gui_ayuda instances; it reads through the shared f_dtt_leer
        ''' with the table name gui_ayuda and the caller's filter, order, column list and eid
        ''' strings.
        ''' </summary>
        Public Shared Function f_dttgui_ayudas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gui_ayuda", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A row with one Boolean flag and two text columns; values go through f_bol, f_str and s_valor
    ''' keyed by column name.
    ''' </summary>
    <Serializable()>
    Public Class gui_bloqueHome
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_actualizacion As Boolean
            Get
                Return f_bol("actualizacion")
            End Get
            Set(ByVal value As Boolean)
                s_valor("actualizacion", value)
            End Set
        End Property
        ''' <summary>
        ''' Getter and setter use the same literal; if only one were changed, the property would
        ''' read one column and write another.
        ''' </summary>
        Public Property a_str_filtro As String
            Get
                Return f_str("filtro")
            End Get
            Set(ByVal value As String)
                s_valor("filtro", value)
            End Set
        End Property
        Public Property a_str_nombreControl As String
            Get
                Return f_str("nombreControl")
            End Get
            Set(ByVal value As String)
                s_valor("nombreControl", value)
            End Set
        End Property
        Public Shared Function f_dttgui_bloqueHomes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gui_bloqueHome", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Detail row tied to a gui_bloqueHome through the Integer column id_bloqueHome; the link is
    ''' only a number set by the caller, with no lookup or check here.
    ''' </summary>
    <Serializable()>
    Public Class gui_detalleBloqueHome
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' estrategiaFecha, ordenResultados and tipoCampo are plain Integers; the meaning of each
        ''' value is not defined in this class, so any Integer is stored as given.
        ''' </summary>
        Public Property a_int_estrategiaFecha As Integer
            Get
                Return f_int("estrategiaFecha")
            End Get
            Set(ByVal value As Integer)
                s_valor("estrategiaFecha", value)
            End Set
        End Property
        ''' <summary>
        ''' The class never fills this itself; the caller copies the parent block's id, for example
        ''' 4, so that this detail row and block 4 share that number.
        ''' </summary>
        Public Property a_int_id_bloqueHome As Integer
            Get
                Return f_int("id_bloqueHome")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_bloqueHome", value)
            End Set
        End Property
        Public Property a_int_itemsTab As Integer
            Get
                Return f_int("itemsTab")
            End Get
            Set(ByVal value As Integer)
                s_valor("itemsTab", value)
            End Set
        End Property
        Public Property a_int_ordenResultados As Integer
            Get
                Return f_int("ordenResultados")
            End Get
            Set(ByVal value As Integer)
                s_valor("ordenResultados", value)
            End Set
        End Property
        Public Property a_int_tipoCampo As Integer
            Get
                Return f_int("tipoCampo")
            End Get
            Set(ByVal value As Integer)
                s_valor("tipoCampo", value)
            End Set
        End Property
        Public Property a_str_detalleBloqueHome As String
            Get
                Return f_str("detalleBloqueHome")
            End Get
            Set(ByVal value As String)
                s_valor("detalleBloqueHome", value)
            End Set
        End Property
        ''' <summary>
        ''' Text column separate from detalleBloqueHome; the two are independent, and setting one
        ''' leaves the other unchanged.
        ''' </summary>
        Public Property a_str_detalleBloqueHome_codigo As String
            Get
                Return f_str("detalleBloqueHome_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("detalleBloqueHome_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttgui_detalleBloqueHomes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gui_detalleBloqueHome", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Declares no column properties, so its values are reachable only through the shared reader's
    ''' DataTable or whatever tabla exposes; it still offers the same two constructors as its
    ''' siblings.
    ''' </summary>
    <Serializable()>
    Public Class gui_funcionalidad
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttgui_funcionalidades(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gui_funcionalidad", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Single text column keyed "Texto", the only key in this module that starts with a capital
    ''' letter; copy it exactly as written wherever the column is named.
    ''' </summary>
    <Serializable()>
    Public Class gui_textoDefecto
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_Texto As String
            Get
                Return f_str("Texto")
            End Get
            Set(ByVal value As String)
                s_valor("Texto", value)
            End Set
        End Property
        ''' <summary>
        ''' Same forwarding as the other readers, here with the table name gui_textoDefecto.
        ''' </summary>
        Public Shared Function f_dttgui_textoDefectos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gui_textoDefecto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
