' El control de inventario (pruebas/inventario.aspx), con bodegas y existencias sembradas aquí. Los de reportes (árbol,
' filtro y visor) se prueban en su página, forms/rep/rep_indicador.aspx (ReportesTests).
Public Class ControlesReporteTests

    ' Inserta y devuelve el id nuevo.
    Private Shared Function f_int_insertar(p_str_sql As String, ParamArray p_obj_parametros As Object()) As Integer
        Return CInt(f_obj_escalar(p_str_sql & "; select last_insert_id()", p_obj_parametros))
    End Function

    ' El name de un campo de una fila de plantilla (Mono agrega "_0" al final de su id): "...$txt_texto".
    Private Shared Function f_str_campo(p_str_html As String, p_str_final As String) As String
        Return Regex.Match(p_str_html, "name=""([^""]*\$" & p_str_final & ")""").Groups(1).Value
    End Function

    Private Shared Function f_str_ok(p_obj As Respuesta) As String
        Assert.True(p_obj.a_int_estado = 200, p_obj.ToString() & vbLf & Navegador.f_str_sin_etiquetas(p_obj.a_str_html))
        Return p_obj.a_str_html
    End Function

    ' Inventario: las existencias del elemento por bodega (con costo para el administrador) y el mínimo que se guarda.
    <Fact>
    Public Sub inventario_ListaExistenciasYGuardaMinimo()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int_bodega = f_int_insertar("insert into gen_bodega (bodega, usaLocalizacion, eid, uid, id_usuario_creo, fecha_creo) values (@b, 1, '01', uuid(), 1, now())", "@b", "Bodega " & l_str)
        Dim l_int_cat = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values (@c, '01', uuid(), 1, now())", "@c", "Elemento " & l_str)
        Dim l_int_exi = f_int_insertar("insert into cat_catalogo_bodega (id_catalogo, id_bodega, existencia, disponible, existenciaMinima, existenciaMaxima, costo, localizacion, eid, uid, id_usuario_creo, fecha_creo) " &
                                       "values (@c, @b, 12.5, 10, 2, 20, 1500, 'A-1', '01', uuid(), 1, now())", "@c", l_int_cat, "@b", l_int_bodega)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, "/pruebas/inventario.aspx?id=" & l_int_cat)
            Dim l_str_html = f_str_ok(l_obj)
            Assert.Contains("Bodega " & l_str, l_str_html)
            Assert.Contains("Existencia mínima", l_str_html)
            Assert.Contains("12,50", l_str_html)
            Assert.Contains("1.500,00", l_str_html)
            l_obj = l_obj_nav.f_clic_imagen(l_str_html, l_obj.a_str_url, "bti_guardar", New Dictionary(Of String, String) From {{f_str_campo(l_str_html, "txt_existenciamin"), "3"}})
            f_str_ok(l_obj)
            Assert.Equal(3D, CDec(f_obj_escalar("select existenciaMinima from cat_catalogo_bodega where id = @id", "@id", l_int_exi)))
        End Using
    End Sub
End Class
