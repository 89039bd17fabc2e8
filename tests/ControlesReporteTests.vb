' Los controles de reportes (árbol, filtro y visor, en la página de solo-prueba pruebas/rep_indicador.aspx, el nombre
' al que vuelven), con reportes sembrados aquí. El de inventario se prueba en su pestaña del catálogo (CatalogoTests).
Public Class ControlesReporteTests

    Private Const STR_PAGINA As String = "/pruebas/rep_indicador.aspx"

    ' Inserta y devuelve el id nuevo.
    Private Shared Function f_int_insertar(p_str_sql As String, ParamArray p_obj_parametros As Object()) As Integer
        Return CInt(f_obj_escalar(p_str_sql & "; select last_insert_id()", p_obj_parametros))
    End Function

    ' Un reporte de la categoría y tabla (reporte_categoria) dadas, con un origen de datos; devuelve su id.
    Private Shared Function f_int_reporte(p_str_nombre As String, p_str_codigo As String, p_int_orden As Integer, p_int_categoria As Integer,
                                          p_str_tabla As String, p_str_origen As String) As Integer
        Dim l_int = f_int_insertar("insert into rep_reporte (reporte, reporte_codigo, orden, eid, uid, id_usuario_creo, fecha_creo) values (@n, @c, @o, '01', uuid(), 1, now())",
                                   "@n", p_str_nombre, "@c", p_str_codigo, "@o", p_int_orden)
        f_int_ejecutar("insert into rep_reporte_categoria (id_categoria, id_reporte, reporte_categoria, eid, uid, id_usuario_creo, fecha_creo) values (@c, @r, @t, '01', uuid(), 1, now())",
                       "@c", p_int_categoria, "@r", l_int, "@t", p_str_tabla)
        f_int_ejecutar("insert into rep_origenDato (id_reporte, origenDato, duracion, eid, uid, id_usuario_creo, fecha_creo) values (@r, @o, 30, '01', uuid(), 1, now())",
                       "@r", l_int, "@o", p_str_origen)
        Return l_int
    End Function

    Private Shared Function f_int_categoria(p_str_nombre As String) As Integer
        Return f_int_insertar("insert into rep_categoria (categoria, id_categoria, eid, uid, id_usuario_creo, fecha_creo) values (@n, 0, '01', uuid(), 1, now())", "@n", p_str_nombre)
    End Function

    ' El name de un campo de una fila de plantilla (Mono agrega "_0" al final de su id): "...$txt_texto".
    Private Shared Function f_str_campo(p_str_html As String, p_str_final As String) As String
        Return Regex.Match(p_str_html, "name=""([^""]*\$" & p_str_final & ")""").Groups(1).Value
    End Function

    Private Shared Function f_str_ok(p_obj As Respuesta) As String
        Assert.True(p_obj.a_int_estado = 200, p_obj.ToString() & vbLf & Navegador.f_str_sin_etiquetas(p_obj.a_str_html))
        Return p_obj.a_str_html
    End Function

    ' Árbol: sin reporte elegido va al primero de la tabla (?t), muestra la categoría con sus reportes y al elegir
    ' otro vuelve a la página de reportes con su id.
    <Fact>
    Public Sub arbol_ListaLosReportesYAbreElElegido()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int_cat = f_int_categoria("Categoria " & l_str)
        Dim l_int_r1 = f_int_reporte("Usuarios " & l_str, "usuarios", 1, l_int_cat, "prueba_" & l_str, "seg_usuario")
        Dim l_int_r2 = f_int_reporte("Perfiles " & l_str, "perfiles", 2, l_int_cat, "prueba_" & l_str, "seg_perfil")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, STR_PAGINA & "?t=prueba_" & l_str)
            Dim l_str_html = f_str_ok(l_obj)
            Assert.Contains("r=" & l_int_r1, l_obj.a_str_url)
            Assert.Contains("Categoria " & l_str, l_str_html)
            Assert.Contains("Usuarios " & l_str, l_str_html)
            Dim l_str_enlace = Regex.Match(l_str_html, "__doPostBack\((?:'|&#39;)([^'&]+)(?:'|&#39;),(?:'|&#39;)([^'&]+)(?:'|&#39;)\)""[^>]*>Perfiles " & l_str).Groups
            Assert.True(l_str_enlace(1).Success, "sin enlace al segundo reporte")
            l_obj = l_obj_nav.f_postback(l_str_html, l_obj.a_str_url, l_str_enlace(1).Value, p_str_event_argument:=l_str_enlace(2).Value)
            Assert.True(l_obj.a_bln_redireccion, l_obj.ToString())
            Assert.Contains("rep_indicador.aspx?r=" & l_int_r2, l_obj.a_str_ubicacion)
        End Using
    End Sub

    ' Filtro: muestra un campo por parámetro del reporte y Aceptar vuelve a la página con su valor y acep=1.
    <Fact>
    Public Sub filtro_AplicaElFiltro()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int = f_int_reporte("Usuarios " & l_str, "usuarios", 1, f_int_categoria("Categoria " & l_str), "prueba_" & l_str, "select usuario, nombre from seg_usuario")
        f_int_ejecutar("insert into rep_campoReporte (id_reporte, campoReporte, id_tipoCampoReporte, esParametro, tabla, eid, uid, id_usuario_creo, fecha_creo) values (@r, 'usuario', 1, 1, 'seg_usuario', '01', uuid(), 1, now())", "@r", l_int)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, STR_PAGINA & "?r=" & l_int & "&t=prueba_" & l_str)
            Dim l_str_html = f_str_ok(l_obj)
            l_obj = l_obj_nav.f_clic_imagen(l_str_html, l_obj.a_str_url, "bti_aceptar", New Dictionary(Of String, String) From {{f_str_campo(l_str_html, "txt_texto"), "tecnico"}})
            Assert.True(l_obj.a_bln_redireccion, l_obj.ToString())
            Assert.Contains("usuario=tecnico&acep=1", l_obj.a_str_ubicacion)
            l_str_html = f_str_ok(l_obj_nav.f_seguir(l_obj))
            Assert.Contains("<td>tecnico</td>", l_str_html)
            Assert.DoesNotContain("<td>admin</td>", l_str_html)
        End Using
    End Sub

    ' Visor: con acep=1 corre el reporte y muestra los datos de su origen; su enlace PDF da el reporte en PDF.
    <Fact>
    Public Sub reportView_MuestraLosDatosDelReporte()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int = f_int_reporte("Usuarios " & l_str, "usuarios", 1, f_int_categoria("Categoria " & l_str), "prueba_" & l_str, "select usuario, nombre from seg_usuario")
        Using l_obj_nav As New Navegador()
            Dim l_str_html = f_str_ok(f_obj_entrar(l_obj_nav, STR_PAGINA & "?r=" & l_int & "&t=prueba_" & l_str & "&acep=1"))
            Assert.Contains("<td>Superadministrador</td>", l_str_html)
            Assert.Contains("<td>tecnico</td>", l_str_html)
            Dim l_str_pdf = WebUtility.HtmlDecode(Regex.Match(l_str_html, "id=""rpv_btn_exportarPDF""[^>]*href=""([^""]+)""|href=""([^""]+)""[^>]*id=""rpv_btn_exportarPDF""").Groups.Cast(Of Group).Skip(1).First(Function(g) g.Success).Value)
            Dim l_obj = l_obj_nav.f_get(New Uri(New Uri(f_str_url(STR_PAGINA)), l_str_pdf).ToString())
            Assert.Equal(200, l_obj.a_int_estado)
            Assert.StartsWith("%PDF", l_obj.a_str_html)
        End Using
    End Sub
End Class
