' publica_login (/forms/publica/login.aspx): ingreso, validación, datos de la página y recordar contraseña.
Public Class IngresoTests

    ''' <summary>
    ''' Every test loads this page with a GET first and then posts back to the same address, so the
    ''' form fields come from the page just fetched.
    ''' </summary>
    Private Const STR_LOGIN As String = "/forms/publica/login.aspx"

    ' Usuario y clave buenos: la licencia rechaza el ingreso, no hay ticket ni sesión y queda en el registro.
    <Fact>
    Public Sub publica_login()
        Using l_obj_nav As New Navegador()
            Dim l_str_html = l_obj_nav.f_get(STR_LOGIN).a_str_html
            ' Session and log counts are taken before the click, so the later checks compare the
            ' change rather than absolute totals that other tests also move.
            Dim l_int_sesiones = f_int_sesiones()
            Dim l_int_registros = f_int_contar(f_str_registro_ws(), "ERROR en llamado a ws")

            ' The fields are filled from the HTML of the earlier GET, so that GET has to happen
            ' first.
            Dim l_obj_resp = l_obj_nav.f_clic_imagen(l_str_html, STR_LOGIN, "btnIngresar",
                f_dic_campos(l_str_html, "txtUsuario", STR_ADMIN, "txtContrasenia", STR_ADMIN_CLAVE))

            Assert.Equal(200, l_obj_resp.a_int_estado)
            Assert.Equal(STR_LICENCIA_RECHAZADA, Navegador.f_str_texto(l_obj_resp.a_str_html, "lblMensajeLogin"))
            ' Compared with the session count taken before the click: a rejected login must leave
            ' no ticket and no new session.
            s_sin_sesion(l_obj_nav, l_int_sesiones)
            Dim l_str_registro = f_str_registro_ws()
            ' Exactly one new log entry is expected; if the log held 3 such lines before, it must
            ' hold 4 now.
            Assert.Equal(l_int_registros + 1, f_int_contar(l_str_registro, "ERROR en llamado a ws"))
            Assert.Contains(STR_LICENCIA_RECHAZADA, l_str_registro)
        End Using
    End Sub

    ' Clave errada: lo dice, y no llega a preguntar la licencia (nada nuevo en el registro).
    <Fact>
    Public Sub publica_login_ClaveIncorrecta()
        Using l_obj_nav As New Navegador()
            Dim l_str_html = l_obj_nav.f_get(STR_LOGIN).a_str_html
            Dim l_int_sesiones = f_int_sesiones()
            Dim l_int_registros = f_int_contar(f_str_registro_ws(), "ERROR en llamado a ws")

            Dim l_obj_resp = l_obj_nav.f_clic_imagen(l_str_html, STR_LOGIN, "btnIngresar",
                f_dic_campos(l_str_html, "txtUsuario", STR_ADMIN, "txtContrasenia", "otraClave"))

            Assert.Contains("Usuario o contraseña incorrectos", Navegador.f_str_texto(l_obj_resp.a_str_html, "lblMensajeLogin"))
            s_sin_sesion(l_obj_nav, l_int_sesiones)
            ' An unchanged count shows the wrong key is turned away before the licence is ever
            ' asked.
            Assert.Equal(l_int_registros, f_int_contar(f_str_registro_ws(), "ERROR en llamado a ws"))
        End Using
    End Sub

    ' Usuario y clave vacíos: la validación del servidor lo detiene y el resumen lo dice.
    <Fact>
    Public Sub publica_login_CamposVacios()
        Using l_obj_nav As New Navegador()
            Dim l_str_html = l_obj_nav.f_get(STR_LOGIN).a_str_html

            Dim l_obj_resp = l_obj_nav.f_clic_imagen(l_str_html, STR_LOGIN, "btnIngresar",
                f_dic_campos(l_str_html, "txtUsuario", "", "txtContrasenia", ""))

            ' Both fields are sent empty, and the message is read from the validation summary
            ' rather than from the login label.
            Assert.Contains("El campo 'Usuario' es obligatorio.", Navegador.f_str_texto(l_obj_resp.a_str_html, "vls_login"))
            ' A missing forms-authentication cookie shows the empty post never authenticated.
            Assert.Null(l_obj_nav.f_str_cookie(".ASPXAUTH"))
        End Using
    End Sub

    ' La página muestra la única empresa y la versión en el pie.
    <Fact>
    Public Sub publica_login_EmpresaYVersion()
        Using l_obj_nav As New Navegador()
            Dim l_obj_resp = l_obj_nav.f_get(STR_LOGIN)

            Assert.Equal(200, l_obj_resp.a_int_estado)
            Assert.Equal("Empresa principal", Navegador.f_str_texto(l_obj_resp.a_str_html, "lbl_unaEmpresa"))
            ' The footer must carry a three-part version followed by a bracketed tag; for example
            ' "ver. 1.2.3 [7.1]" matches.
            Assert.Matches("ver\.\s*\d+\.\d+\.\d+\s*\[7\.1\]", Navegador.f_str_texto(l_obj_resp.a_str_html, "lblPie"))
        End Using
    End Sub

    ' Recordar contraseña: manda una clave nueva al correo del usuario y la guarda (con su hash) pidiendo cambiarla.
    <Fact>
    Public Sub publica_login_RecordarContrasena()
        ' The random eight-character suffix gives each run its own address and user, so earlier
        ' runs cannot collide with this one.
        Dim l_str_email = "recordar." & Guid.NewGuid().ToString("N").Substring(0, 8) & "@mantenimiento.local"
        Dim l_str_usuario = f_str_crear_usuario("ClaveVieja1", l_str_email)
        ' Mail is cleared before the request, so any message found afterwards comes from this
        ' request.
        s_borrar_correos()
        Using l_obj_nav As New Navegador()
            Dim l_str_html = l_obj_nav.f_get(STR_LOGIN).a_str_html

            Dim l_obj_resp = l_obj_nav.f_clic_imagen(l_str_html, STR_LOGIN, "bti_recordar",
                f_dic_campos(l_str_html, "txtUsuario_Recordar", l_str_usuario, "txtEmail", l_str_email))

            Assert.Contains("Su contraseña fue enviada correctamente a su correo electrónico", Navegador.f_str_sin_etiquetas(l_obj_resp.a_str_html))
            ' Exactly one message is expected for the single reminder.
            Dim l_lst = f_lst_esperar_correos()
            Assert.Single(l_lst)
            Assert.Contains(l_str_email, l_lst(0).a_str_para)
            Dim l_str_cuerpo = Navegador.f_str_sin_etiquetas(l_lst(0).a_str_cuerpo)
            Assert.Contains(l_str_usuario, l_str_cuerpo)
            ' Captures the letters and digits after "Contraseña:"; a body with "Contraseña:
            ' Ab12cd" yields "Ab12cd".
            Dim l_obj_clave = Regex.Match(l_str_cuerpo, "Contraseña:\s*([A-Za-z0-9]+)")
            Assert.True(l_obj_clave.Success, "El correo no trae la clave nueva: " & l_str_cuerpo)
            Dim l_dtt = f_dtt_consulta("select clave, cambiarClave from seg_usuario where usuario = @u", "@u", l_str_usuario)
            ' Hashing the mailed key and matching it to the stored value ties the saved key to the
            ' one that was sent.
            Assert.Equal(f_str_hash(l_obj_clave.Groups(1).Value), CStr(l_dtt.Rows(0)("clave")))
            ' The flag makes the user change the mailed key at the next login.
            Assert.True(CBool(l_dtt.Rows(0)("cambiarClave")))
        End Using
    End Sub

    ' Usuario y correo que no coinciden: no manda nada ni cambia la clave.
    <Fact>
    Public Sub publica_login_RecordarContrasena_NoCoinciden()
        Dim l_str_usuario = f_str_crear_usuario("ClaveVieja1", "propio." & Guid.NewGuid().ToString("N").Substring(0, 8) & "@mantenimiento.local")
        s_borrar_correos()
        Using l_obj_nav As New Navegador()
            Dim l_str_html = l_obj_nav.f_get(STR_LOGIN).a_str_html

            Dim l_obj_resp = l_obj_nav.f_clic_imagen(l_str_html, STR_LOGIN, "bti_recordar",
                f_dic_campos(l_str_html, "txtUsuario_Recordar", l_str_usuario, "txtEmail", "otro@mantenimiento.local"))

            Assert.Contains("No fue posible enviar el correo: el usuario y el correo no coinciden", Navegador.f_str_sin_etiquetas(l_obj_resp.a_str_html))
            ' Mail was cleared at the start of this test, so an empty list means the mismatched
            ' request sent nothing.
            Assert.Empty(f_lst_esperar_correos(1, 2))
            ' The stored hash still matches the key the user was created with, so the key was left
            ' unchanged.
            Assert.Equal(f_str_hash("ClaveVieja1"), CStr(f_obj_escalar("select clave from seg_usuario where usuario = @u", "@u", l_str_usuario)))
        End Using
    End Sub

End Class
