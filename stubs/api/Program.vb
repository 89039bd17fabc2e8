' SUSTITUTO DEL API REST DE LA APLICACIÓN.
' Hace las veces del API propio de la aplicación, al que llama cambiarClave.aspx cuando el parámetro urlAPI
' (gen_config, módulo general) tiene una URL; vacío por defecto: entonces la página cambia la clave ella misma.
' Atiende, con autorización Basic "token@cronograma:<sesión abierta en seg_sesion>":
' - PATCH api/seg/cambiarClave: con la clave actual del usuario de esa sesión guarda el hash de la nueva (SHA-256 en
'   Base64, el del sitio).
' - PATCH api/doc/cambiarEstado ({"id", "idEstado"}, lo que manda Documento.f_str_cambiarEstadoDocumentoAPI, p. ej. al
'   crear las órdenes de las visitas en el cronograma): lleva el documento al estado, si es de su tipo, y deja el
'   cambio en su historia (doc_documento_estadoTipoDocumento) a nombre del usuario de la sesión, salvo si la historia ya
'   termina en ese estado (como f_str_cambiarEstadoDocumento: el insert del documento la empezó).
' Escribe en la salida cada petición (método y ruta). Responde JSON {"respuesta": "200" | "400" | "401", "descripcion": "..."}.
'
' Uso: api <puerto> <cadena de conexión MySqlConnector>     (escucha en http://127.0.0.1:<puerto>/)

Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.Json
Imports MySqlConnector

Module Program

    Private m_str_cadena As String = ""

    Function Main(p_args As String()) As Integer
        Dim l_int_puerto As Integer
        If p_args.Length < 2 OrElse Not Integer.TryParse(p_args(0), l_int_puerto) Then
            Console.Error.WriteLine("Uso: api <puerto> <cadena de conexión>")
            Return 2
        End If
        m_str_cadena = p_args(1)
        Dim l_obj_escucha As New HttpListener()
        l_obj_escucha.Prefixes.Add("http://127.0.0.1:" & l_int_puerto & "/")
        l_obj_escucha.Start()
        Console.WriteLine("API de la aplicación (sustituto) en http://127.0.0.1:" & l_int_puerto & "/")
        While True
            Dim l_obj_ctx = l_obj_escucha.GetContext()
            Dim l_str_json As String
            Console.WriteLine(l_obj_ctx.Request.HttpMethod & " " & l_obj_ctx.Request.Url.AbsolutePath)
            Try
                l_str_json = f_str_atender(l_obj_ctx.Request)
            Catch ex As Exception
                l_str_json = f_str_respuesta("500", ex.Message)
            End Try
            Dim l_byt = Encoding.UTF8.GetBytes(l_str_json)
            l_obj_ctx.Response.ContentType = "application/json; charset=utf-8"
            l_obj_ctx.Response.OutputStream.Write(l_byt, 0, l_byt.Length)
            l_obj_ctx.Response.Close()
        End While
        Return 0
    End Function

    Private Function f_str_respuesta(p_str_codigo As String, p_str_descripcion As String) As String
        Return JsonSerializer.Serialize(New Dictionary(Of String, String) From {{"respuesta", p_str_codigo}, {"descripcion", p_str_descripcion}})
    End Function

    Private Function f_str_hash(p_str As String) As String
        Return Convert.ToBase64String(SHA256.HashData(Encoding.UTF8.GetBytes(p_str)))
    End Function

    Private Function f_str_atender(p_obj_req As HttpListenerRequest) As String
        Dim l_str_ruta = p_obj_req.Url.AbsolutePath.TrimEnd("/"c)
        Dim l_bol_estado = l_str_ruta.EndsWith("/api/doc/cambiarEstado", StringComparison.OrdinalIgnoreCase)
        If p_obj_req.HttpMethod <> "PATCH" OrElse Not (l_bol_estado OrElse l_str_ruta.EndsWith("/api/seg/cambiarClave", StringComparison.OrdinalIgnoreCase)) Then
            Return f_str_respuesta("404", "Servicio no encontrado")
        End If
        Dim l_str_auth = If(p_obj_req.Headers("Authorization"), "")
        Dim l_str_credencial = ""
        If l_str_auth.StartsWith("Basic ") Then l_str_credencial = Encoding.Latin1.GetString(Convert.FromBase64String(l_str_auth.Substring(6)))
        Dim l_str_sesion = If(l_str_credencial.StartsWith("token@cronograma:"), l_str_credencial.Substring("token@cronograma:".Length), "")
        Dim l_obj_datos As JsonElement
        Using l_obj_lector As New StreamReader(p_obj_req.InputStream, Encoding.UTF8)
            l_obj_datos = JsonDocument.Parse(l_obj_lector.ReadToEnd()).RootElement
        End Using
        Using l_obj_cnx As New MySqlConnection(m_str_cadena)
            l_obj_cnx.Open()
            Dim l_obj_cmd As New MySqlCommand("select u.id, u.clave from seg_sesion s join seg_usuario u on u.id = s.id_usuario_creo where s.sesion = @s and s.active = 1 and u.active = 1", l_obj_cnx)
            l_obj_cmd.Parameters.AddWithValue("@s", l_str_sesion)
            Dim l_int_usuario = 0
            Dim l_str_clave = ""
            Using l_obj_fila = l_obj_cmd.ExecuteReader()
                If l_obj_fila.Read() Then
                    l_int_usuario = l_obj_fila.GetInt32(0)
                    l_str_clave = l_obj_fila.GetString(1)
                End If
            End Using
            If l_int_usuario = 0 Then Return f_str_respuesta("401", "La sesión no es válida.")
            If l_bol_estado Then Return f_str_cambiarEstado(l_obj_cnx, l_int_usuario, l_obj_datos.GetProperty("id").GetInt32(), l_obj_datos.GetProperty("idEstado").GetInt32())
            If f_str_hash(l_obj_datos.GetProperty("claveAntigua").GetString()) <> l_str_clave Then Return f_str_respuesta("400", "La contraseña no es correcta.")
            Dim l_str_nueva = l_obj_datos.GetProperty("claveNueva").GetString()
            If l_str_nueva <> l_obj_datos.GetProperty("claveNuevaConfirmacion").GetString() Then Return f_str_respuesta("400", "La confirmación no coincide con la nueva contraseña.")
            l_obj_cmd = New MySqlCommand("update seg_usuario set clave = @c, cambiarClave = 0, fechaUltimoCambioClave_fh = now(), id_usuario_modifico = @u, fecha_modifico = now() where id = @u", l_obj_cnx)
            l_obj_cmd.Parameters.AddWithValue("@c", f_str_hash(l_str_nueva))
            l_obj_cmd.Parameters.AddWithValue("@u", l_int_usuario)
            l_obj_cmd.ExecuteNonQuery()
        End Using
        Return f_str_respuesta("200", "Los datos se actualizaron correctamente.")
    End Function

    Private Function f_str_cambiarEstado(p_obj_cnx As MySqlConnection, p_int_usuario As Integer, p_int_documento As Integer, p_int_estado As Integer) As String
        Dim l_obj_cmd As New MySqlCommand("update doc_documento d join doc_estadoTipoDocumento e on e.id = @e and e.id_tipoDocumento = d.id_tipodocumento and e.active = 1 " &
                                          "set d.id_estadoTipoDocumento = @e, d.id_usuario_modifico = @u, d.fecha_modifico = now() where d.id = @d", p_obj_cnx)
        l_obj_cmd.Parameters.AddWithValue("@e", p_int_estado)
        l_obj_cmd.Parameters.AddWithValue("@u", p_int_usuario)
        l_obj_cmd.Parameters.AddWithValue("@d", p_int_documento)
        If l_obj_cmd.ExecuteNonQuery() = 0 Then Return f_str_respuesta("400", "El estado no es del tipo del documento.")
        l_obj_cmd.CommandText = "insert into doc_documento_estadoTipoDocumento (id_documento, id_estadoTipoDocumento, eid, uid, id_usuario_creo, fecha_creo, active) " &
                                "select id, @e, eid, uuid(), @u, now(), 1 from doc_documento where id = @d and coalesce((select h.id_estadoTipoDocumento from doc_documento_estadoTipoDocumento h " &
                                "where h.id_documento = @d and h.active = 1 order by h.id desc limit 1), 0) <> @e"
        l_obj_cmd.ExecuteNonQuery()
        Return f_str_respuesta("200", "Los datos se actualizaron correctamente.")
    End Function

End Module
