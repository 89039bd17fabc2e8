' Lo que comparten las pruebas: el texto del rechazo de la licencia, el hash de las claves, usuarios
' propios de una prueba, la entrada de solo-prueba y lo que se mira de la sesión y del registro.

Imports System.Security.Cryptography

Public Module Pruebas

    ' Lo que responde siempre el sustituto del servidor de licencias.
    Public Const STR_LICENCIA_RECHAZADA As String = "Licencia rechazada: este servidor no tiene una licencia válida para la instalación."

    ' Usuario de la semilla.
    Public Const STR_ADMIN As String = "admin"
    Public Const STR_ADMIN_CLAVE As String = "Mant2026"

    ' El hash de claves del sitio: Base64(SHA-256(UTF-8)).
    Public Function f_str_hash(p_str_clave As String) As String
        Return Convert.ToBase64String(SHA256.HashData(Encoding.UTF8.GetBytes(p_str_clave)))
    End Function

    ' Inserta un usuario propio de la prueba (perfil 1, empresa 01) y devuelve su nombre de usuario.
    Public Function f_str_crear_usuario(p_str_clave As String, p_str_email As String) As String
        Dim l_str_usuario = "prueba_" & Guid.NewGuid().ToString("N").Substring(0, 10)
        f_int_ejecutar("insert into seg_usuario (usuario, clave, nombre, email, id_perfil, cambiarClave, eid, uid, id_usuario_creo, fecha_creo, active) " &
                       "values (@usuario, @clave, @nombre, @email, 1, 0, '01', uuid(), 1, now(), 1)",
                       "@usuario", l_str_usuario, "@clave", f_str_hash(p_str_clave), "@nombre", "Usuario " & l_str_usuario, "@email", p_str_email)
        Return l_str_usuario
    End Function

    ' Campos de un formulario por el final de su id: ("txtUsuario", "admin", ...) -> {name renderizado: valor}.
    Public Function f_dic_campos(p_str_html As String, ParamArray p_str_pares As String()) As Dictionary(Of String, String)
        Dim l_dic As New Dictionary(Of String, String)
        For i = 0 To p_str_pares.Length - 1 Step 2
            l_dic(Navegador.f_str_nombre_o_id(p_str_html, p_str_pares(i))) = p_str_pares(i + 1)
        Next
        Return l_dic
    End Function

    ' Entra por la página de solo-prueba (sesión de un usuario de la semilla) y sigue a p_str_url.
    Public Function f_obj_entrar(p_obj_nav As Navegador, p_str_url As String, Optional p_int_usuario As Integer = 1) As Respuesta
        Return p_obj_nav.f_get_siguiendo("/pruebas/entrar.aspx?u=" & p_int_usuario & "&url=" & Uri.EscapeDataString(p_str_url))
    End Function

    Public Function f_int_sesiones() As Integer
        Return CInt(f_obj_escalar("select count(*) from seg_sesion"))
    End Function

    ' Un ingreso rechazado no deja ticket ni abre sesión en la base.
    Public Sub s_sin_sesion(p_obj_nav As Navegador, p_int_sesiones_antes As Integer)
        Assert.Null(p_obj_nav.f_str_cookie(".ASPXAUTH"))
        Assert.Equal(p_int_sesiones_antes, f_int_sesiones())
    End Sub

    ' Registro de hoy de las llamadas fallidas al servidor de licencias ("" si no existe).
    Public Function f_str_registro_ws() As String
        Dim l_str = Path.Combine(a_str_sitio, "plantillas", "logs", "ws" & DateTime.Now.ToString("yyyyMMdd") & ".txt")
        Return If(File.Exists(l_str), File.ReadAllText(l_str), "")
    End Function

    Public Function f_int_contar(p_str_texto As String, p_str_buscado As String) As Integer
        Return Regex.Matches(p_str_texto, Regex.Escape(p_str_buscado)).Count
    End Function

    ' La respuesta, que debe ser 200 (si no, la prueba falla con su texto).
    Public Function f_obj_ok(p_obj As Respuesta) As Respuesta
        Assert.True(p_obj.a_int_estado = 200, p_obj.ToString() & vbLf & Navegador.f_str_sin_etiquetas(p_obj.a_str_html))
        Return p_obj
    End Function

    ' Pulsa un ImageButton con los campos dados por el final de su id ("fld_zona", "Norte", ...); la respuesta debe ser 200.
    Public Function f_obj_clic(p_obj_nav As Navegador, p_obj As Respuesta, p_str_boton As String, ParamArray p_str_pares As String()) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_imagen(p_obj.a_str_html, p_obj.a_str_url, p_str_boton, f_dic_campos(p_obj.a_str_html, p_str_pares)))
    End Function

    Public Function f_str_unico() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ' Inserta y devuelve el id del registro nuevo.
    Public Function f_int_insertar(p_str_sql As String, ParamArray p_objV As Object()) As Integer
        Return CInt(f_obj_escalar(p_str_sql & "; select last_insert_id()", p_objV))
    End Function

    ' Arranca el sustituto del API de la aplicación (stubs/api) en un puerto al azar, espera su primera línea y pone su URL
    ' en urlAPI; s_detenerApi lo detiene y deja urlAPI vacío.
    Public Function f_obj_iniciarApi() As Process
        Dim l_str_repo = AppContext.BaseDirectory
        While Not File.Exists(Path.Combine(l_str_repo, "samm.sln"))
            l_str_repo = Path.GetDirectoryName(l_str_repo.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Dim l_int_puerto = New Random().Next(30000, 60000)
        Dim l_obj_inicio As New ProcessStartInfo("dotnet") With {.RedirectStandardOutput = True}
        For Each l_str In {Path.Combine(l_str_repo, "stubs", "api", "bin", "Debug", "net10.0", "api.dll"), CStr(l_int_puerto), a_str_db}
            l_obj_inicio.ArgumentList.Add(l_str)
        Next
        Dim l_obj_api = Process.Start(l_obj_inicio)
        l_obj_api.StandardOutput.ReadLine()
        f_int_ejecutar("update gen_config set valor = @v where config = 'urlAPI'", "@v", "http://127.0.0.1:" & l_int_puerto & "/")
        Return l_obj_api
    End Function

    Public Sub s_detenerApi(p_obj_api As Process)
        f_int_ejecutar("update gen_config set valor = '' where config = 'urlAPI'")
        p_obj_api.Kill()
    End Sub

End Module
