Imports System.Data.Common
Imports MySqlConnector

Namespace capadatos.samm_datos

    ''' <summary>Nombre de la cadena de conexión del web.config.</summary>
    Public Class conexion
        Public Function f_str_cadenaConexion() As String
            Return "samm"
        End Function

        Public Shared Function f_obj_abrir() As MySqlConnection
            Dim l_obj_cnx As New MySqlConnection(ConfigurationManager.ConnectionStrings(New conexion().f_str_cadenaConexion).ConnectionString)
            l_obj_cnx.Open()
            Return l_obj_cnx
        End Function
    End Class

    ''' <summary>El acceso a la base como lo nombran las páginas (samm_datos.Idae), con los literales de fecha que pegan en su SQL.</summary>
    Public Class Idae
        Inherits capadatos.Idae

        ''' <summary>Fecha como literal SQL ('aaaa-mm-dd').</summary>
        Public Shared Function f_str_fechaBD(ByVal p_dat_fecha As Date) As String
            Return "'" & p_dat_fecha.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>Fecha y hora como literal SQL ('aaaa-mm-dd hh:mm:ss').</summary>
        Public Shared Function f_str_fechaBD_hora(ByVal p_dat_fecha As Date) As String
            Return "'" & p_dat_fecha.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>Las claves (k) guardadas en _idae, una por fila.</summary>
        Public Shared Function f_strV_getKeys() As String(,)
            Dim l_dtt As DataTable = f_dtt_consultar("select k from _idae order by k")
            Dim l_strV(l_dtt.Rows.Count - 1, 0) As String
            For l_int_i As Integer = 0 To l_dtt.Rows.Count - 1
                l_strV(l_int_i, 0) = CStr(l_dtt.Rows(l_int_i)(0))
            Next
            Return l_strV
        End Function
    End Class

    ''' <summary>El mismo acceso con el nombre que usan algunas páginas.</summary>
    Public Class Quavavan
        Inherits Idae

        Public Shared Shadows Function f_str_fechaBD(ByVal p_dat_fecha As Date) As String
            Return Idae.f_str_fechaBD(p_dat_fecha)
        End Function
    End Class

    Public Class tablas
        ''' <summary>Corre una consulta (o "exec procedimiento ...") armada por la página y devuelve sus filas.</summary>
        Public Shared Function f_dtt_ejecutarcomando(ByVal p_str_sql As String) As DataTable
            Return Idae.f_dtt_consultar(p_str_sql)
        End Function

        ''' <summary>Las tablas de la base (columna tabla): True sólo tablas, False sólo vistas, UseDefault todas.</summary>
        Public Shared Function f_dtt_tablas(ByVal p_tri_tablas As TriState) As DataTable
            Return Idae.f_dtt_consultar("select table_name as tabla from information_schema.tables where table_schema = database() and (@p0 = 0 or (@p0 = 1) = (table_type = 'BASE TABLE')) order by table_name", If(p_tri_tablas = TriState.UseDefault, 0, If(p_tri_tablas = TriState.True, 1, 2)))
        End Function
    End Class

    Public Class columnas
        ''' <summary>Columnas con que se busca un registro de cada tabla (tabla, columna): las de índices únicos y la que lleva el nombre de la tabla (ter_tercero.tercero).</summary>
        Public Shared Function f_dtt_columnasClave() As DataTable
            Return Idae.f_dtt_consultar("select table_name as tabla, column_name as columna from information_schema.statistics where table_schema = database() and non_unique = 0 and index_name <> 'PRIMARY' " &
                "union select c.table_name, c.column_name from information_schema.columns c join information_schema.tables t on t.table_schema = c.table_schema and t.table_name = c.table_name " &
                "where c.table_schema = database() and t.table_type = 'BASE TABLE' and c.column_name = substring(c.table_name, locate('_', c.table_name) + 1)")
        End Function
    End Class

End Namespace

Namespace capadatos

    ''' <summary>Acceso a la base: consultas con parámetros @p0, @p1 … y la traducción de las formas de SQL Server que trae el código.</summary>
    Public Class Idae

        ''' <summary>Lleva a MariaDB las formas de SQL Server de los fragmentos del código (único lugar donde se traducen).</summary>
        Public Shared Function f_str_traducirSQL(ByVal p_str_sql As String) As String
            Dim l_str As String = p_str_sql
            l_str = Regex.Replace(l_str, "\bisnull\s*\(", "ifnull(", RegexOptions.IgnoreCase)
            l_str = Regex.Replace(l_str, "\bgetdate\s*\(\s*\)", "now()", RegexOptions.IgnoreCase)
            l_str = Regex.Replace(l_str, "\blen\s*\(", "char_length(", RegexOptions.IgnoreCase)
            Return l_str
        End Function

        Private Shared Function f_obj_comando(ByVal p_obj_cnx As MySqlConnection, ByVal p_str_sql As String, ByVal p_objV_parametros() As Object, Optional ByVal p_obj_tx As DbTransaction = Nothing) As MySqlCommand
            Dim l_obj_cmd As New MySqlCommand(f_str_traducirSQL(p_str_sql), p_obj_cnx, TryCast(p_obj_tx, MySqlTransaction))
            For l_int_i As Integer = 0 To p_objV_parametros.Length - 1
                l_obj_cmd.Parameters.AddWithValue("@p" & l_int_i, If(p_objV_parametros(l_int_i), DBNull.Value))
            Next
            Return l_obj_cmd
        End Function

        Public Shared Function f_dtt_consultar(ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As DataTable
            Dim l_dtt As New DataTable
            Using l_obj_cnx As MySqlConnection = samm_datos.conexion.f_obj_abrir()
                Using l_obj_lector As MySqlDataReader = f_obj_comando(l_obj_cnx, p_str_sql, p_objV_parametros).ExecuteReader()
                    l_dtt.Load(l_obj_lector)
                End Using
            End Using
            Return l_dtt
        End Function

        ''' <summary>Ejecuta un comando; devuelve "" o el mensaje del error.</summary>
        Public Shared Function f_str_ejecutarComandoSQL(ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As String
            Return f_str_ejecutar(Nothing, p_str_sql, p_objV_parametros)
        End Function

        Public Shared Function f_str_ejecutar(ByVal p_obj_tx As DbTransaction, ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As String
            Try
                f_lng_ejecutar(p_obj_tx, p_str_sql, p_objV_parametros)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Ejecuta un comando (en la transacción si la hay) y devuelve el último id insertado.</summary>
        Public Shared Function f_lng_ejecutar(ByVal p_obj_tx As DbTransaction, ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As Long
            If p_obj_tx IsNot Nothing Then
                Dim l_obj_cmd As MySqlCommand = f_obj_comando(CType(p_obj_tx.Connection, MySqlConnection), p_str_sql, p_objV_parametros, p_obj_tx)
                l_obj_cmd.ExecuteNonQuery()
                Return l_obj_cmd.LastInsertedId
            End If
            Using l_obj_cnx As MySqlConnection = samm_datos.conexion.f_obj_abrir()
                Dim l_obj_cmd As MySqlCommand = f_obj_comando(l_obj_cnx, p_str_sql, p_objV_parametros)
                l_obj_cmd.ExecuteNonQuery()
                Return l_obj_cmd.LastInsertedId
            End Using
        End Function
    End Class

End Namespace
