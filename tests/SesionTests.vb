' La sesión abierta (por la entrada de solo-prueba, como un ingreso válido): salir y comprobarla.
Public Class SesionTests

    Private Const STR_CHECK As String = "/forms/publica/checkSession.aspx"

    ' Salir cierra en la base la sesión abierta, borra el ingreso y vuelve a la página de ingreso.
    <Fact>
    Public Sub publica_logout()
        Using l_obj_nav As New Navegador()
            f_obj_entrar(l_obj_nav, STR_CHECK)
            Dim l_obj_id = f_obj_escalar("select id from seg_sesion where sesion = @s and active = 1", "@s", l_obj_nav.f_str_cookie("ASP.NET_SessionId"))
            Assert.NotNull(l_obj_id)

            Dim l_obj_resp = l_obj_nav.f_get("/forms/publica/logout.aspx")

            Assert.Equal(302, l_obj_resp.a_int_estado)
            Assert.EndsWith("/forms/publica/login.aspx", l_obj_resp.a_str_ubicacion)
            Dim l_dtt = f_dtt_consulta("select active, fecha_cierre from seg_sesion where id = @id", "@id", l_obj_id)
            Assert.False(CBool(l_dtt.Rows(0)("active")))
            Assert.False(IsDBNull(l_dtt.Rows(0)("fecha_cierre")))
            Assert.DoesNotMatch("^\s*ok\|1", l_obj_nav.f_get(STR_CHECK).a_str_html)
        End Using
    End Sub

    ' Con m=1 no redirige: muestra el enlace de ingreso que vuelve a url.
    <Fact>
    Public Sub publica_logout_SinRedireccion()
        Using l_obj_nav As New Navegador()
            Dim l_obj_resp = l_obj_nav.f_get("/forms/publica/logout.aspx?m=1&url=/x")

            Assert.Equal(200, l_obj_resp.a_int_estado)
            Assert.Equal("login.aspx?returnurl=%2fx", Navegador.f_dic_elemento(l_obj_resp.a_str_html, "hprLogin")("href").ToLowerInvariant())
        End Using
    End Sub

    <Fact>
    Public Sub publica_checkSession()
        Using l_obj_nav As New Navegador()
            Dim l_obj_resp = f_obj_entrar(l_obj_nav, STR_CHECK)

            Assert.StartsWith("ok|1", l_obj_resp.a_str_html)
        End Using
    End Sub

    ' Sin sesión manda la ventana de arriba al destino local dado.
    <Fact>
    Public Sub publica_checkSession_SinSesion()
        Using l_obj_nav As New Navegador()
            Dim l_obj_resp = l_obj_nav.f_get(STR_CHECK & "?u=/forms/publica/login.aspx")

            Assert.DoesNotContain("ok|", l_obj_resp.a_str_html)
            Assert.Contains("window.parent.location.href = '/forms/publica/login.aspx'", l_obj_resp.a_str_html)
        End Using
    End Sub

    ' Un destino de otro sitio no se sigue.
    <Fact>
    Public Sub publica_checkSession_DestinoExterno()
        Using l_obj_nav As New Navegador()
            Dim l_obj_resp = l_obj_nav.f_get(STR_CHECK & "?u=" & Uri.EscapeDataString("http://otro.example/"))

            Assert.Equal(200, l_obj_resp.a_int_estado)
            Assert.DoesNotContain("window.parent.location.href", l_obj_resp.a_str_html)
        End Using
    End Sub

End Class
