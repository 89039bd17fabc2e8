' Prueba de humo: el sitio responde con la página de entrada.
Public Class SitioTests

    <Fact>
    Public Sub PaginaDeEntrada_Responde200()
        Using l_obj_nav As New Navegador()
            Dim l_obj_resp = l_obj_nav.f_get("/forms/publica/login.aspx")
            Assert.True(l_obj_resp.a_int_estado = 200, "GET /forms/publica/login.aspx devolvió " & l_obj_resp.ToString() & vbLf & Left(l_obj_resp.a_str_html, 3000))
        End Using
    End Sub

End Class
