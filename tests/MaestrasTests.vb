' Las páginas maestras de master/master (parte 034), cada una mostrada sin contenido propio.
Public Class MaestrasTests

    ' Toda maestra se muestra; la cabecera lleva el usuario, el menú sus opciones y el control de error queda sin error.
    <Fact>
    Public Sub maestras_SeMuestranTodas()
        Dim l_str_carpeta = Path.Combine(a_str_sitio, "master", "master")
        ' Filters by extension without regard to case and sorts by path, so failures come in a
        ' stable order; the count of 14 fails as soon as a master page is added or removed.
        Dim l_lst_maestras = Directory.GetFiles(l_str_carpeta).Where(Function(f) Path.GetExtension(f).Equals(".master", StringComparison.OrdinalIgnoreCase)).OrderBy(Function(f) f).ToList()
        Assert.Equal(14, l_lst_maestras.Count)
        Dim l_dtt_menu = f_dtt_consulta("select nombre, url from gui_funcionalidad where nombre in ('Inicio', 'Cambiar contraseña') and id_tipoFuncionalidad = 1")
        Assert.Equal(2, l_dtt_menu.Rows.Count)
        Using l_obj_nav As New Navegador()
            ' Signs in once before the loop, and every page request then reuses the same
            ' Navegador.
            f_obj_entrar(l_obj_nav, "/forms/publica/checkSession.aspx")
            For Each l_str_archivo In l_lst_maestras
                Dim l_str_maestra = Path.GetFileName(l_str_archivo)
                Dim l_str_marcado = File.ReadAllText(l_str_archivo)

                ' Escaping keeps the file name a single query value.
                Dim l_obj_resp = l_obj_nav.f_get("/pruebas/maestra.aspx?m=" & Uri.EscapeDataString(l_str_maestra))

                Dim l_str_html = l_obj_resp.a_str_html
                Assert.True(l_obj_resp.a_int_estado = 200, l_str_maestra & ": " & l_obj_resp.ToString() & vbLf & Navegador.f_str_sin_etiquetas(l_str_html))
                ' Each check runs only when the master's markup names that control's file, so
                ' masters without it skip the check.
                If l_str_marcado.Contains("cabecera.ascx") Then
                    Assert.True(Navegador.f_str_texto(l_str_html, "lbl_usuario") = "Superadministrador", l_str_maestra & ": la cabecera no muestra al usuario")
                End If
                If l_str_marcado.Contains("menuFinal.ascx") Then
                    ' The lazy pattern with Singleline takes the first menu list up to its first
                    ' closing tag; with no menu, Value is empty and every link check fails.
                    Dim l_str_menu = Regex.Match(l_str_html, "<ul class=""menu"">.*?</ul>", RegexOptions.Singleline).Value
                    For Each l_row As DataRow In l_dtt_menu.Rows
                        ' Trimming "~" turns "~/forms/x.aspx" into "/forms/x.aspx", and any href
                        ' prefix is allowed, so "../../forms/x.aspx" still matches.
                        Dim l_str_patron = "<a [^>]*href=""[^""]*" & Regex.Escape(CStr(l_row("url")).TrimStart("~"c)) & """[^>]*>" & Regex.Escape(CStr(l_row("nombre"))) & "</a>"
                        Assert.True(Regex.IsMatch(l_str_menu, l_str_patron), l_str_maestra & ": el menú no lleva " & CStr(l_row("nombre")) & vbLf & l_str_menu)
                    Next
                End If
                If l_str_marcado.Contains("error.ascx") Then
                    Dim l_str_error = Navegador.f_str_texto(l_str_html, "lbl_error")
                    ' Nothing means the label is absent, which the message reports as "ausente";
                    ' when the label is present, its text must be empty.
                    Assert.True(l_str_error IsNot Nothing AndAlso l_str_error.Length = 0, l_str_maestra & ": control de error " & If(l_str_error, "ausente"))
                End If
            Next
        End Using
    End Sub

End Class
