' Arnés de las pruebas: el sitio en marcha (lo arranca ./test) usado por HTTP como lo usaría un
' navegador, la base MariaDB de la corrida y la carpeta de recogida del correo.
'
' Variables de entorno (las exporta ./test; sin ellas se toman las de ./start):
'   SAMM_URL   raíz del sitio, p. ej. http://127.0.0.1:8080
'   SAMM_DB    cadena de conexión MySqlConnector a la base samm, usuario samm
'   SAMM_MAIL  carpeta donde System.Net.Mail deja los .eml
'   SAMM_SITE  carpeta de la copia del sitio que sirve la corrida

Imports System.Globalization
Imports System.Net.Mail
Imports MySqlConnector

' El sitio y la base son compartidos: las pruebas corren una tras otra.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Holds the test harness's shared settings: the site root, the database connection, the mail
''' folder and the site folder, each read from the environment with a default. It also has database
''' helpers that open a fresh connection on every call, and helpers for the mail pickup folder.
''' </summary>
Public Module Sitio

    ''' <summary>
    ''' Trailing slashes are removed so f_str_url can join paths with exactly one "/". The value is
    ''' read again on each access, so a changed variable takes effect at once.
    ''' </summary>
    Public ReadOnly Property a_str_url As String
        Get
            Return f_str_entorno("SAMM_URL", "http://127.0.0.1:8080").TrimEnd("/"c)
        End Get
    End Property

    ''' <summary>
    ''' Every database helper uses this connection string. Each helper opens and closes its own
    ''' connection with it, so no connection outlives a single call.
    ''' </summary>
    Public ReadOnly Property a_str_db As String
        Get
            Return f_str_entorno("SAMM_DB", "Server=127.0.0.1;Port=3307;Database=samm;User ID=samm;Password=samm;SslMode=None;AllowUserVariables=true;CharSet=utf8mb4;ConvertZeroDateTime=true")
        End Get
    End Property

    ''' <summary>
    ''' The default is .run/mail under the repository root that f_str_repo finds.
    ''' </summary>
    Public ReadOnly Property a_str_mail As String
        Get
            Return f_str_entorno("SAMM_MAIL", Path.Combine(f_str_repo(), ".run", "mail"))
        End Get
    End Property

    ''' <summary>
    ''' Uses the same fallback scheme as a_str_mail, under .run/site of the repository root.
    ''' </summary>
    Public ReadOnly Property a_str_sitio As String
        Get
            Return f_str_entorno("SAMM_SITE", Path.Combine(f_str_repo(), ".run", "site"))
        End Get
    End Property

    ''' <summary>
    ''' Returns the variable's value unless it is missing or empty. In both of those cases the
    ''' default is used, so an empty variable cannot blank out a setting.
    ''' </summary>
    Private Function f_str_entorno(p_str_nombre As String, p_str_predeterminado As String) As String
        Dim l_str_valor = Environment.GetEnvironmentVariable(p_str_nombre)
        If String.IsNullOrEmpty(l_str_valor) Then Return p_str_predeterminado
        Return l_str_valor
    End Function

    ' Raíz del repositorio (donde está samm.sln), buscada hacia arriba desde las pruebas.
    Private Function f_str_repo() As String
        ' Starts at the test assembly's output folder and climbs parent folders until one contains
        ' samm.sln. For example, from <repo>/tests/bin/Debug/<target> it climbs four levels to
        ' <repo>.
        Dim l_obj_dir = New DirectoryInfo(AppContext.BaseDirectory)
        While l_obj_dir IsNot Nothing
            If File.Exists(Path.Combine(l_obj_dir.FullName, "samm.sln")) Then Return l_obj_dir.FullName
            l_obj_dir = l_obj_dir.Parent
        End While
        ' When no ancestor holds the solution file, it falls back to the process's current
        ' directory, so the .run defaults still resolve to some path.
        Return Directory.GetCurrentDirectory()
    End Function

    ' URL absoluta: "/forms/publica/login.aspx" o "forms/..." se cuelgan de SAMM_URL; una absoluta queda igual.
    Public Function f_str_url(p_str_ruta As String) As String
        If p_str_ruta.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse
           p_str_ruta.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then Return p_str_ruta
        ' Trimming leading slashes avoids a double slash. With root "<root>", both "/forms/x.aspx"
        ' and "forms/x.aspx" become "<root>/forms/x.aspx".
        Return a_str_url & "/" & p_str_ruta.TrimStart("/"c)
    End Function

    ' ------------------------------------------------------------------ base de datos

    ' Consulta a la base de la corrida. Parámetros por nombre: f_dtt_consulta("... where id = @id", {"@id", 3})
    ' (pares nombre, valor) o sin ellos.
    Public Function f_dtt_consulta(p_str_sql As String, ParamArray p_obj_parametros As Object()) As DataTable
        ' The connection belongs to this call alone and is closed when the Using ends, so queries
        ' and tests share no connection state.
        Using l_obj_con As New MySqlConnection(a_str_db)
            l_obj_con.Open()
            Using l_obj_cmd = f_obj_comando(l_obj_con, p_str_sql, p_obj_parametros)
                Dim l_dtt As New DataTable()
                Using l_obj_lector = l_obj_cmd.ExecuteReader()
                    ' DataTable.Load reads every row before the reader and the connection are
                    ' disposed, so the returned table stays usable afterwards.
                    l_dtt.Load(l_obj_lector)
                End Using
                Return l_dtt
            End Using
        End Using
    End Function

    ' Primer valor de la primera fila (Nothing si no hay filas).
    Public Function f_obj_escalar(p_str_sql As String, ParamArray p_obj_parametros As Object()) As Object
        ' Uses the same per-call connection pattern as f_dtt_consulta.
        Using l_obj_con As New MySqlConnection(a_str_db)
            l_obj_con.Open()
            Using l_obj_cmd = f_obj_comando(l_obj_con, p_str_sql, p_obj_parametros)
                ' ExecuteScalar gives Nothing when there are no rows and DBNull.Value when the
                ' first column is SQL NULL. The next line maps DBNull to Nothing as well, so
                ' callers see Nothing in both cases.
                Dim l_obj = l_obj_cmd.ExecuteScalar()
                If l_obj Is DBNull.Value Then Return Nothing
                Return l_obj
            End Using
        End Using
    End Function

    ' insert/update/delete para preparar una prueba; devuelve las filas afectadas.
    Public Function f_int_ejecutar(p_str_sql As String, ParamArray p_obj_parametros As Object()) As Integer
        Using l_obj_con As New MySqlConnection(a_str_db)
            l_obj_con.Open()
            Using l_obj_cmd = f_obj_comando(l_obj_con, p_str_sql, p_obj_parametros)
                ' Returns the row count that MySqlConnector reports for the statement.
                Return l_obj_cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    Private Function f_obj_comando(p_obj_con As MySqlConnection, p_str_sql As String, p_obj_parametros As Object()) As MySqlCommand
        Dim l_obj_cmd As New MySqlCommand(p_str_sql, p_obj_con)
        ' A ParamArray called without arguments arrives as an empty array, so the loop simply does
        ' not run. The Nothing check covers a null array.
        If p_obj_parametros IsNot Nothing Then
            ' An odd length means one name has no value. It is rejected before any parameter is
            ' added.
            If p_obj_parametros.Length Mod 2 <> 0 Then Throw New ArgumentException("Los parámetros van en pares nombre, valor")
            For i = 0 To p_obj_parametros.Length - 1 Step 2
                ' A Nothing value is sent as DBNull.Value, so the parameter reaches the server as
                ' SQL NULL. The name passes through CStr.
                l_obj_cmd.Parameters.AddWithValue(CStr(p_obj_parametros(i)), If(p_obj_parametros(i + 1), DBNull.Value))
            Next
        End If
        Return l_obj_cmd
    End Function

    ' ------------------------------------------------------------------ correo

    ' Los correos que el sitio dejó en SAMM_MAIL, del más viejo al más nuevo.
    Public Function f_lst_correos() As List(Of Correo)
        ' Builds a new list on every call. Each Correo reads and parses its file when it is
        ' constructed, so the list is a snapshot of the folder at that moment.
        Dim l_lst As New List(Of Correo)
        ' A folder that does not exist yet (nothing has been mailed) yields an empty list instead
        ' of an exception.
        If Not Directory.Exists(a_str_mail) Then Return l_lst
        ' Orders files by last write time, then by path, so files with the same timestamp keep a
        ' stable order between calls.
        For Each l_str_archivo In Directory.GetFiles(a_str_mail, "*.eml").OrderBy(Function(f) File.GetLastWriteTimeUtc(f)).ThenBy(Function(f) f)
            l_lst.Add(New Correo(l_str_archivo))
        Next
        Return l_lst
    End Function

    ' Borra los .eml de SAMM_MAIL (para que una prueba vea solo los suyos).
    Public Sub s_borrar_correos()
        ' When the folder does not exist there is nothing to delete.
        If Not Directory.Exists(a_str_mail) Then Return
        For Each l_str_archivo In Directory.GetFiles(a_str_mail, "*.eml")
            File.Delete(l_str_archivo)
        Next
    End Sub

    ' Espera hasta p_int_segundos a que haya al menos p_int_cuantos correos.
    Public Function f_lst_esperar_correos(Optional p_int_cuantos As Integer = 1, Optional p_int_segundos As Integer = 10) As List(Of Correo)
        ' The deadline is computed once, in UTC, so the total wait is bounded by p_int_segundos.
        Dim l_dat_fin = DateTime.UtcNow.AddSeconds(p_int_segundos)
        ' Reads once before any sleep, so mail that is already present returns immediately. With
        ' p_int_segundos = 0 the first reading is returned as is.
        Dim l_lst = f_lst_correos()
        ' Polls every 200 ms; with the defaults (1, 10) that is about 50 readings. The list is
        ' returned even if the count was never reached, so callers must check Count themselves.
        While l_lst.Count < p_int_cuantos AndAlso DateTime.UtcNow < l_dat_fin
            Threading.Thread.Sleep(200)
            l_lst = f_lst_correos()
        End While
        Return l_lst
    End Function

End Module

' Un correo .eml de la carpeta de recogida: encabezados y cuerpo de texto ya decodificados.
Public Class Correo

    Public ReadOnly Property a_str_archivo As String
    Public ReadOnly Property a_str_crudo As String
    ''' <summary>
    ''' Header names are compared without case. The constructor fills the dictionary, and
    ''' continuation lines and repeated headers are already merged by then.
    ''' </summary>
    Public ReadOnly Property a_dic_encabezados As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ' Texto de todas las partes text/* (en un multipart, una tras otra).
    Public ReadOnly Property a_str_cuerpo As String

    ''' <summary>
    ''' Decoded Subject, or "" when the header is absent.
    ''' </summary>
    Public ReadOnly Property a_str_asunto As String
        Get
            Return f_str_encabezado("Subject")
        End Get
    End Property

    Public ReadOnly Property a_str_para As String
        Get
            Return f_str_encabezado("To")
        End Get
    End Property

    Public ReadOnly Property a_str_de As String
        Get
            Return f_str_encabezado("From")
        End Get
    End Property

    ''' <summary>
    ''' Parses the whole file up front: it splits the header block from the body at the first blank
    ''' line, reads the headers, then decodes the body into a_str_cuerpo according to Content-Type.
    ''' </summary>
    Public Sub New(p_str_archivo As String)
        a_str_archivo = p_str_archivo
        ' The file is read as text; parts with base64 or quoted-printable transfer encoding are
        ' decoded later with their own charset.
        a_str_crudo = File.ReadAllText(p_str_archivo)
        Dim l_str_cabecera As String = Nothing, l_str_resto As String = Nothing
        s_partir(a_str_crudo, l_str_cabecera, l_str_resto)
        s_leer_encabezados(l_str_cabecera, a_dic_encabezados)
        Dim l_obj_sb As New StringBuilder()
        s_cuerpo(a_dic_encabezados, l_str_resto, l_obj_sb)
        a_str_cuerpo = l_obj_sb.ToString()
    End Sub

    ' Valor de un encabezado con las palabras codificadas (=?utf-8?B?...?=) ya decodificadas.
    Public Function f_str_encabezado(p_str_nombre As String) As String
        Dim l_str As String = Nothing
        ' A missing header gives "" rather than Nothing, so callers can compare or call Contains
        ' without a null check.
        If Not a_dic_encabezados.TryGetValue(p_str_nombre, l_str) Then Return ""
        Return f_str_decodificar_palabras(l_str)
    End Function

    Public Overrides Function ToString() As String
        ' Gives a short "Para: ... | Asunto: ..." summary built from the decoded To and Subject
        ' headers.
        Return "Para: " & a_str_para & " | Asunto: " & a_str_asunto
    End Function

    Private Shared Sub s_partir(p_str_texto As String, ByRef p_str_cabecera As String, ByRef p_str_resto As String)
        ' Splits at the first empty line and accepts both CRLF and LF. "A: 1\r\n\r\nbody" gives
        ' header "A: 1" and rest "body".
        Dim l_obj_m = Regex.Match(p_str_texto, "\r?\n\r?\n")
        If l_obj_m.Success Then
            p_str_cabecera = p_str_texto.Substring(0, l_obj_m.Index)
            p_str_resto = p_str_texto.Substring(l_obj_m.Index + l_obj_m.Length)
        Else
            ' Without a blank line the whole text counts as headers and the body is "".
            p_str_cabecera = p_str_texto
            p_str_resto = ""
        End If
    End Sub

    Private Shared Sub s_leer_encabezados(p_str_cabecera As String, p_dic As Dictionary(Of String, String))
        Dim l_str_nombre As String = Nothing
        For Each l_str_linea In Regex.Split(p_str_cabecera, "\r?\n")
            ' A line starting with a space or tab continues the previous header: it is trimmed and
            ' appended after one space. A continuation line before any header is dropped.
            If l_str_linea.Length > 0 AndAlso (l_str_linea(0) = " "c OrElse l_str_linea(0) = vbTab) Then
                If l_str_nombre IsNot Nothing Then p_dic(l_str_nombre) &= " " & l_str_linea.Trim()
                Continue For
            End If
            Dim l_int = l_str_linea.IndexOf(":"c)
            ' Lines with no colon, or with the colon first, are skipped.
            If l_int <= 0 Then Continue For
            l_str_nombre = l_str_linea.Substring(0, l_int).Trim()
            Dim l_str_valor = l_str_linea.Substring(l_int + 1).Trim()
            ' Repeated header names are joined with ", ", so two To lines "a" and "b" become "a,
            ' b".
            If p_dic.ContainsKey(l_str_nombre) Then
                p_dic(l_str_nombre) &= ", " & l_str_valor
            Else
                p_dic(l_str_nombre) = l_str_valor
            End If
        Next
    End Sub

    ''' <summary>
    ''' Works recursively. A multipart body is split at its boundary, and each part is parsed with
    ''' its own headers and fed back in. A text leaf is decoded and appended, while any other type
    ''' adds nothing. A missing Content-Type counts as text/plain.
    ''' </summary>
    Private Shared Sub s_cuerpo(p_dic As Dictionary(Of String, String), p_str_cuerpo As String, p_obj_sb As StringBuilder)
        Dim l_str_tipo As String = Nothing
        If Not p_dic.TryGetValue("Content-Type", l_str_tipo) Then l_str_tipo = "text/plain"
        If l_str_tipo.StartsWith("multipart/", StringComparison.OrdinalIgnoreCase) Then
            ' Takes the boundary parameter, quoted or not, up to a quote or a semicolon.
            Dim l_obj_m = Regex.Match(l_str_tipo, "boundary=""?([^"";]+)""?", RegexOptions.IgnoreCase)
            If Not l_obj_m.Success Then
                ' Without a boundary the raw body is appended undecoded.
                p_obj_sb.Append(p_str_cuerpo)
                Return
            End If
            Dim l_str_limite = "--" & l_obj_m.Groups(1).Value
            ' Splits on "--boundary". Element 0 is the preamble before the first delimiter, which
            ' is why the loop starts at 1.
            Dim l_str_partes = p_str_cuerpo.Split(New String() {l_str_limite}, StringSplitOptions.None)
            For i = 1 To l_str_partes.Length - 1
                Dim l_str_parte = l_str_partes(i)
                ' A piece that starts with "--" comes after the closing "--boundary--", so the
                ' loop stops there and the epilogue is ignored.
                If l_str_parte.StartsWith("--") Then Exit For
                ' Removes the line break that follows the delimiter, so s_partir finds the part's
                ' headers at the very start.
                l_str_parte = l_str_parte.TrimStart(ControlChars.Cr, ControlChars.Lf)
                Dim l_str_cab As String = Nothing, l_str_resto As String = Nothing
                s_partir(l_str_parte, l_str_cab, l_str_resto)
                Dim l_dic As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                s_leer_encabezados(l_str_cab, l_dic)
                s_cuerpo(l_dic, l_str_resto, p_obj_sb)
            Next
            Return
        End If
        ' Leaf parts that are not text, such as attachments, contribute nothing.
        If Not l_str_tipo.StartsWith("text/", StringComparison.OrdinalIgnoreCase) Then Return
        Dim l_obj_cod = f_obj_codificacion(l_str_tipo)
        Dim l_str_transf As String = Nothing
        If Not p_dic.TryGetValue("Content-Transfer-Encoding", l_str_transf) Then l_str_transf = ""
        Dim l_str_texto As String
        ' The transfer encoding is compared without case. A missing encoding, 7bit or 8bit leaves
        ' the text unchanged.
        Select Case l_str_transf.Trim().ToLowerInvariant()
            Case "base64"
                Try
                    ' Whitespace is stripped first because base64 bodies are wrapped across lines.
                    ' Invalid base64 falls back to the raw text instead of throwing.
                    l_str_texto = l_obj_cod.GetString(Convert.FromBase64String(Regex.Replace(p_str_cuerpo, "\s", "")))
                Catch ex As FormatException
                    l_str_texto = p_str_cuerpo
                End Try
            Case "quoted-printable"
                l_str_texto = f_str_quoted_printable(p_str_cuerpo, l_obj_cod)
            Case Else
                l_str_texto = p_str_cuerpo
        End Select
        ' Decoded parts are separated by a newline, and each part's trailing whitespace is
        ' trimmed. A plain part plus an HTML part therefore give "plain", a newline, then the
        ' HTML.
        If p_obj_sb.Length > 0 Then p_obj_sb.AppendLine()
        p_obj_sb.Append(l_str_texto.TrimEnd())
    End Sub

    Private Shared Function f_obj_codificacion(p_str_tipo As String) As Encoding
        ' Reads the charset from Content-Type, for example charset="iso-8859-1". A name that
        ' Encoding.GetEncoding rejects with ArgumentException falls back to UTF-8.
        Dim l_obj_m = Regex.Match(p_str_tipo, "charset=""?([^"";\s]+)""?", RegexOptions.IgnoreCase)
        If l_obj_m.Success Then
            Try
                Return Encoding.GetEncoding(l_obj_m.Groups(1).Value)
            Catch ex As ArgumentException
            End Try
        End If
        Return Encoding.UTF8
    End Function

    Private Shared Function f_str_quoted_printable(p_str As String, p_obj_cod As Encoding) As String
        ' Soft line breaks (an "=" at the end of a line) are removed first, so wrapped lines join
        ' before decoding.
        Dim l_str = Regex.Replace(p_str, "=\r?\n", "")
        Dim l_lst As New List(Of Byte)
        Dim i = 0
        While i < l_str.Length
            Dim c = l_str(i)
            ' An "=" followed by two hex digits becomes one byte, so "=C3=A9" gives the bytes C3
            ' and A9, which UTF-8 turns into "é". A lone "=", or one followed by non-hex
            ' characters, is kept as a literal character.
            If c = "="c AndAlso i + 2 < l_str.Length + 0 AndAlso Uri.IsHexDigit(l_str(i + 1)) AndAlso Uri.IsHexDigit(l_str(i + 2)) Then
                l_lst.Add(Convert.ToByte(l_str.Substring(i + 1, 2), 16))
                i += 3
            Else
                ' Other characters are turned back into bytes with the same encoding, so literal
                ' and escaped bytes combine correctly before the single GetString.
                l_lst.AddRange(p_obj_cod.GetBytes(c.ToString()))
                i += 1
            End If
        End While
        Return p_obj_cod.GetString(l_lst.ToArray())
    End Function

    ' =?charset?B?...?= y =?charset?Q?...?=
    Public Shared Function f_str_decodificar_palabras(p_str As String) As String
        ' Whitespace between two adjacent encoded words is removed, so two encoded halves of one
        ' subject join without a space.
        Dim l_str = Regex.Replace(p_str, "\?=\s+=\?", "?==?")
        ' The groups are the charset, the B or Q marker and the encoded text. Text outside encoded
        ' words is left as it is.
        Return Regex.Replace(l_str, "=\?([^?]+)\?([BbQq])\?([^?]*)\?=",
            Function(m)
                Dim l_obj_cod As Encoding
                Try
                    l_obj_cod = Encoding.GetEncoding(m.Groups(1).Value)
                Catch ex As ArgumentException
                    ' An unknown charset name decodes with UTF-8 instead of failing.
                    l_obj_cod = Encoding.UTF8
                End Try
                If m.Groups(2).Value.ToUpperInvariant() = "B" Then
                    Try
                        Return l_obj_cod.GetString(Convert.FromBase64String(m.Groups(3).Value))
                    Catch ex As FormatException
                        ' Invalid base64 leaves the whole encoded word unchanged in the result.
                        Return m.Value
                    End Try
                End If
                ' In Q encoding an underscore means a space; after that swap, the same =XX
                ' decoding as quoted-printable applies.
                Return f_str_quoted_printable(m.Groups(3).Value.Replace("_", " "), l_obj_cod)
            End Function)
    End Function

End Class

' Una respuesta HTTP ya leída.
Public Class Respuesta
    Public Property a_int_estado As Integer
    Public Property a_str_html As String = ""
    ' URL pedida (tras seguir redirecciones, la última).
    Public Property a_str_url As String = ""
    ' Encabezado Location de una redirección (absoluto), o "".
    Public Property a_str_ubicacion As String = ""
    ''' <summary>
    ''' Holds every response and content header, with multiple values of one header joined by ", ".
    ''' </summary>
    Public Property a_dic_encabezados As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public ReadOnly Property a_bln_redireccion As Boolean
        Get
            ' Only a 3xx that carries a Location counts, so f_seguir stops at, for example, a 304
            ' or a 3xx without Location.
            Return a_int_estado >= 300 AndAlso a_int_estado < 400 AndAlso a_str_ubicacion <> ""
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return a_int_estado & " " & a_str_url & If(a_str_ubicacion <> "", " -> " & a_str_ubicacion, "")
    End Function
End Class

' Un navegador: cookies propias (sesión y ticket de formularios), sin seguir redirecciones solo
' (f_get / f_post devuelven el 302 tal cual; f_seguir o los f_*_siguiendo las siguen).
Public Class Navegador
    Implements IDisposable

    ''' <summary>
    ''' The handler uses this same container, so every request from one instance sends and stores
    ''' the same cookies. Two Navegador instances hold separate sessions.
    ''' </summary>
    Public ReadOnly Property a_obj_cookies As New CookieContainer()
    ''' <summary>
    ''' Each instance owns one client for its whole life; Dispose releases it.
    ''' </summary>
    Private ReadOnly m_obj_cliente As HttpClient
    ' La última respuesta, para encadenar postbacks.
    Public Property a_obj_ultima As Respuesta

    Public Sub New()
        ' Automatic redirects are off so tests can assert the 302 and its Location. Decompression
        ' is on so a_str_html is readable text.
        Dim l_obj_manejador As New HttpClientHandler() With {
            .AllowAutoRedirect = False,
            .UseCookies = True,
            .CookieContainer = a_obj_cookies,
            .AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
        }
        m_obj_cliente = New HttpClient(l_obj_manejador)
        ' La primera petición a una página compila su marcado en el servidor: puede tardar.
        m_obj_cliente.Timeout = TimeSpan.FromMinutes(10)
        ' The user agent and Spanish language preference are sent on every request, so pages that
        ' depend on them render the same in every run.
        m_obj_cliente.DefaultRequestHeaders.UserAgent.ParseAdd("Mozilla/5.0 (X11; Linux x86_64) pruebas-mantenimiento")
        m_obj_cliente.DefaultRequestHeaders.AcceptLanguage.ParseAdd("es-CO,es;q=0.9")
    End Sub

    ' ------------------------------------------------------------------ peticiones

    ' GET; p_dic_encabezados agrega encabezados a la petición (p. ej. los que pone un portal delante).
    Public Function f_get(p_str_url As String, Optional p_dic_encabezados As Dictionary(Of String, String) = Nothing) As Respuesta
        ' A relative path is resolved against the site root by f_str_url.
        Using l_obj_pet As New HttpRequestMessage(HttpMethod.Get, f_str_url(p_str_url))
            If p_dic_encabezados IsNot Nothing Then
                For Each l_par In p_dic_encabezados
                    ' TryAddWithoutValidation accepts values without format checks. Content
                    ' headers cannot go on a request and are not added.
                    l_obj_pet.Headers.TryAddWithoutValidation(l_par.Key, l_par.Value)
                Next
            End If
            Return f_obj_enviar(l_obj_pet)
        End Using
    End Function

    Public Function f_get_siguiendo(p_str_url As String) As Respuesta
        ' Sends the GET, then follows up to 10 redirects with f_seguir.
        Return f_seguir(f_get(p_str_url))
    End Function

    ' POST de un formulario (application/x-www-form-urlencoded), campos en orden.
    Public Function f_post(p_str_url As String, p_lst_campos As IEnumerable(Of KeyValuePair(Of String, String))) As Respuesta
        Using l_obj_pet As New HttpRequestMessage(HttpMethod.Post, f_str_url(p_str_url))
            ' The body is already percent-encoded by f_str_codificar_formulario, so it is plain
            ' ASCII.
            l_obj_pet.Content = New StringContent(f_str_codificar_formulario(p_lst_campos), Encoding.UTF8, "application/x-www-form-urlencoded")
            ' Drops the "; charset=utf-8" that StringContent appends, so the Content-Type is
            ' exactly application/x-www-form-urlencoded.
            l_obj_pet.Content.Headers.ContentType.CharSet = Nothing
            Return f_obj_enviar(l_obj_pet)
        End Using
    End Function

    ' Sigue las redirecciones (GET) desde una respuesta, hasta 10.
    Public Function f_seguir(p_obj_resp As Respuesta) As Respuesta
        ' Each hop is a GET to the absolute Location, even after a POST. After 10 hops the loop
        ' stops, and a further redirect is returned as it is.
        Dim l_obj = p_obj_resp
        Dim l_int = 0
        While l_obj.a_bln_redireccion AndAlso l_int < 10
            l_obj = f_get(l_obj.a_str_ubicacion)
            l_int += 1
        End While
        Return l_obj
    End Function

    ' Postback de ASP.NET: toma del HTML anterior los campos del formulario (__VIEWSTATE,
    ' __VIEWSTATEGENERATOR, __EVENTVALIDATION, inputs, selects, textareas con sus valores), pone
    ' __EVENTTARGET / __EVENTARGUMENT y encima los campos dados (nombres como se renderizan, p. ej.
    ' "ctl00$cph_general$txtUsuario"; un valor Nothing quita el campo, p. ej. desmarcar un checkbox).
    ' Para pulsar un botón submit: su nombre y valor en p_dic_campos (o f_clic_boton); para un
    ' ImageButton: "nombre.x" y "nombre.y" (o f_clic_imagen). No sigue redirecciones.
    Public Function f_postback(p_str_html As String, p_str_url As String, p_str_event_target As String,
                               Optional p_dic_campos As Dictionary(Of String, String) = Nothing,
                               Optional p_str_event_argument As String = "") As Respuesta
        ' Starts from the fields the page's HTML would submit, in document order.
        Dim l_lst = f_lst_campos_formulario(p_str_html)
        ' The event fields replace any hidden inputs with the same names and keep their position.
        ' Nothing becomes "".
        s_poner(l_lst, "__EVENTTARGET", If(p_str_event_target, ""))
        s_poner(l_lst, "__EVENTARGUMENT", If(p_str_event_argument, ""))
        If p_dic_campos IsNot Nothing Then
            For Each l_par In p_dic_campos
                ' Caller fields are applied last so they override page values; a Nothing value
                ' removes the field.
                s_poner(l_lst, l_par.Key, l_par.Value)
            Next
        End If
        Return f_post(p_str_url, l_lst)
    End Function

    ' Postback sobre la última respuesta de este navegador (a su misma URL).
    Public Function f_postback(p_str_event_target As String, Optional p_dic_campos As Dictionary(Of String, String) = Nothing,
                               Optional p_str_event_argument As String = "") As Respuesta
        ' Needs an earlier request on this instance. Every send sets a_obj_ultima, including GETs
        ' and the hops of f_seguir.
        If a_obj_ultima Is Nothing Then Throw New InvalidOperationException("No hay una respuesta anterior")
        Dim l_obj = a_obj_ultima
        Return f_postback(l_obj.a_str_html, l_obj.a_str_url, p_str_event_target, p_dic_campos, p_str_event_argument)
    End Function

    ' Pulsa un botón submit (asp:Button): su nombre y valor van en el POST.
    ' p_str_boton: el name renderizado, o el final de su id (se busca en el HTML).
    Public Function f_clic_boton(p_str_html As String, p_str_url As String, p_str_boton As String,
                                 Optional p_dic_campos As Dictionary(Of String, String) = Nothing) As Respuesta
        Dim l_str_nombre = f_str_nombre_o_id(p_str_html, p_str_boton)
        ' Copies the caller's dictionary so that adding the button entry leaves the caller's
        ' dictionary unchanged.
        Dim l_dic = If(p_dic_campos IsNot Nothing, New Dictionary(Of String, String)(p_dic_campos), New Dictionary(Of String, String))
        ' The button's name=value pair is what tells the server which submit was pressed, so its
        ' value is read from the page. A button with no value attribute sends "", and the event
        ' target stays empty.
        Dim l_str_valor = f_str_valor(p_str_html, l_str_nombre)
        l_dic(l_str_nombre) = If(l_str_valor, "")
        Return f_postback(p_str_html, p_str_url, "", l_dic)
    End Function

    ' Pulsa un asp:ImageButton: manda "nombre.x" y "nombre.y".
    Public Function f_clic_imagen(p_str_html As String, p_str_url As String, p_str_boton As String,
                                  Optional p_dic_campos As Dictionary(Of String, String) = Nothing) As Respuesta
        Dim l_str_nombre = f_str_nombre_o_id(p_str_html, p_str_boton)
        Dim l_dic = If(p_dic_campos IsNot Nothing, New Dictionary(Of String, String)(p_dic_campos), New Dictionary(Of String, String))
        ' The click coordinates are fixed at 5,5; only the presence of the .x/.y pair matters to
        ' the POST.
        l_dic(l_str_nombre & ".x") = "5"
        l_dic(l_str_nombre & ".y") = "5"
        Return f_postback(p_str_html, p_str_url, "", l_dic)
    End Function

    ' Pulsa un LinkButton u otro control que llama __doPostBack('destino','argumento').
    Public Function f_clic_enlace(p_str_html As String, p_str_url As String, p_str_id_final As String,
                                  Optional p_dic_campos As Dictionary(Of String, String) = Nothing) As Respuesta
        ' Both target and argument come from the element's href or onclick. The argument is ""
        ' when there is none.
        Dim l_str_destino = f_str_destino_postback(p_str_html, p_str_id_final)
        If l_str_destino Is Nothing Then Throw New ArgumentException("No hay __doPostBack para un id que termine en " & p_str_id_final)
        Return f_postback(p_str_html, p_str_url, l_str_destino, p_dic_campos, f_str_argumento_postback(p_str_html, p_str_id_final))
    End Function

    Private Function f_obj_enviar(p_obj_pet As HttpRequestMessage) As Respuesta
        ' Send is synchronous and the body is read with a blocking wait, so every request method
        ' here returns only when the full response is in.
        Using l_obj_http = m_obj_cliente.Send(p_obj_pet)
            Dim l_obj As New Respuesta()
            l_obj.a_int_estado = CInt(l_obj_http.StatusCode)
            ' Stores the URI that was requested, so after f_seguir it is the last hop, which the
            ' one-argument f_postback posts back to.
            l_obj.a_str_url = p_obj_pet.RequestUri.ToString()
            Dim l_byt = l_obj_http.Content.ReadAsByteArrayAsync().GetAwaiter().GetResult()
            Dim l_obj_cod As Encoding = Encoding.UTF8
            ' Reads the charset from Content-Type and trims quotes. If it is missing or unknown,
            ' UTF-8 is kept.
            Dim l_str_charset = l_obj_http.Content.Headers.ContentType?.CharSet
            If Not String.IsNullOrEmpty(l_str_charset) Then
                Try
                    l_obj_cod = Encoding.GetEncoding(l_str_charset.Trim(""""c))
                Catch ex As ArgumentException
                End Try
            End If
            l_obj.a_str_html = l_obj_cod.GetString(l_byt)
            ' Response and content headers are merged into one dictionary; a repeated key keeps
            ' the later value.
            For Each l_par In l_obj_http.Headers.Concat(l_obj_http.Content.Headers)
                l_obj.a_dic_encabezados(l_par.Key) = String.Join(", ", l_par.Value)
            Next
            If l_obj_http.Headers.Location IsNot Nothing Then
                Dim l_obj_uri = l_obj_http.Headers.Location
                ' A relative Location is resolved against the request URI: "login.aspx" from
                ' "<root>/forms/publica/logout.aspx" gives "<root>/forms/publica/login.aspx".
                If Not l_obj_uri.IsAbsoluteUri Then l_obj_uri = New Uri(p_obj_pet.RequestUri, l_obj_uri)
                l_obj.a_str_ubicacion = l_obj_uri.ToString()
            End If
            ' Every response becomes the last one, including redirects, so a postback after f_get
            ' of a 302 would use the redirect's body.
            a_obj_ultima = l_obj
            Return l_obj
        End Using
    End Function

    ' ------------------------------------------------------------------ lectura del HTML

    Private Shared ReadOnly m_rgx_etiqueta As New Regex("<(input|select|textarea|option|/select|/textarea|button)\b((?:[^>""']|""[^""]*""|'[^']*')*)>",
                                                        RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    ''' <summary>
    ''' Captures an attribute name followed by an optional value in double quotes, in single quotes
    ''' or unquoted. The tag regex above lets "&gt;" appear inside quoted values.
    ''' </summary>
    Private Shared ReadOnly m_rgx_atributo As New Regex("([^\s=/>]+)(?:\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+)))?",
                                                        RegexOptions.Singleline)

    ' Atributos de una etiqueta (texto entre el nombre y ">"), ya decodificados.
    Public Shared Function f_dic_atributos(p_str_atributos As String) As Dictionary(Of String, String)
        Dim l_dic As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' An attribute with no value takes its own name as its value, so checked maps to
        ' "checked".
        For Each l_obj_m As Match In m_rgx_atributo.Matches(p_str_atributos)
            Dim l_str_nombre = l_obj_m.Groups(1).Value
            Dim l_str_valor As String
            If l_obj_m.Groups(2).Success Then
                l_str_valor = l_obj_m.Groups(2).Value
            ElseIf l_obj_m.Groups(3).Success Then
                l_str_valor = l_obj_m.Groups(3).Value
            ElseIf l_obj_m.Groups(4).Success Then
                l_str_valor = l_obj_m.Groups(4).Value
            Else
                l_str_valor = l_str_nombre ' atributo sin valor: checked, selected, disabled
            End If
            ' The first occurrence of a duplicate attribute wins. Values are HTML-decoded, so
            ' "&amp;" becomes "&".
            If Not l_dic.ContainsKey(l_str_nombre) Then l_dic(l_str_nombre) = WebUtility.HtmlDecode(l_str_valor)
        Next
        Return l_dic
    End Function

    ' Los campos que un navegador mandaría con el formulario, en orden del documento
    ' (sin botones: esos van solo si se pulsan).
    Public Shared Function f_lst_campos_formulario(p_str_html As String) As List(Of KeyValuePair(Of String, String))
        ' Makes one pass over the form tags in document order. Selects and textareas keep state
        ' across matches, because their value sits between the opening and closing tags.
        Dim l_lst As New List(Of KeyValuePair(Of String, String))
        Dim l_str_select As String = Nothing, l_bln_multiple = False
        Dim l_lst_opciones As New List(Of Tuple(Of String, Boolean))
        Dim l_str_textarea As String = Nothing, l_int_textarea = 0
        For Each l_obj_m As Match In m_rgx_etiqueta.Matches(p_str_html)
            Dim l_str_tag = l_obj_m.Groups(1).Value.ToLowerInvariant()
            Dim l_dic = f_dic_atributos(l_obj_m.Groups(2).Value)
            Select Case l_str_tag
                Case "input"
                    Dim l_str_nombre As String = Nothing
                    ' Inputs with no name, an empty name or a disabled attribute are not
                    ' submitted.
                    If Not l_dic.TryGetValue("name", l_str_nombre) OrElse l_str_nombre = "" OrElse l_dic.ContainsKey("disabled") Then Continue For
                    ' An input with no type attribute counts as text.
                    Dim l_str_tipo = If(l_dic.ContainsKey("type"), l_dic("type").ToLowerInvariant(), "text")
                    Dim l_str_valor = If(l_dic.ContainsKey("value"), l_dic("value"), "")
                    Select Case l_str_tipo
                        ' Buttons, resets and files are never sent from here; a button is only
                        ' sent when clicked through f_clic_boton or f_clic_imagen.
                        Case "submit", "image", "button", "reset", "file"
                        Case "checkbox", "radio"
                            ' Only checked boxes and radios are sent. Without a value attribute
                            ' they send "on".
                            If l_dic.ContainsKey("checked") Then l_lst.Add(New KeyValuePair(Of String, String)(l_str_nombre, If(l_dic.ContainsKey("value"), l_str_valor, "on")))
                        Case Else
                            ' Text, hidden, password and any other remaining type send their
                            ' value, or "" when it is absent.
                            l_lst.Add(New KeyValuePair(Of String, String)(l_str_nombre, l_str_valor))
                    End Select
                Case "select"
                    ' Each select starts a new option list. An unnamed or disabled select leaves
                    ' l_str_select as Nothing, so its options are ignored.
                    l_str_select = Nothing
                    l_lst_opciones.Clear()
                    If l_dic.ContainsKey("name") AndAlso Not l_dic.ContainsKey("disabled") Then
                        l_str_select = l_dic("name")
                        l_bln_multiple = l_dic.ContainsKey("multiple")
                    End If
                Case "option"
                    If l_str_select IsNot Nothing Then
                        Dim l_str_valor As String
                        If l_dic.ContainsKey("value") Then
                            l_str_valor = l_dic("value")
                        Else
                            ' sin value: el texto de la opción
                            Dim l_int_fin = p_str_html.IndexOf("<", l_obj_m.Index + l_obj_m.Length, StringComparison.Ordinal)
                            ' An option without a value takes its text up to the next "<", or to
                            ' the end of the page if there is none.
                            If l_int_fin < 0 Then l_int_fin = p_str_html.Length
                            l_str_valor = WebUtility.HtmlDecode(p_str_html.Substring(l_obj_m.Index + l_obj_m.Length, l_int_fin - l_obj_m.Index - l_obj_m.Length)).Trim()
                        End If
                        l_lst_opciones.Add(Tuple.Create(l_str_valor, l_dic.ContainsKey("selected")))
                    End If
                Case "/select"
                    If l_str_select IsNot Nothing Then
                        ' In a single select with options a, b(selected) and c(selected), only "c"
                        ' is sent; with none selected, "a" is sent. A multiple select sends every
                        ' selected option, possibly none.
                        Dim l_lst_sel = l_lst_opciones.Where(Function(o) o.Item2).Select(Function(o) o.Item1).ToList()
                        If l_lst_sel.Count = 0 AndAlso Not l_bln_multiple AndAlso l_lst_opciones.Count > 0 Then l_lst_sel.Add(l_lst_opciones(0).Item1)
                        If Not l_bln_multiple AndAlso l_lst_sel.Count > 1 Then l_lst_sel = {l_lst_sel.Last()}.ToList()
                        For Each l_str In l_lst_sel
                            l_lst.Add(New KeyValuePair(Of String, String)(l_str_select, l_str))
                        Next
                    End If
                    l_str_select = Nothing
                    l_lst_opciones.Clear()
                Case "textarea"
                    l_str_textarea = Nothing
                    If l_dic.ContainsKey("name") AndAlso Not l_dic.ContainsKey("disabled") Then
                        l_str_textarea = l_dic("name")
                        ' Records where the textarea's content begins, so the closing tag can cut
                        ' it out.
                        l_int_textarea = l_obj_m.Index + l_obj_m.Length
                    End If
                Case "/textarea"
                    If l_str_textarea IsNot Nothing Then
                        ' Takes the raw text between the tags, drops one leading newline as HTML
                        ' parsing does, then decodes it.
                        Dim l_str = p_str_html.Substring(l_int_textarea, l_obj_m.Index - l_int_textarea)
                        If l_str.StartsWith(vbCrLf) Then
                            l_str = l_str.Substring(2)
                        ElseIf l_str.StartsWith(vbLf) Then
                            l_str = l_str.Substring(1)
                        End If
                        l_lst.Add(New KeyValuePair(Of String, String)(l_str_textarea, WebUtility.HtmlDecode(l_str)))
                    End If
                    l_str_textarea = Nothing
            End Select
        Next
        Return l_lst
    End Function

    ' Pone (o quita, con Nothing) un campo: reemplaza todas sus apariciones por una.
    Private Shared Sub s_poner(p_lst As List(Of KeyValuePair(Of String, String)), p_str_nombre As String, p_str_valor As String)
        ' Remembers the position of the first occurrence before removing, so the new value keeps
        ' that place in document order.
        Dim l_int = p_lst.FindIndex(Function(kv) kv.Key = p_str_nombre)
        p_lst.RemoveAll(Function(kv) kv.Key = p_str_nombre)
        If p_str_valor Is Nothing Then Return
        Dim l_obj = New KeyValuePair(Of String, String)(p_str_nombre, p_str_valor)
        ' The index is still valid because all removed entries sat at or after it. A name that was
        ' not present goes to the end.
        If l_int >= 0 AndAlso l_int <= p_lst.Count Then
            p_lst.Insert(l_int, l_obj)
        Else
            p_lst.Add(l_obj)
        End If
    End Sub

    ' Etiquetas (input, select, textarea, a, span, button, img...) con su texto de atributos.
    Private Shared Iterator Function f_ite_etiquetas(p_str_html As String) As IEnumerable(Of Dictionary(Of String, String))
        ' Matches any start tag. The tag name is stored under "<tag>", which the attribute regex
        ' can never produce because names cannot contain ">".
        For Each l_obj_m As Match In Regex.Matches(p_str_html, "<([a-zA-Z][a-zA-Z0-9]*)\b((?:[^>""']|""[^""]*""|'[^']*')*)>", RegexOptions.Singleline)
            Dim l_dic = f_dic_atributos(l_obj_m.Groups(2).Value)
            l_dic("<tag>") = l_obj_m.Groups(1).Value.ToLowerInvariant()
            Yield l_dic
        Next
    End Function

    ' Atributos del primer elemento cuyo id termina en p_str_id_final (p. ej. "txtUsuario" encuentra
    ' "ctl00_cph_general_txtUsuario"); Nothing si no hay.
    Public Shared Function f_dic_elemento(p_str_html As String, p_str_id_final As String) As Dictionary(Of String, String)
        ' An exact id match returns at once. Otherwise the first id ending in "_" or "$" plus the
        ' given text is kept as a fallback: "txtUsuario" matches "ctl00_cph_general_txtUsuario"
        ' but not "ctl00_xtxtUsuario".
        Dim l_dic_parcial As Dictionary(Of String, String) = Nothing
        For Each l_dic In f_ite_etiquetas(p_str_html)
            Dim l_str_id As String = Nothing
            If Not l_dic.TryGetValue("id", l_str_id) Then Continue For
            If l_str_id = p_str_id_final Then Return l_dic
            If l_dic_parcial Is Nothing AndAlso
               (l_str_id.EndsWith("_" & p_str_id_final, StringComparison.Ordinal) OrElse l_str_id.EndsWith("$" & p_str_id_final, StringComparison.Ordinal)) Then
                l_dic_parcial = l_dic
            End If
        Next
        Return l_dic_parcial
    End Function

    ' El name de un input/select/textarea/botón por el final de su id: "txtUsuario" -> "ctl00$cph_general$txtUsuario".
    Public Shared Function f_str_nombre(p_str_html As String, p_str_id_final As String) As String
        Dim l_dic = f_dic_elemento(p_str_html, p_str_id_final)
        ' Returns Nothing when the element is missing or has no name attribute, such as a span.
        If l_dic Is Nothing OrElse Not l_dic.ContainsKey("name") Then Return Nothing
        Return l_dic("name")
    End Function

    ' Acepta un name ya renderizado (lleva "$" o existe como name) o el final de un id.
    Public Shared Function f_str_nombre_o_id(p_str_html As String, p_str As String) As String
        ' A name containing "$" is treated as already rendered and returned without checking the
        ' page.
        If p_str.Contains("$"c) Then Return p_str
        ' An exact name on the page comes next, then the id suffix lookup; if all three fail it
        ' throws.
        For Each l_dic In f_ite_etiquetas(p_str_html)
            If l_dic.ContainsKey("name") AndAlso l_dic("name") = p_str Then Return p_str
        Next
        Dim l_str = f_str_nombre(p_str_html, p_str)
        If l_str Is Nothing Then Throw New ArgumentException("No hay en la página un control con name o id que termine en " & p_str)
        Return l_str
    End Function

    ' Valor (atributo value) del elemento con ese name; Nothing si no está.
    Public Shared Function f_str_valor(p_str_html As String, p_str_nombre As String) As String
        ' Uses the first element with exactly that name. If the element is present without a value
        ' it gives "", and if it is absent it gives Nothing.
        For Each l_dic In f_ite_etiquetas(p_str_html)
            If l_dic.ContainsKey("name") AndAlso l_dic("name") = p_str_nombre Then
                Return If(l_dic.ContainsKey("value"), l_dic("value"), "")
            End If
        Next
        Return Nothing
    End Function

    ' Texto (sin etiquetas, decodificado) del elemento cuyo id termina en p_str_id_final, p. ej. un
    ' asp:Label. Nothing si no está.
    Public Shared Function f_str_texto(p_str_html As String, p_str_id_final As String) As String
        ' Finds the first start tag whose double-quoted id equals the text or ends with it after
        ' "_" or "$".
        Dim l_obj_m = Regex.Match(p_str_html, "<([a-zA-Z][a-zA-Z0-9]*)\b[^>]*\bid=""(?:[^""]*[_$])?" & Regex.Escape(p_str_id_final) & """[^>]*>", RegexOptions.Singleline)
        If Not l_obj_m.Success Then Return Nothing
        Dim l_str_tag = l_obj_m.Groups(1).Value
        Dim l_int_inicio = l_obj_m.Index + l_obj_m.Length
        ' Cierre del mismo nivel, contando anidados de la misma etiqueta.
        Dim l_rgx As New Regex("<(/?)" & l_str_tag & "\b[^>]*>", RegexOptions.IgnoreCase)
        Dim l_int_nivel = 1, l_int_fin = p_str_html.Length
        For Each l_obj_t As Match In l_rgx.Matches(p_str_html, l_int_inicio)
            l_int_nivel += If(l_obj_t.Groups(1).Value = "/", -1, 1)
            If l_int_nivel = 0 Then
                l_int_fin = l_obj_t.Index
                Exit For
            End If
        Next
        Return f_str_sin_etiquetas(p_str_html.Substring(l_int_inicio, l_int_fin - l_int_inicio))
    End Function

    Public Shared Function f_str_sin_etiquetas(p_str_html As String) As String
        ' Scripts and styles are removed with their content first, then the remaining tags become
        ' spaces, entities are decoded and whitespace is collapsed. "<b>A</b>&nbsp;<i>B</i>" gives
        ' "A B".
        Dim l_str = Regex.Replace(p_str_html, "<script\b.*?</script>|<style\b.*?</style>", " ", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        l_str = Regex.Replace(l_str, "<[^>]+>", " ")
        l_str = WebUtility.HtmlDecode(l_str)
        Return Regex.Replace(l_str, "\s+", " ").Trim()
    End Function

    ' Destino de __doPostBack('destino','argumento') del elemento cuyo id termina en p_str_id_final
    ' (href o onclick). Nothing si no lo hay.
    Public Shared Function f_str_destino_postback(p_str_html As String, p_str_id_final As String) As String
        Dim l_obj_m = f_obj_postback(p_str_html, p_str_id_final)
        If l_obj_m Is Nothing Then Return Nothing
        Return l_obj_m.Groups(1).Value
    End Function

    Public Shared Function f_str_argumento_postback(p_str_html As String, p_str_id_final As String) As String
        Dim l_obj_m = f_obj_postback(p_str_html, p_str_id_final)
        If l_obj_m Is Nothing Then Return ""
        Return l_obj_m.Groups(2).Value
    End Function

    Private Shared Function f_obj_postback(p_str_html As String, p_str_id_final As String) As Match
        Dim l_dic = f_dic_elemento(p_str_html, p_str_id_final)
        If l_dic Is Nothing Then Return Nothing
        For Each l_str_attr In {"href", "onclick"}
            If l_dic.ContainsKey(l_str_attr) Then
                ' Looks for __doPostBack('target','argument') with either kind of quote, and falls
                ' back to the first two arguments of WebForm_PostBackOptions. href is checked
                ' before onclick.
                Dim l_obj_m = Regex.Match(l_dic(l_str_attr), "__doPostBack\(\s*['""]([^'""]*)['""]\s*,\s*['""]([^'""]*)['""]")
                If l_obj_m.Success Then Return l_obj_m
                l_obj_m = Regex.Match(l_dic(l_str_attr), "WebForm_PostBackOptions\(\s*['""]([^'""]*)['""]\s*,\s*['""]([^'""]*)['""]")
                If l_obj_m.Success Then Return l_obj_m
            End If
        Next
        Return Nothing
    End Function

    Public Shared Function f_str_codificar_formulario(p_lst_campos As IEnumerable(Of KeyValuePair(Of String, String))) As String
        ' Names and values are both percent-encoded, so "$" becomes %24 and a space becomes %20. A
        ' Nothing value is sent as an empty string.
        Return String.Join("&", p_lst_campos.Select(Function(kv) Uri.EscapeDataString(kv.Key) & "=" & Uri.EscapeDataString(If(kv.Value, ""))))
    End Function

    ' ------------------------------------------------------------------ cookies

    Public Function f_str_cookie(p_str_nombre As String) As String
        ' Lists only the cookies that would be sent to the site root, so a cookie limited to a
        ' deeper path is not found. An absent cookie gives Nothing.
        For Each l_obj As Cookie In a_obj_cookies.GetCookies(New Uri(a_str_url & "/"))
            If l_obj.Name = p_str_nombre Then Return l_obj.Value
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the client also disposes the handler it was built with, ending this instance's
        ' requests.
        m_obj_cliente.Dispose()
    End Sub

End Class
