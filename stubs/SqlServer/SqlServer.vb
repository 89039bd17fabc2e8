' Sustituto de System.Data.SqlClient y de Microsoft.Practices.EnterpriseLibrary.Data (que NuGet no sirve para
' este uso) para la consola SQL de 035 query.aspx, que habla con SQL Server directamente. Aquí no hay SQL Server:
' las mismas clases llevan sus órdenes a la base MariaDB de la cadena de conexión del sitio, con las formas de
' SQL Server traducidas por capadatos.Idae y los catálogos sys.sql_modules / sys.objects leídos de sus vistas
' (view_sys_sql_modules, view_sys_objects). Se compila dentro de samm_web y de App: el compilador toma la clase del
' propio proyecto antes que la de System.Data.
Imports System.Data.Common
Imports MySqlConnector

Namespace Global.System.Data.SqlClient

    Public Class SqlConnection
        Inherits DbConnection
        Friend ReadOnly m_cnx As New MySqlConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_str_cadena As String)
            m_cnx.ConnectionString = p_str_cadena
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return m_cnx.ConnectionString
            End Get
            Set(ByVal value As String)
                m_cnx.ConnectionString = value
            End Set
        End Property
        Public Overrides ReadOnly Property Database As String
            Get
                Return m_cnx.Database
            End Get
        End Property
        Public Overrides ReadOnly Property DataSource As String
            Get
                Return m_cnx.DataSource
            End Get
        End Property
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return m_cnx.ServerVersion
            End Get
        End Property
        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return m_cnx.State
            End Get
        End Property
        Public Overrides Sub ChangeDatabase(ByVal p_str_base As String)
            m_cnx.ChangeDatabase(p_str_base)
        End Sub
        Public Overrides Sub Close()
            m_cnx.Close()
        End Sub
        Public Overrides Sub Open()
            m_cnx.Open()
        End Sub
        Protected Overrides Function BeginDbTransaction(ByVal p_enu_nivel As IsolationLevel) As DbTransaction
            Return m_cnx.BeginTransaction(p_enu_nivel)
        End Function
        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New SqlCommand("", Me)
        End Function
    End Class

    Public Class SqlCommand
        Inherits DbCommand
        Private ReadOnly m_cmd As New MySqlCommand
        Private m_cnx As SqlConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_str_texto As String, ByVal p_cnx As SqlConnection)
            CommandText = p_str_texto
            DbConnection = p_cnx
        End Sub

        ''' <summary>El texto en la forma de MariaDB: traducido por la capa de datos y con los catálogos de SQL Server en sus vistas.</summary>
        Private Sub s_prepararTexto()
            m_cmd.CommandText = Regex.Replace(capadatos.Idae.f_str_traducirSQL(CommandText), "\bsys\.(sql_modules|objects)\b", "view_sys_$1", RegexOptions.IgnoreCase)
        End Sub

        Public Overrides Property CommandText As String
        Public Overrides Property CommandTimeout As Integer
            Get
                Return m_cmd.CommandTimeout
            End Get
            Set(ByVal value As Integer)
                m_cmd.CommandTimeout = value
            End Set
        End Property
        Public Overrides Property CommandType As CommandType
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource
        Protected Overrides Property DbConnection As DbConnection
            Get
                Return m_cnx
            End Get
            Set(ByVal value As DbConnection)
                m_cnx = CType(value, SqlConnection)
                m_cmd.Connection = If(m_cnx Is Nothing, Nothing, m_cnx.m_cnx)
            End Set
        End Property
        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return m_cmd.Parameters
            End Get
        End Property
        Public Shadows ReadOnly Property Parameters As MySqlParameterCollection
            Get
                Return m_cmd.Parameters
            End Get
        End Property
        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return m_cmd.Transaction
            End Get
            Set(ByVal value As DbTransaction)
                m_cmd.Transaction = CType(value, MySqlTransaction)
            End Set
        End Property
        Public Overrides Sub Cancel()
            m_cmd.Cancel()
        End Sub
        Public Overrides Sub Prepare()
        End Sub
        Public Overrides Function ExecuteNonQuery() As Integer
            s_prepararTexto()
            Return m_cmd.ExecuteNonQuery()
        End Function
        Public Overrides Function ExecuteScalar() As Object
            s_prepararTexto()
            Return m_cmd.ExecuteScalar()
        End Function
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return m_cmd.CreateParameter()
        End Function
        Protected Overrides Function ExecuteDbDataReader(ByVal p_enu_comportamiento As CommandBehavior) As DbDataReader
            s_prepararTexto()
            Return m_cmd.ExecuteReader(p_enu_comportamiento)
        End Function
    End Class

    Public Class SqlDataAdapter
        Public ReadOnly Property SelectCommand As SqlCommand

        Public Sub New(ByVal p_str_consulta As String, ByVal p_str_cadena As String)
            SelectCommand = New SqlCommand(p_str_consulta, New SqlConnection(p_str_cadena))
        End Sub

        ''' <summary>Llena la tabla con el resultado de la consulta; devuelve las filas leídas.</summary>
        Public Function Fill(ByVal p_dtt As DataTable) As Integer
            Using l_cnx As DbConnection = SelectCommand.Connection
                l_cnx.Open()
                Using l_obj_lector As DbDataReader = SelectCommand.ExecuteReader()
                    p_dtt.Load(l_obj_lector)
                End Using
            End Using
            Return p_dtt.Rows.Count
        End Function
    End Class

End Namespace

Namespace Global.Microsoft.Practices.EnterpriseLibrary.Data

    ''' <summary>Base de datos de Enterprise Library: crea conexiones de la cadena y ejecuta comandos sobre ellas.</summary>
    Public MustInherit Class Database
        Private ReadOnly m_str_cadena As String

        Protected Sub New(ByVal p_str_cadena As String)
            m_str_cadena = p_str_cadena
        End Sub

        Public Function CreateConnection() As DbConnection
            Return New System.Data.SqlClient.SqlConnection(m_str_cadena)
        End Function

        Public Function ExecuteNonQuery(ByVal p_cmd As DbCommand) As Integer
            Using l_cnx As DbConnection = CreateConnection()
                l_cnx.Open()
                p_cmd.Connection = l_cnx
                Return p_cmd.ExecuteNonQuery()
            End Using
        End Function
    End Class

    Public Class GenericDatabase
        Inherits Database

        Public Sub New(ByVal p_str_cadena As String, ByVal p_obj_fabrica As DbProviderFactory)
            MyBase.New(p_str_cadena)
        End Sub
    End Class

End Namespace
