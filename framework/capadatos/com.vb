Imports System.Data.Common

' Tablas del módulo comisiones (com_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' Holds a discount range, as Double columns, together with two Integer keys. The minimum and
    ''' maximum are set through separate setters, and this class never compares them.
    ''' </summary>
    <Serializable()>
    Public Class com_comision
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dbl_descuentoMaximo As Double
            Get
                Return f_dbl("descuentoMaximo")
            End Get
            Set(ByVal value As Double)
                s_valor("descuentoMaximo", value)
            End Set
        End Property
        Public Property a_dbl_descuentoMinimo As Double
            Get
                Return f_dbl("descuentoMinimo")
            End Get
            Set(ByVal value As Double)
                s_valor("descuentoMinimo", value)
            End Set
        End Property
        Public Property a_int_id_cargo As Integer
            Get
                Return f_int("id_cargo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_cargo", value)
            End Set
        End Property
        Public Property a_int_id_subTipoCatalogo As Integer
            Get
                Return f_int("id_subTipoCatalogo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_subTipoCatalogo", value)
            End Set
        End Property
        ''' <summary>
        ''' The method name is plural, but the literal passed to f_dtt_leer is the singular
        ''' "com_comision". The literal decides which table is read.
        ''' </summary>
        Public Shared Function f_dttcom_comisiones(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("com_comision", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
