' Las páginas que abren las barras de las páginas con grilla: exportarDatos.aspx (las filas de la grilla como hoja de
' Excel) y la ayuda de la página (ayuda/indice/ayuda.aspx); luego la regla: exportar sólo una tabla de la base.

Public Class PaginasTablaTests

    ' La página de zonas con el permiso exportar del perfil 1.
    Private Shared Sub s_permisoZonas()
        f_int_ejecutar("insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, orden, eid, uid, id_usuario_creo, fecha_creo) " &
                       "select 'Zonas', 'gen_zona', '~/forms/gen/gen_zona.aspx', 1, 50, '01', uuid(), 1, now() from dual where not exists (select 1 from gui_funcionalidad where nombreControl = 'gen_zona')")
        f_int_ejecutar("insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo) " &
                       "select 1, id, '', 'buscar,exportar', '01', uuid(), 1, now() from gui_funcionalidad f where nombreControl = 'gen_zona' and not exists (select 1 from seg_perfil_funcionalidad p where p.id_perfil = 1 and p.id_funcionalidad = f.id)")
    End Sub

    ' Exportar: la hoja de Excel lleva las filas del filtro de la grilla (con sus comillas como alt_39) y no las demás.
    <Fact>
    Public Sub exportarDatos_FilasDelFiltro()
        s_permisoZonas()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        For Each l_str_zona In {"Norte", "Sur"}
            f_int_ejecutar("insert into gen_zona (zona, zona_codigo, eid, uid, id_usuario_creo, fecha_creo, active) values (@z, @c, '01', uuid(), 1, now(), 1)",
                           "@z", "Zona " & l_str_zona & " " & l_str, "@c", l_str_zona & l_str)
        Next
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/general/exportarDatos.aspx?tbl=gen_zona&f=" & Uri.EscapeDataString("zona_codigo = alt_39Norte" & l_str & "alt_39"))
            Assert.True(l_obj.a_int_estado = 200, Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            Assert.Contains("application/vnd.ms-excel", l_obj.a_dic_encabezados("Content-Type"))
            Assert.Contains("attachment; filename=gen_zona.xls", l_obj.a_dic_encabezados("Content-Disposition"))
            Assert.Contains("<td>Zona Norte " & l_str & "</td>", l_obj.a_str_html)
            Assert.DoesNotContain("Zona Sur " & l_str, l_obj.a_str_html)
        End Using
    End Sub

    ' Exportar: un nombre que no es una tabla de la base no llega a la consulta.
    <Fact>
    Public Sub exportarDatos_RechazaLoQueNoEsTabla()
        s_permisoZonas()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/general/exportarDatos.aspx?tbl=" & Uri.EscapeDataString("gen_zona where 1 = 1 union select 1 --") & "&f=")
            Assert.True(l_obj.a_int_estado = 200, Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            Assert.False(l_obj.a_dic_encabezados.ContainsKey("Content-Disposition"))
            Assert.Contains("La tabla pedida no existe.", l_obj.a_str_html)
        End Using
    End Sub

    ' Ayuda: la de la página que la pide (fila de gui_ayuda y su archivo, como los deja formNuevo t=ayu), o el aviso.
    <Fact>
    Public Sub ayuda_MuestraLaDeLaPagina()
        Dim l_str_carpeta = Path.Combine(a_str_sitio, "ayuda", "es-CO")
        Directory.CreateDirectory(l_str_carpeta)
        File.WriteAllText(Path.Combine(l_str_carpeta, "ter_tercero.html"), "<html><body><h1>Terceros</h1><p>Cómo crear un tercero.</p></body></html>")
        f_int_ejecutar("insert into gui_ayuda (ayuda_codigo, eid, uid, id_usuario_creo, fecha_creo, active) values ('ter_tercero', '01', uuid(), 1, now(), 1)")
        Using l_obj_nav As New Navegador()
            Dim l_obj = l_obj_nav.f_get("/ayuda/indice/ayuda.aspx?frm=ter_tercero.aspx%20")
            Assert.True(l_obj.a_int_estado = 200, Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            Assert.Contains("<p>Cómo crear un tercero.</p>", l_obj.a_str_html)
            Assert.Contains("Esta página no tiene ayuda.", l_obj_nav.f_get("/ayuda/indice/ayuda.aspx?frm=gen_zona.aspx").a_str_html)
        End Using
    End Sub

End Class
