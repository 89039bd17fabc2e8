Imports System.Data.Common

' Tablas del módulo alquileres (alq_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' Holds one rate row, linked to a document item through a_int_id_itemdocumento and to a rental
    ''' detail through a_int_id_detalleAlquiler. Each property reads and writes one column by the
    ''' exact string key it passes to f_int, f_str, f_dbl and s_valor. Renaming a property leaves
    ''' the column untouched, but changing a key string changes which column is used.
    ''' </summary>
    <Serializable()>
    Public Class alq_tarifa
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_itemdocumento As Integer
            Get
                Return f_int("id_itemdocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_itemdocumento", value)
            End Set
        End Property
        Public Property a_int_id_detalleAlquiler As Integer
            Get
                Return f_int("id_detalleAlquiler")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_detalleAlquiler", value)
            End Set
        End Property
        Public Property a_int_id_tipotarifa As Integer
            Get
                Return f_int("id_tipotarifa")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipotarifa", value)
            End Set
        End Property
        ''' <summary>
        ''' Hours included and the rate itself are read and written as text, while cantidadincluida
        ''' goes through f_dbl as a Double, so any arithmetic on the first two needs parsing from
        ''' the string.
        ''' </summary>
        Public Property a_str_horasincluidas As String
            Get
                Return f_str("horasincluidas")
            End Get
            Set(ByVal value As String)
                s_valor("horasincluidas", value)
            End Set
        End Property
        Public Property a_str_tarifa As String
            Get
                Return f_str("tarifa")
            End Get
            Set(ByVal value As String)
                s_valor("tarifa", value)
            End Set
        End Property
        Public Property a_dbl_cantidadincluida As Double
            Get
                Return f_dbl("cantidadincluida")
            End Get
            Set(ByVal value As Double)
                s_valor("cantidadincluida", value)
            End Set
        End Property
        ''' <summary>
        ''' Filter, order, columns and eid each default to an empty string and reach f_dtt_leer
        ''' unchanged and in the same order, together with the name alq_tarifa.
        ''' </summary>
        Public Shared Function f_dttalq_tarifas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("alq_tarifa", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
