' Los controles de 008 y 038 en la página de solo-prueba pruebas/general/cargueYUnificar.aspx: el cargue y unificar (la barra de
' herramientas se prueba en la página de gastos, EquiposGastosTests; sugeridos, en su ventana del inicio, DocumentosTests).
' Las zonas de estas pruebas no se llaman "Zona…": las de DatosTests cuentan ésas.

Public Class CargueYUnificarTests

    ' res_mensajes.actualizacionSatisfactoria
    Private Const STR_ACTUALIZADO As String = "Los datos se actualizaron correctamente."

    Private Function f_str_html(p_obj_resp As Respuesta) As String
        Assert.True(p_obj_resp.a_int_estado = 200, p_obj_resp.ToString() & vbLf & Navegador.f_str_sin_etiquetas(p_obj_resp.a_str_html))
        Return p_obj_resp.a_str_html
    End Function

    Private Function f_int(p_str_sql As String, ParamArray p_obj_parametros As Object()) As Integer
        Return CInt(f_obj_escalar(p_str_sql, p_obj_parametros))
    End Function

    <Fact>
    Public Sub cargueArchivos_ImportaUnCsv()
        Dim l_str_url = "/pruebas/general/cargueYUnificar.aspx?c=cargue&nc=gen_zona"
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, l_str_url)
            Assert.Contains("Importar", Navegador.f_str_texto(f_str_html(l_obj), "lbl_titulo"))
            ' La plantilla que se baja titula cada columna con su texto; el archivo con esos títulos se empareja solo.
            Dim l_str_plantilla = WebUtility.HtmlDecode(f_str_plantilla(l_obj_nav, l_obj, "lnkDescargar"))
            Assert.Contains("<th>Código</th>", l_str_plantilla)
            Assert.DoesNotContain("<th>zona_codigo</th>", l_str_plantilla)
            Dim l_str_csv = "Código;Zona" & vbLf & "ZC1;Región cargada uno" & vbLf & "ZC2;Región cargada dos" & vbLf
            l_obj = PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "ful_archivo", "zonas.csv", l_str_csv, "imbAceptar")
            Assert.Matches("<option selected=""selected"" value=""código"">", f_str_html(l_obj))
            Assert.Matches("<option selected=""selected"" value=""zona"">", f_str_html(l_obj))
            Dim l_str = f_str_html(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbAceptarIniciar"))
            Assert.Contains(STR_ACTUALIZADO, l_str)
            Assert.Equal(1, f_int("select count(*) from gen_zona where zona_codigo = 'ZC2' and zona = 'Región cargada dos' and active = 1"))
            Assert.Contains("2 registro(s) insertados", File.ReadAllText(Path.Combine(a_str_sitio, "plantillas", "temp", "logzona_1.txt")))
        End Using
    End Sub

    ' Zonas → Compartir: la plantilla titula cada columna con su texto (también Nivel, Zona y las fechas de todas las tablas); el
    ' archivo llenado con esos títulos se empareja columna por columna y carga sus dos filas con sus valores.
    <Fact>
    Public Sub cargueArchivos_PlantillaDeZonasSeEmparejaSola()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=gen_zona&t=com")
            Dim l_str_plantilla = WebUtility.HtmlDecode(f_str_plantilla(l_obj_nav, l_obj, "lnkDescargar"))
            Dim l_strV = Regex.Matches(l_str_plantilla, "<th>([^<]*)</th>").Select(Function(m) m.Groups(1).Value).ToArray
            Assert.Equal({"Nivel", "Tiempo de desplazamiento", "Zona", "Código", "Zona superior", "Fecha de creación", "Fecha de modificación"}, l_strV)
            Dim l_str_csv = String.Join(";", l_strV) & vbLf & "1;2;Región plantilla uno;ZP1;;;" & vbLf & "2;3;Región plantilla dos;ZP2;Región plantilla uno;;" & vbLf
            l_obj = PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "ful_archivo", "zonas.csv", l_str_csv, "imbAceptar")
            Assert.Contains(">Identificador</span>", f_str_html(l_obj))
            For Each l_str In l_strV
                Assert.Contains("<option selected=""selected"" value=""" & l_str.ToLower.Replace(" ", "") & """>", WebUtility.HtmlDecode(l_obj.a_str_html))
            Next
            Assert.Contains(STR_ACTUALIZADO, f_str_html(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbAceptarIniciar")))
            Assert.Equal(1, f_int("select count(*) from gen_zona z join gen_zona p on p.id = z.id_zona where z.zona_codigo = 'ZP2' and z.nivel = 2 and z.tiempoDesplazamiento = 3 and p.zona_codigo = 'ZP1' and p.tiempoDesplazamiento = 2"))
        End Using
    End Sub

    ' La plantilla que baja el enlace (lnkDescargar, o lnkDescargarIds con ids) de la página de cargue abierta, tal como llega.
    Private Function f_str_plantilla(p_obj_nav As Navegador, p_obj As Respuesta, p_str_enlace As String) As String
        Return f_str_html(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, Regex.Match(p_obj.a_str_html, "__doPostBack\(&#39;([^&]*" & p_str_enlace & ")&#39;").Groups(1).Value))
    End Function

    ' Repuestos y Actividades → Compartir, plantilla sin ids: los registros se hallan por el código de su tabla padre
    ' (catalogo_codigo); el archivo carga dos de cada una y, cargado otra vez, actualiza el que tiene ese código.
    <Fact>
    Public Sub cargueArchivos_CatalogoSinIdsPorSuCodigo()
        For Each l_str_tabla In {"repuesto", "actividad"}
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=cat_catalogo_" & l_str_tabla & "&t=com")
                Assert.Contains("<th>Código</th>", WebUtility.HtmlDecode(f_str_plantilla(l_obj_nav, l_obj, "lnkDescargar")))
                For Each l_str_csv In {"Nombre en el catálogo;Código" & vbLf & "Uno;CS" & l_str_tabla & "1" & vbLf & "Dos;CS" & l_str_tabla & "2", "Nombre en el catálogo;Código" & vbLf & "Dos cambiado;CS" & l_str_tabla & "2"}
                    l_obj = PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "ful_archivo", "catalogo.csv", l_str_csv, "imbAceptar")
                    l_obj = l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbAceptarIniciar")
                    Assert.Contains(STR_ACTUALIZADO, f_str_html(l_obj))
                Next
            End Using
            Assert.Equal("Uno,Dos cambiado", CStr(f_obj_escalar("select group_concat(catalogo order by id) from view_cat_catalogo_" & l_str_tabla & " where catalogo_codigo like @c", "@c", "CS" & l_str_tabla & "_")))
        Next
    End Sub

    ' Repuestos → Compartir, plantilla con ids: cada columna lleva su texto; las de la tabla hija que ya da la padre (código, código
    ' de inventario, subtipo, fechas) no vuelven con su nombre y un 1.
    <Fact>
    Public Sub cargueArchivos_PlantillaConIdsDeRepuestosSinColumnasRepetidas()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=cat_catalogo_repuesto&t=com")
            Assert.Equal({"Identificador", "Bloquear el costeo", "Nombre en el catálogo", "Código de inventario", "Impuesto", "Tipo de catálogo", "Unidad", "Precio de venta", "Subtipo", "Código", "Fecha de creación", "Fecha de modificación", "Repuesto", "Es nacional"},
                         Regex.Matches(WebUtility.HtmlDecode(f_str_plantilla(l_obj_nav, l_obj, "lnkDescargarIds")), "<th>([^<]*)</th>").Select(Function(m) m.Groups(1).Value).ToArray)
        End Using
    End Sub

    ' Zonas y Terceros → Compartir: la plantilla tal como se baja (tabla HTML con nombre .xls), con dos filas más, se lee como la
    ' tabla que es: sus títulos se emparejan con las columnas y sus dos filas se cargan.
    <Fact>
    Public Sub cargueArchivos_PlantillaBajadaSeCargaTalCual()
        For Each l_strV In {({"gen_zona", "Zona", "zona_codigo"}), ({"ter_tercero", "Tercero", "tercero_codigo"})}
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=" & l_strV(0) & "&t=com")
                Dim l_str = f_str_plantilla(l_obj_nav, l_obj, "lnkDescargar")
                Dim l_strV_titulos = Regex.Matches(l_str, "<th>([^<]*)</th>").Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToArray
                Dim l_str_filas = String.Concat({1, 2}.Select(Function(i) "<tr>" & String.Concat(l_strV_titulos.Select(Function(t) "<td>" & If(t = l_strV(1), "Tal cual " & i, If(t = "Código", "TC" & l_strV(0) & i, "")) & "</td>")) & "</tr>"))
                l_obj = PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "ful_archivo", l_strV(0) & ".xls", l_str.Replace("</table>", l_str_filas & "</table>"), "imbAceptar")
                Assert.Contains("<option selected=""selected"" value=""código"">", WebUtility.HtmlDecode(f_str_html(l_obj)))
                Assert.Contains(STR_ACTUALIZADO, f_str_html(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbAceptarIniciar")))
            End Using
            Assert.Equal(2, f_int("select count(*) from " & l_strV(0) & " where " & l_strV(2) & " like @c and active = 1", "@c", "TC" & l_strV(0) & "_"))
        Next
    End Sub

    ' Terceros → Compartir, plantilla con ids cargada otra vez con una fila nueva (Buscar por: id): los sí/no que la plantilla
    ' sirve como True/False quedan en 1, en los registros servidos y en el nuevo.
    <Fact>
    Public Sub cargueArchivos_PlantillaConIdsConservaLosSiNo()
        Dim l_int_clientes = f_int("select count(*) from ter_tercero where esCliente = 1 and active = 1")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=ter_tercero&t=com")
            Dim l_str = f_str_plantilla(l_obj_nav, l_obj, "lnkDescargarIds")
            Dim l_strV_titulos = Regex.Matches(l_str, "<th>([^<]*)</th>").Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToArray
            Dim l_str_fila = "<tr>" & String.Concat(l_strV_titulos.Select(Function(t) "<td>" & If(t = "Tercero", "Banderas nuevo", If(t = "Código", "BAN1", If(t.StartsWith("Es cliente") OrElse t.StartsWith("Es proveedor"), "True", ""))) & "</td>")) & "</tr>"
            l_obj = PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "ful_archivo", "ter_tercero.xls", l_str.Replace("</table>", l_str_fila & "</table>"), "imbAceptar")
            Dim l_dic = Navegador.f_lst_campos_formulario(f_str_html(l_obj)).Where(Function(p) p.Key.EndsWith("drpForanea")).ToDictionary(Function(p) p.Key, Function(p) "id")
            Assert.Contains(STR_ACTUALIZADO, f_str_html(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbAceptarIniciar", l_dic)))
        End Using
        Assert.Equal(l_int_clientes + 1, f_int("select count(*) from ter_tercero where esCliente = 1 and active = 1"))
        Assert.Equal(1, f_int("select count(*) from ter_tercero where tercero_codigo = 'BAN1' and esCliente = 1 and esProveedor = 1"))
    End Sub

    ' Equipos → Compartir: un equipo cargado con su sucursal (o, sin sucursal, con su tercero) y sin nombre del contacto toma
    ' el contacto de la sucursal (o del tercero), no su teléfono.
    <Fact>
    Public Sub cargueArchivos_EquipoTomaElContactoDeSuSucursalODeSuTercero()
        Dim l_str = f_str_unico()
        Dim l_int_tercero = f_int_insertar("insert into ter_tercero (tercero, tercero_codigo, contacto, telefono, eid, uid, id_usuario_creo, fecha_creo) values (@t, @t, 'Luis Tercero', '3001112233', '01', uuid(), 1, now())", "@t", "Dueño " & l_str)
        Dim l_int_sucursal = f_int_insertar("insert into ter_sucursal (sucursal, id_tercero, contacto, telefono, eid, uid, id_usuario_creo, fecha_creo) values (@s, @t, 'Ana Sucursal', '6014445566', '01', uuid(), 1, now())", "@s", "Sede " & l_str, "@t", l_int_tercero)
        For Each l_strV In {({"Sucursal", CStr(l_int_sucursal), "S"}), ({"Tercero", CStr(l_int_tercero), "T"})}
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=equ_equipo&t=com")
                l_obj = PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "ful_archivo", "equ_equipo.csv", "Equipo;Código;" & l_strV(0) & vbLf & "Bomba " & l_str & ";" & l_strV(2) & l_str & ";" & l_strV(1), "imbAceptar")
                Dim l_dic = Navegador.f_lst_campos_formulario(f_str_html(l_obj)).Where(Function(p) p.Key.EndsWith("drpForanea")).ToDictionary(Function(p) p.Key, Function(p) "id")
                Assert.Contains(STR_ACTUALIZADO, f_str_html(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbAceptarIniciar", l_dic)))
            End Using
        Next
        Assert.Equal("Ana Sucursal|Luis Tercero", CStr(f_obj_escalar("select group_concat(nombreContacto order by equipo_codigo separator '|') from equ_equipo where equipo_codigo in (@s, @t)", "@s", "S" & l_str, "@t", "T" & l_str)))
    End Sub

    ' Compartir de la tabla: sube el CSV, pulsa Iniciar y devuelve la página que responde.
    Private Function f_str_cargarCsv(p_str_tabla As String, p_str_csv As String) As String
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=" & p_str_tabla & "&t=com")
            l_obj = PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "ful_archivo", p_str_tabla & ".csv", p_str_csv, "imbAceptar")
            Return f_str_html(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbAceptarIniciar"))
        End Using
    End Function

    ' Actividades → Compartir, plantilla sin ids: la duración escrita con coma decimal (2,5) se guarda como 2.5.
    <Fact>
    Public Sub cargueArchivos_NumeroConComaDecimal()
        Assert.Contains(STR_ACTUALIZADO, f_str_cargarCsv("cat_catalogo_actividad", "Nombre en el catálogo;Código;Duración estimada" & vbLf & "Coma uno;DEC1;2,5" & vbLf & "Coma dos;DEC2;1,25"))
        Assert.Equal("2.5000,1.2500", CStr(f_obj_escalar("select group_concat(a.duracionEstimada order by c.catalogo_codigo) from cat_catalogo c join [cat_catalogo.actividad] a on a.id = c.id where c.catalogo_codigo like 'DEC_'")))
    End Sub

    ' Repuestos → Compartir, plantilla sin ids con Impuesto: gen_impuesto no tiene el campo que Buscar por ofrece primero; la fila
    ' con impuesto queda en el registro del cargue como no hallada y la otra se carga.
    <Fact>
    Public Sub cargueArchivos_BusquedaQueLaBaseRechazaEsNoHallada()
        Assert.Contains(STR_ACTUALIZADO, f_str_cargarCsv("cat_catalogo_repuesto", "Nombre en el catálogo;Código;Impuesto" & vbLf & "Con impuesto;IMP1;19" & vbLf & "Sin impuesto;IMP2;"))
        Assert.Equal("IMP2", CStr(f_obj_escalar("select group_concat(catalogo_codigo) from cat_catalogo where catalogo_codigo like 'IMP_'")))
        Assert.Contains("id_impuesto: 19 no existe", File.ReadAllText(Path.Combine(a_str_sitio, "plantillas", "temp", "logcatalogo_repuesto_1.txt")))
    End Sub

    ' Compartir y Columnas de la barra nombran la página de la tabla (res_tituloPagina forms_<tabla>).
    <Fact>
    Public Sub cargueArchivos_TitulosNombranLaPagina()
        For Each l_strV In {({"gen_zona", "Zonas"}), ({"ter_tercero", "Terceros"}), ({"cat_catalogo_repuesto", "Repuestos"}), ({"cat_catalogo_actividad", "Actividades"}), ({"equ_alquiler", "Alquileres de equipos"})}
            Using l_obj_nav As New Navegador()
                Assert.EndsWith(l_strV(1), Navegador.f_str_texto(f_str_html(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=" & l_strV(0) & "&t=com")), "ctl01_lbl_titulo"))
                Assert.Equal("Columnas: " & l_strV(1), Navegador.f_str_texto(f_str_html(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=" & l_strV(0) & "&t=col")), "ctl01_lbl_titulo"))
            End Using
        Next
    End Sub

    ' Unificar: lo que apuntaba a la zona origen pasa a la destino y el origen queda inactivo.
    <Fact>
    Public Sub unificar_UneDosRegistros()
        f_int_ejecutar("insert into gen_zona (zona, zona_codigo, eid, uid, id_usuario_creo, fecha_creo) values ('Región origen U', 'ZU1', '01', uuid(), 1, now()), ('Región destino U', 'ZU2', '01', uuid(), 1, now())")
        Dim l_int_origen = f_int("select id from gen_zona where zona_codigo = 'ZU1'")
        Dim l_int_destino = f_int("select id from gen_zona where zona_codigo = 'ZU2'")
        f_int_ejecutar("insert into ter_tercero (tercero, id_zona, eid, uid, id_usuario_creo, fecha_creo) values ('Tercero de la región U', @z, '01', uuid(), 1, now())", "@z", l_int_origen)
        Using l_obj_nav As New Navegador()
            Dim l_str = f_str_html(f_obj_entrar(l_obj_nav, "/pruebas/general/cargueYUnificar.aspx?c=unificar&tabla=gen_zona"))
            Dim l_dic = f_dic_campos(l_str, "bus_Origen_drpListado", CStr(l_int_origen), "bus_Destino_drpListado", CStr(l_int_destino), "chb_eliminarOrigen", "on")
            l_str = f_str_html(l_obj_nav.f_clic_imagen(l_str, l_obj_nav.a_obj_ultima.a_str_url, "bti_aceptar", l_dic))
            Assert.Equal(STR_ACTUALIZADO, Navegador.f_str_texto(l_str, "lbl_respuesta"))
            Assert.Equal(l_int_destino, f_int("select id_zona from ter_tercero where tercero = 'Tercero de la región U'"))
            Assert.Equal(0, f_int("select active from gen_zona where id = @o", "@o", l_int_origen))
        End Using
    End Sub

End Class
