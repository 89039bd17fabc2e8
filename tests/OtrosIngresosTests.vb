' Las otras entradas al sitio: cada una termina en el rechazo de la licencia y no abre sesión.
Public Class OtrosIngresosTests

    <Fact>
    Public Sub mob_ini_login()
        Using l_obj_nav As New Navegador()
            Dim l_str_html = l_obj_nav.f_get("/mob/ini/login.aspx").a_str_html
            ' The session count is read after the page load and before the submit, so the later
            ' check compares against the state just before the credentials are sent.
            Dim l_int_sesiones = f_int_sesiones()

            ' Form fields come from the HTML just fetched, filled with this page's user and
            ' password field names.
            Dim l_obj_resp = l_obj_nav.f_clic_boton(l_str_html, "/mob/ini/login.aspx", "Command1",
                f_dic_campos(l_str_html, "txtUsuario", STR_ADMIN, "txtContrasenia", STR_ADMIN_CLAVE))

            Assert.Contains(STR_LICENCIA_RECHAZADA, Navegador.f_str_sin_etiquetas(l_obj_resp.a_str_html))
            s_sin_sesion(l_obj_nav, l_int_sesiones)
        End Using
    End Sub

    <Fact>
    Public Sub publica_crossLogin()
        ' EscapeDataString keeps the callback's colon and slashes from breaking the query string,
        ' and the same URL is also the post target.
        Dim l_str_url = "/forms/publica/crossLogin.aspx?s=undefined&callback=" & Uri.EscapeDataString("http://cliente.example/vuelta")
        Using l_obj_nav As New Navegador()
            Dim l_str_html = l_obj_nav.f_get(l_str_url).a_str_html
            Dim l_int_sesiones = f_int_sesiones()

            Dim l_obj_resp = l_obj_nav.f_clic_boton(l_str_html, l_str_url, "btn_login",
                f_dic_campos(l_str_html, "txt_login", STR_ADMIN, "txt_pass", STR_ADMIN_CLAVE))

            ' This is an exact match on the message label, stricter than the substring check used
            ' for the mobile login.
            Assert.Equal(STR_LICENCIA_RECHAZADA, Navegador.f_str_texto(l_obj_resp.a_str_html, "lbl_mensaje"))
            s_sin_sesion(l_obj_nav, l_int_sesiones)
        End Using
    End Sub

    <Fact>
    Public Sub publica_mirezo()
        Using l_obj_nav As New Navegador()
            ' The count is taken before the only request, because the credentials travel in its
            ' query string.
            Dim l_int_sesiones = f_int_sesiones()

            Dim l_obj_resp = l_obj_nav.f_get("/forms/publica/mirezo.aspx?u=" & STR_ADMIN & "&p=" & STR_ADMIN_CLAVE)

            ' After trimming, the body must be exactly this JSON, with an empty token.
            Assert.Equal("{""token"":"""",""nombre"":""Verifique la licencia""}", l_obj_resp.a_str_html.Trim())
            s_sin_sesion(l_obj_nav, l_int_sesiones)
        End Using
    End Sub

    ' Sin clave de licencia el token no se puede descifrar: error, y nadie entra.
    <Fact>
    Public Sub publica_loginToken()
        Using l_obj_nav As New Navegador()
            Dim l_int_sesiones = f_int_sesiones()

            ' The aut value joins usr=, clv= and tkn= with no separators between them.
            Dim l_obj_resp = l_obj_nav.f_get("/forms/publica/loginToken.aspx?aut=usr=" & STR_ADMIN & "clv=" & STR_ADMIN_CLAVE & "tkn=x")

            Assert.Equal(500, l_obj_resp.a_int_estado)
            s_sin_sesion(l_obj_nav, l_int_sesiones)
        End Using
    End Sub

    <Fact>
    Public Sub publica_sie_accede()
        Using l_obj_nav As New Navegador()
            Dim l_int_sesiones = f_int_sesiones()

            ' The SCGID entry passed to f_get carries the admin user instead of a password.
            Dim l_obj_resp = l_obj_nav.f_get("/forms/publica/sie_accede.aspx", New Dictionary(Of String, String) From {{"SCGID", STR_ADMIN}})

            Assert.Contains(STR_LICENCIA_RECHAZADA, l_obj_resp.a_str_html)
            s_sin_sesion(l_obj_nav, l_int_sesiones)
        End Using
    End Sub

    <Fact>
    Public Sub publica_sie_autentica()
        Using l_obj_nav As New Navegador()
            Dim l_obj_resp = l_obj_nav.f_get("/forms/publica/sie_autentica.aspx")

            Assert.Equal(200, l_obj_resp.a_int_estado)
            ' A footer such as "ver. 3.12.4 [7.1]" matches, since the dots and brackets are
            ' escaped.
            Assert.Matches("ver\.\s*\d+\.\d+\.\d+\s*\[7\.1\]", Navegador.f_str_texto(l_obj_resp.a_str_html, "lblPie"))
        End Using
    End Sub

End Class
