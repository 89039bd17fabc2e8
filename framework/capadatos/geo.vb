Imports System.Data.Common

' Tablas del módulo ubicaciones (geo_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' A row with two Double columns and one text column, each reached through the base accessors
    ''' by column name; the class adds no fields of its own, so what gets serialized is whatever
    ''' tabla holds.
    ''' </summary>
    <Serializable()>
    Public Class geo_ubicacion
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Latitud and longitud are stored independently; no range or pairing check happens here,
        ''' so each setter writes whatever Double it receives.
        ''' </summary>
        Public Property a_dbl_latitud As Double
            Get
                Return f_dbl("latitud")
            End Get
            Set(ByVal value As Double)
                s_valor("latitud", value)
            End Set
        End Property
        Public Property a_dbl_longitud As Double
            Get
                Return f_dbl("longitud")
            End Get
            Set(ByVal value As Double)
                s_valor("longitud", value)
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
        ''' Shared, so no instance is needed; it forwards the four optional strings unchanged and in
        ''' the same order to f_dtt_leer under the table name geo_ubicacion.
        ''' </summary>
        Public Shared Function f_dttgeo_ubicaciones(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("geo_ubicacion", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
