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

        ''' <summary>
        ''' Lleva a MariaDB las formas de SQL Server de los fragmentos del código (único lugar donde se traducen):
        ''' dbo., exec, convert, cast a varchar, dateadd, datediff, datepart, isnull, getdate, len, top n, el +
        ''' entre textos, el número pegado a and/or, bit = 'True', fecha = 0 (fecha vacía) y los nombres de más de 64 caracteres (ver f_str_nombreCorto).
        ''' </summary>
        Public Shared Function f_str_traducirSQL(ByVal p_str_sql As String) As String
            Const l_enu_ignorarMayusculas As RegexOptions = RegexOptions.IgnoreCase
            Dim l_str As String = Regex.Replace(p_str_sql, "\bdbo\.", "", l_enu_ignorarMayusculas)
            l_str = Regex.Replace(l_str, "^\s*exec\s+([\w.]+)\s*(.*?)\s*$", "call $1($2)", l_enu_ignorarMayusculas Or RegexOptions.Singleline)
            l_str = Regex.Replace(l_str, "^\s*(?:create|alter)\s+proc(?:edure)?\s+(?:\[dbo\]\.)?\[?(\w+)\]?\s*(\(\s*@.*?\)|@.*?)?\s+as\s+(.*)$", AddressOf f_str_procedimiento, l_enu_ignorarMayusculas Or RegexOptions.Singleline)
            l_str = f_str_reemplazarLlamadas(l_str, "convert", AddressOf f_str_convert)
            l_str = f_str_reemplazarLlamadas(l_str, "dateadd", Function(a) "date_add(" & a(2) & ", interval (" & a(1) & ") " & f_str_unidad(a(0)) & ")")
            l_str = f_str_reemplazarLlamadas(l_str, "datediff", Function(a) "timestampdiff(" & f_str_unidad(a(0)) & ", " & a(1) & ", " & a(2) & ")")
            l_str = f_str_reemplazarLlamadas(l_str, "datepart", Function(a) If(f_str_unidad(a(0)) = "week" AndAlso a(0).ToLower.StartsWith("iso"), "week(" & a(1) & ", 3)", f_str_unidad(a(0)) & "(" & a(1) & ")"))
            l_str = Regex.Replace(l_str, "\bas\s+n?varchar\s*(\(\s*\d+\s*\))?\s*\)", "as char$1)", l_enu_ignorarMayusculas)
            l_str = Regex.Replace(l_str, "\bisnull\s*\(", "ifnull(", l_enu_ignorarMayusculas)
            ' SQL Server separa un número pegado a and/or ("eid=01and config=…"); MariaDB lo leería como un nombre.
            l_str = Regex.Replace(l_str, "([=<>]\s*\d+)(and|or)\b", "$1 $2", l_enu_ignorarMayusculas)
            ' Un bit de SQL Server se compara con 'True'/'False'; en MariaDB vale tanto para los sí/no (1/0) como para textos.
            l_str = Regex.Replace(l_str, "(\[[^\]]+\]|\b[A-Za-z_][\w.]*)\s*=\s*'(true|false)'", Function(m) "cast(" & m.Groups(1).Value & " as char) in ('" & If(m.Groups(2).Value.ToLower = "true", "1", "0") & "', '" & m.Groups(2).Value & "')", l_enu_ignorarMayusculas)
            l_str = Regex.Replace(l_str, "\bgetdate\s*\(\s*\)", "now()", l_enu_ignorarMayusculas)
            ' Los sí/no de SQL Server escritos como texto ('true', 'false') son 1 y 0 en las columnas tinyint.
            l_str = Regex.Replace(l_str, "=\s*'(true|false)'", Function(m) If(m.Groups(1).Value.ToLower = "true", "= 1", "= 0"), l_enu_ignorarMayusculas)
            l_str = Regex.Replace(l_str, "\blen\s*\(", "char_length(", l_enu_ignorarMayusculas)
            ' SQL Server separa un número pegado a and/or ("id = 21and ..."); MariaDB no.
            l_str = Regex.Replace(l_str, "(?<=[\s=(,<>])(\d+)(and|or)\b", "$1 $2", l_enu_ignorarMayusculas)
            l_str = f_str_top(l_str)
            l_str = f_str_concatenar(l_str)
            l_str = Regex.Replace(l_str, "((?:\[[^\]]*|\b[\w.]*)_f[fh]\]?)\s*=\s*0\b", "ifnull($1, 0) = 0", l_enu_ignorarMayusculas)
            ' En MariaDB "#" abre un comentario también dentro de corchetes: el alias [#] va entre comillas invertidas.
            l_str = l_str.Replace("[#]", "`#`")
            Return Regex.Replace(l_str, "\[[^\]]{65,}\]|\b[A-Za-z_]\w{64,}", Function(m) If(m.Value.StartsWith("["), "[" & f_str_nombreCorto(m.Value.Trim("["c, "]"c)) & "]", f_str_nombreCorto(m.Value)))
        End Function

        ''' <summary>
        ''' Un procedimiento de SQL Server, "CREATE|ALTER PROCEDURE [dbo].[x] @a int AS cuerpo" (también con sus parámetros
        ''' entre paréntesis), es en MariaDB "create or replace procedure x(a int) cuerpo": los parámetros pierden su @, también
        ''' en el cuerpo.
        ''' </summary>
        Private Shared Function f_str_procedimiento(ByVal p_obj_m As Match) As String
            Dim l_str_parametros As String = Regex.Replace(p_obj_m.Groups(2).Value, "^\((.*)\)$", "$1", RegexOptions.Singleline)
            Dim l_str_cuerpo As String = p_obj_m.Groups(3).Value
            Dim l_strV_nombres As String() = Regex.Matches(l_str_parametros, "@(\w+)").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray
            If l_strV_nombres.Length > 0 Then l_str_cuerpo = Regex.Replace(l_str_cuerpo, "@(" & String.Join("|", l_strV_nombres) & ")\b", "$1", RegexOptions.IgnoreCase)
            Return "create or replace procedure " & p_obj_m.Groups(1).Value & "(" & l_str_parametros.Replace("@", "") & ") " & l_str_cuerpo
        End Function

        ''' <summary>MariaDB no admite nombres de columna de más de 64 caracteres: las vistas los acortan así.</summary>
        Public Shared Function f_str_nombreCorto(ByVal p_str_nombre As String) As String
            Return If(p_str_nombre.Length <= 64, p_str_nombre, p_str_nombre.Substring(0, 40) & "__" & p_str_nombre.Substring(p_str_nombre.Length - 22))
        End Function

        ''' <summary>Unidad de fecha de SQL Server (yyyy, mm, dd, hh, mi, ss, iso_week …) como la nombra MariaDB.</summary>
        Private Shared Function f_str_unidad(ByVal p_str As String) As String
            Select Case p_str.Trim.ToLower
                Case "year", "yy", "yyyy" : Return "year"
                Case "quarter", "qq", "q" : Return "quarter"
                Case "month", "mm", "m" : Return "month"
                Case "week", "wk", "ww", "iso_week", "isowk", "isoww" : Return "week"
                Case "hour", "hh" : Return "hour"
                Case "minute", "mi", "n" : Return "minute"
                Case "second", "ss", "s" : Return "second"
                Case "weekday", "dw" : Return "dayofweek"
                Case "dayofyear", "dy", "y" : Return "dayofyear"
                Case Else : Return "day"
            End Select
        End Function

        ''' <summary>convert(tipo, valor[, estilo]) de SQL Server: a texto (estilos 103, 108, 120), a fecha (estilo 103) o a número.</summary>
        Private Shared Function f_str_convert(ByVal p_strV As List(Of String)) As String
            Dim l_mch As Match = Regex.Match(p_strV(0).Trim, "^(\w+)\s*(\(\s*(\d+)[^)]*\))?$")
            Dim l_str_tipo As String = l_mch.Groups(1).Value.ToLower
            Dim l_str_estilo As String = If(p_strV.Count > 2, p_strV(2).Trim, "")
            Dim l_str_formato As String = If(l_str_estilo = "103", "'%d/%m/%Y'", If(l_str_estilo = "108", "'%H:%i:%s'", If(l_str_estilo = "120", "'%Y-%m-%d %H:%i:%s'", "")))
            If l_str_tipo.EndsWith("char") Then
                If l_str_formato = "" Then Return "cast(" & p_strV(1) & " as char" & l_mch.Groups(2).Value & ")"
                Dim l_str_texto As String = "date_format(" & p_strV(1) & ", " & l_str_formato & ")"
                Return If(l_mch.Groups(3).Success, "left(" & l_str_texto & ", " & l_mch.Groups(3).Value & ")", l_str_texto)
            End If
            If l_str_tipo.Contains("date") OrElse l_str_tipo.Contains("time") Then
                Return If(l_str_formato = "", "cast(" & p_strV(1) & " as " & If(l_str_tipo = "date", "date", "datetime") & ")", "str_to_date(" & p_strV(1) & ", " & l_str_formato & ")")
            End If
            Return "cast(" & p_strV(1) & " as " & If(l_str_tipo.Contains("int"), "signed", If(l_str_tipo = "float" OrElse l_str_tipo = "real", "double", "decimal" & l_mch.Groups(2).Value)) & ")"
        End Function

        ''' <summary>Reemplaza cada llamado nombre(a, b, …) (de adentro hacia afuera) por lo que arma p_fun con sus argumentos.</summary>
        Private Shared Function f_str_reemplazarLlamadas(ByVal p_str_sql As String, ByVal p_str_nombre As String, ByVal p_fun As Func(Of List(Of String), String)) As String
            Dim l_mch As Match = Regex.Match(p_str_sql, "\b" & p_str_nombre & "\s*\(", RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)
            While l_mch.Success
                Dim l_lst As New List(Of String)
                Dim l_int_nivel As Integer = 0
                Dim l_int_inicio As Integer = l_mch.Index + l_mch.Length
                Dim l_int_i As Integer = l_int_inicio
                While l_int_i < p_str_sql.Length
                    Dim l_chr As Char = p_str_sql(l_int_i)
                    If l_chr = "'"c Then
                        l_int_i = p_str_sql.IndexOf("'"c, l_int_i + 1)
                        If l_int_i < 0 Then Return p_str_sql
                    ElseIf l_chr = "("c Then
                        l_int_nivel += 1
                    ElseIf (l_chr = ")"c OrElse l_chr = ","c) AndAlso l_int_nivel = 0 Then
                        l_lst.Add(p_str_sql.Substring(l_int_inicio, l_int_i - l_int_inicio))
                        l_int_inicio = l_int_i + 1
                        If l_chr = ")"c Then Exit While
                    ElseIf l_chr = ")"c Then
                        l_int_nivel -= 1
                    End If
                    l_int_i += 1
                End While
                If l_int_i >= p_str_sql.Length OrElse l_lst.Count < 2 Then Return p_str_sql
                p_str_sql = p_str_sql.Substring(0, l_mch.Index) & p_fun(l_lst) & p_str_sql.Substring(l_int_i + 1)
                l_mch = Regex.Match(p_str_sql.Substring(0, l_mch.Index), "\b" & p_str_nombre & "\s*\(", RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)
            End While
            Return p_str_sql
        End Function

        ''' <summary>select top n …: quita el top y pone limit n al final de la consulta (o de la subconsulta que lo tiene).</summary>
        Private Shared Function f_str_top(ByVal p_str_sql As String) As String
            Dim l_mch As Match = Regex.Match(p_str_sql, "\bselect\s+(distinct\s+)?top\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase)
            While l_mch.Success
                Dim l_int_nivel As Integer = 0
                Dim l_int_i As Integer = l_mch.Index + l_mch.Length
                While l_int_i < p_str_sql.Length AndAlso l_int_nivel >= 0
                    If p_str_sql(l_int_i) = "'"c Then l_int_i = p_str_sql.IndexOf("'"c, l_int_i + 1) : If l_int_i < 0 Then Return p_str_sql
                    If p_str_sql(l_int_i) = "("c Then l_int_nivel += 1
                    If p_str_sql(l_int_i) = ")"c Then l_int_nivel -= 1
                    l_int_i += 1
                End While
                Dim l_int_fin As Integer = If(l_int_nivel < 0, l_int_i - 1, p_str_sql.Length)
                p_str_sql = p_str_sql.Substring(0, l_mch.Index) & "select " & l_mch.Groups(1).Value & p_str_sql.Substring(l_mch.Index + l_mch.Length, l_int_fin - l_mch.Index - l_mch.Length) & " limit " & l_mch.Groups(2).Value & p_str_sql.Substring(l_int_fin)
                l_mch = Regex.Match(p_str_sql, "\bselect\s+(distinct\s+)?top\s*\(?\s*(\d+)\s*\)?", RegexOptions.IgnoreCase)
            End While
            Return p_str_sql
        End Function

        ''' <summary>
        ''' El + de SQL Server une textos cuando alguno de sus operandos es un texto ('…') o un cast a char: en cada
        ''' cadena de operandos unidos por + al mismo nivel de paréntesis que tenga uno así, los + pasan a ||.
        ''' </summary>
        Private Shared Function f_str_concatenar(ByVal p_str_sql As String) As String
            Dim l_lst As List(Of Match) = Regex.Matches(p_str_sql, "N?'(?:[^']|'')*'|\[[^\]]*\]|[()+]|[\w@#.]+|<>|!=|<=|>=|\S").Cast(Of Match).ToList
            Dim l_lst_mas As New List(Of Integer)
            Dim l_fun As Func(Of Integer, Integer) = Nothing
            ' l_fun recorre un nivel desde el token i y devuelve el índice del ")" que lo cierra (o el final).
            l_fun = Function(i)
                        Dim l_lst_cadena As New List(Of Integer)
                        Dim l_bol_texto As Boolean = False
                        While i < l_lst.Count AndAlso l_lst(i).Value <> ")"
                            Dim l_str_tok As String = l_lst(i).Value
                            Dim l_bol_operando As Boolean = True
                            If l_str_tok = "(" Then
                                Dim l_int_fin As Integer = l_fun(i + 1)
                                l_bol_texto = l_bol_texto OrElse (i > 0 AndAlso Regex.IsMatch(l_lst(i - 1).Value, "^(cast|convert|concat|left|right|substring|replace|ltrim|rtrim|upper|lower|date_format)$", RegexOptions.IgnoreCase) AndAlso
                                    (Not l_lst(i - 1).Value.Equals("cast", StringComparison.OrdinalIgnoreCase) OrElse Regex.IsMatch(String.Concat(l_lst.Skip(i).Take(l_int_fin - i + 1).Select(Function(m) m.Value & " ")), "\bas\s+char\b", RegexOptions.IgnoreCase)))
                                i = l_int_fin
                            ElseIf l_str_tok.EndsWith("'") Then
                                l_bol_texto = True
                            ElseIf l_str_tok = "+" Then
                                l_lst_cadena.Add(i)
                                l_bol_operando = False
                            ElseIf Not Regex.IsMatch(l_str_tok, "^[\w@#.\[]") Then
                                l_bol_operando = False
                            End If
                            ' La cadena sigue sólo si tras un operando viene un + (o si lo que sigue es un paréntesis de función).
                            Dim l_str_sig As String = If(i + 1 < l_lst.Count, l_lst(i + 1).Value, ")")
                            If Not (l_str_tok = "+" OrElse (l_bol_operando AndAlso (l_str_sig = "+" OrElse (l_str_sig = "(" AndAlso Regex.IsMatch(l_str_tok, "^\w"))))) Then
                                If l_bol_texto Then l_lst_mas.AddRange(l_lst_cadena)
                                l_lst_cadena.Clear()
                                l_bol_texto = False
                            End If
                            i += 1
                        End While
                        If l_bol_texto Then l_lst_mas.AddRange(l_lst_cadena)
                        Return i
                    End Function
            Dim l_int_pos As Integer = 0
            While l_int_pos < l_lst.Count
                l_int_pos = l_fun(l_int_pos) + 1
            End While
            For Each l_int As Integer In l_lst_mas.OrderByDescending(Function(x) x)
                p_str_sql = p_str_sql.Substring(0, l_lst(l_int).Index) & "||" & p_str_sql.Substring(l_lst(l_int).Index + 1)
            Next
            Return p_str_sql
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
                ' Como la tabla que llena un adaptador: sin las restricciones del esquema (el código agrega filas propias).
                l_dtt.PrimaryKey = Nothing
                l_dtt.Constraints.Clear()
                For Each l_col As DataColumn In l_dtt.Columns
                    l_col.AllowDBNull = True
                    l_col.ReadOnly = False
                    l_col.AutoIncrement = False
                Next
            End Using
            ' El largo que Load toma del esquema (0 para un literal '') no deja a las páginas llenar esas columnas.
            For Each l_col As DataColumn In l_dtt.Columns
                If l_col.DataType Is GetType(String) Then l_col.MaxLength = -1
            Next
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
