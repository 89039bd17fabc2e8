Imports System.Data.Common

' Tablas del módulo licencia (lic_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' A row pairing id_parametro with id_catalogo, written in bulk by f_str_actualizarXparametro
    ''' rather than through column properties, which this class does not declare.
    ''' </summary>
    <Serializable()>
    Public Class lic_catalogo_parametro
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Reads these rows as a DataTable; the reader adds no condition of its own, so limiting
        ''' the result to one parameter is up to the filter the caller passes.
        ''' </summary>
        Public Shared Function f_dttlic_catalogo_parametros(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("lic_catalogo_parametro", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activos, del parámetro, exactamente los elementos de catálogo dados.</summary>
        Public Function f_str_actualizarXparametro(ByVal p_intV_catalogos As Integer(), ByVal p_int_idParametro As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The parameter id goes in as a one-element array for the key column id_parametro, and
            ' the catalog ids become the value list for id_catalogo via f_lst_valores. With
            ' parameter 5 and catalogs {2, 7}, f_str_guardarRelacion receives "id_parametro", {5},
            ' {"id_catalogo"}, the list built from {2, 7}, and the eid, and its String result is
            ' returned unchanged.
            Return f_str_guardarRelacion("id_parametro", {p_int_idParametro}, {"id_catalogo"}, f_lst_valores(p_intV_catalogos), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row with an Integer catalog id and two text columns; the class neither generates nor
    ''' validates clave or serial and only stores what the setters receive.
    ''' </summary>
    <Serializable()>
    Public Class lic_licencia
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' id_catalogo is a plain Integer written as given; nothing here confirms that the catalog
        ''' row exists.
        ''' </summary>
        Public Property a_int_id_catalogo As Integer
            Get
                Return f_int("id_catalogo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo", value)
            End Set
        End Property
        ''' <summary>
        ''' clave and serial are separate columns; setting one leaves the other untouched.
        ''' </summary>
        Public Property a_str_clave As String
            Get
                Return f_str("clave")
            End Get
            Set(ByVal value As String)
                s_valor("clave", value)
            End Set
        End Property
        Public Property a_str_serial As String
            Get
                Return f_str("serial")
            End Get
            Set(ByVal value As String)
                s_valor("serial", value)
            End Set
        End Property
        Public Shared Function f_dttlic_licencias(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("lic_licencia", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Joins a license id and a parameter id with a text value and a Boolean flag; both ids are
    ''' plain Integers that the caller sets.
    ''' </summary>
    <Serializable()>
    Public Class lic_licencia_parametro
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' esParteSerial is only stored; this class never reads it to build or check the serial
        ''' held on lic_licencia.
        ''' </summary>
        Public Property a_bol_esParteSerial As Boolean
            Get
                Return f_bol("esParteSerial")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esParteSerial", value)
            End Set
        End Property
        Public Property a_int_id_licencia As Integer
            Get
                Return f_int("id_licencia")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_licencia", value)
            End Set
        End Property
        Public Property a_int_id_parametro As Integer
            Get
                Return f_int("id_parametro")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_parametro", value)
            End Set
        End Property
        ''' <summary>
        ''' The value is kept as text whatever the parameter is, so numeric or date values must be
        ''' converted by the caller both when writing and when reading.
        ''' </summary>
        Public Property a_str_valor As String
            Get
                Return f_str("valor")
            End Get
            Set(ByVal value As String)
                s_valor("valor", value)
            End Set
        End Property
        Public Shared Function f_dttlic_licencia_parametros(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("lic_licencia_parametro", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row with a name column and a separate code column; both are free text, set independently.
    ''' </summary>
    <Serializable()>
    Public Class lic_parametro
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_parametro As String
            Get
                Return f_str("parametro")
            End Get
            Set(ByVal value As String)
                s_valor("parametro", value)
            End Set
        End Property
        Public Property a_str_parametro_codigo As String
            Get
                Return f_str("parametro_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("parametro_codigo", value)
            End Set
        End Property
        ''' <summary>
        ''' Shared reader over the table lic_parametro, with the arguments forwarded unchanged.
        ''' </summary>
        Public Shared Function f_dttlic_parametros(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("lic_parametro", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
