' La página genérica de las tablas (forms/<módulo>/<tabla>.aspx) con el formulario genérico de una tabla sin formulario
' propio (gen_zona), y la página de usuarios con el formulario de 007; las páginas que abren sus botones: exportarDatos.aspx
' (las filas de la grilla como hoja de Excel, sólo de una tabla de la base) y la ayuda de la página (ayuda/indice/ayuda.aspx).

Public Class PaginasTablaTests

    ' gen_zona desde el menú: nueva zona, su edición, la búsqueda que la lista y la desactivación tras confirmar.
    <Fact>
    Public Sub tablaGenerica_InsertaEditaBuscaYDesactiva()
        ' The zone name is "Sector " plus the first 8 hex digits of a GUID in "N" format, for
        ' example "Sector 1a2b3c4d". That makes it unique, so the query by name below finds
        ' exactly one row even if earlier runs left zones behind.
        Dim l_str_zona = "Sector " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using l_obj_nav As New Navegador()
            ' The test starts at inicio and checks that the menu links to the users page, so the
            ' table pages are reached as a logged-in user would reach them.
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("seg/seg_usuario.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/gen/gen_zona.aspx"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbNuevo")
            ' f_obj_clic takes the button, then field/value pairs. Only name, code and level are
            ' filled here.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_zona", l_str_zona, "fld_zona_codigo", "ZN", "fld_nivel", "2")
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            ' eid and active are not typed on the form, so the check on them shows the page fills
            ' them itself: "01" and a true bit, which CStr turns into "True".
            Dim l_dtt = f_dtt_consulta("select id, zona_codigo, nivel, eid, active from gen_zona where zona = @z", "@z", l_str_zona)
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal({"ZN", "2", "01", "True"}, {CStr(l_dtt.Rows(0)("zona_codigo")), CStr(l_dtt.Rows(0)("nivel")), CStr(l_dtt.Rows(0)("eid")), CStr(l_dtt.Rows(0)("active"))})
            Dim l_int_id = CInt(l_dtt.Rows(0)("id"))

            ' A non-numeric level is rejected with the number message. StartsWith is used because
            ' the label may add more text after that message.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_zona_codigo", "ZN2", "fld_nivel", "dos")
            Assert.StartsWith("El valor debe ser un número.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            ' The second save is checked by the same id. The page keeps the record it just
            ' inserted, so this save edits that row instead of adding another.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_zona_codigo", "ZN2", "fld_nivel", "3")
            Assert.Equal("ZN2|3", CStr(f_obj_escalar("select concat(zona_codigo, '|', nivel) from gen_zona where id = @i", "@i", l_int_id)))

            ' The first imbBuscar puts the form in search mode, and the check below shows the
            ' fields are emptied. A second click with a field value runs the search.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbBuscar")
            Assert.Equal("", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "fld_zona")))
            ' Substring(7) skips "Sector " (7 characters) and searches only the random suffix. The
            ' zone is still listed, so the search matches part of the name.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbBuscar", "fld_zona", l_str_zona.Substring(7))
            Assert.Contains(l_str_zona, Navegador.f_str_texto(l_obj.a_str_html, "grvLista"))
            Assert.Contains("1 registros", Navegador.f_str_sin_etiquetas(l_obj.a_str_html))

            ' Select$0 is the grid's select command for row 0. That is this zone, since the
            ' filtered list has one record.
            l_obj = f_obj_ok(l_obj_nav.f_postback("ctl00$cph_grilla$griPrincipal$grvLista", p_str_event_argument:="Select$0"))
            Assert.Equal("ZN2", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "fld_zona_codigo")))
            ' Deleting asks for confirmation, and only btn_aceptar goes ahead. The row is kept
            ' with active = 0, not removed.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbEliminar")
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar"))
            Assert.Equal(0, CInt(f_obj_escalar("select active from gen_zona where id = @i", "@i", l_int_id)))
        End Using
    End Sub

    ' El nombre de la zona es obligatorio: sin él no se guarda nada.
    <Fact>
    Public Sub tablaGenerica_NombreObligatorio()
        Using l_obj_nav As New Navegador()
            ' The count is taken before the attempt, so an unchanged count proves nothing was
            ' inserted.
            Dim l_int_antes = CInt(f_obj_escalar("select count(*) from gen_zona"))
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gen/gen_zona.aspx")), "imbNuevo")
            ' The zone name is left out on purpose. Only the code is sent.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_zona_codigo", "SIN")
            Assert.Equal(l_int_antes, CInt(f_obj_escalar("select count(*) from gen_zona")))
            ' An empty label means no success message either, so the save did not happen.
            Assert.Equal("", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
        End Using
    End Sub

    ' Tablas del menú con el formulario genérico: cada una crea dos registros con los campos que el usuario llena (nombre,
    ' código, fecha, padre, clave a otra tabla con su lista, subtipo del elemento), edita uno y no guarda uno sin nombre
    ' (en un subtipo del catálogo, el de cat_catalogo). {página, nombre, expresión de su vista, su valor, campos …}.
    <Fact>
    Public Sub tablasGenericas_CamposListasYNombre()
        ' One unique suffix is shared by every name in the loop. The count check at the end of
        ' each pass then sees only this run's rows.
        Dim l_str = f_str_unico()
        ' The value f_int_insertar returns is used as the item's id in the next insert.
        Dim l_int_item = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values (@c, '01', uuid(), 1, now())", "@c", "Ítem " & l_str)
        ' Both statements run in one command. last_insert_id() links the new bodega to the item.
        ' The returned value is what the gen_localizacion row expects in id_catalogo_bodega and
        ' posts as its list value.
        Dim l_str_bodega = CStr(f_int_insertar("insert into gen_bodega (bodega, eid, uid, id_usuario_creo, fecha_creo) values ('Central', '01', uuid(), 1, now()); " &
            "insert into cat_catalogo_bodega (id_catalogo, id_bodega, eid, uid, id_usuario_creo, fecha_creo) values (@c, last_insert_id(), '01', uuid(), 1, now())", "@c", l_int_item))
        ' The id of the "General" zone is the parent value the gen_zona row posts in fld_id_zona.
        Dim l_str_zona = CStr(f_obj_escalar("select min(id) from gen_zona where zona = 'General'"))
        Using l_obj_nav As New Navegador()
            f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            ' Each row holds the page path under /forms, the name column (posted as fld_<column>),
            ' a SQL expression on the view, the value that expression must give, and then
            ' field/value pairs. For gen_tipoServicio the expression "1" equals "1" and no extra
            ' fields are sent. For the tempario, codes "T1" and "2" must concat to "T12".
            For Each l_strV As String() In {({"gen/gen_tipoServicio", "tipoServicio", "1", "1"}), ({"lic/lic_parametro", "parametro", "parametro_codigo", "6", "fld_parametro_codigo", "6"}),
                    ({"gen/gen_diaFestivo", "diaFestivo", "date_format(fecha_ff, '%d/%m/%Y')", "25/12/2027", "fld_fecha_ff", "25/12/2027"}),
                    ({"gen/gen_zona", "zona", "id_zona", l_str_zona, "fld_id_zona", l_str_zona}),
                    ({"cat/cat_atributo", "atributo", "concat(atributo_codigo, tipoAtributo_aux)", "A1Opción", "fld_atributo_codigo", "A1", "fld_id_tipoAtributo", "4"}),
                    ({"cat/cat_catalogo_tempario", "catalogo", "concat(catalogo_codigo, duracionEstimada)", "T12", "fld_catalogo_codigo", "T1", "fld_duracionEstimada", "2"}),
                    ({"cat/cat_catalogo_equipo", "catalogo", "garantiameses", "12", "fld_garantiameses", "12"}),
                    ({"cat/cat_catalogo_producto", "catalogo", "precioVenta", "5", "fld_precioVenta", "5"}),
                    ({"cat/cat_catalogo_actividad", "catalogo", "duracionEstimada", "3", "fld_duracionEstimada", "3"}),
                    ({"cat/cat_catalogo_otro", "catalogo", "subtipocatalogo_aux", "Transporte", "fld_id_subTipoCatalogo", CStr(f_obj_escalar("select id from cat_subtipoCatalogo where subtipoCatalogo = 'Transporte'"))}),
                    ({"gen/gen_localizacion", "localizacion", "id_catalogo_bodega", l_str_bodega, "fld_id_catalogo_bodega", l_str_bodega})}
                ' The view name comes from the last path segment, for example "gen/gen_zona"
                ' becomes "view_gen_zona".
                Dim l_str_vista = "view_" & Path.GetFileName(l_strV(0))
                Dim l_int_antes = CInt(f_obj_escalar("select count(*) from " & l_str_vista))
                Dim l_obj = f_obj_ok(l_obj_nav.f_get("/forms/" & l_strV(0) & ".aspx"))
                For Each l_str_nombre In {"Uno " & l_str, "Dos " & l_str}
                    ' Each pass clicks imbNuevo, then saves the name field followed by the row's
                    ' extra pairs (Skip(4)). The pairs are joined into one flat array.
                    l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "imbNuevo"), "imbGuardar", {"fld_" & l_strV(1), l_str_nombre}.Concat(l_strV.Skip(4)).ToArray)
                    Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
                Next
                ' This saves over the last record created ("Dos"), so the names that remain are
                ' "Uno" and "Otro". That is why the count below looks for those two.
                l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_" & l_strV(1), "Otro " & l_str)
                ' For gen_localizacion, the list of the catalog-bodega key must show the bodega
                ' and the item together. HtmlDecode turns entities such as the encoded "Í" back
                ' into text first.
                If l_strV(1) = "localizacion" Then Assert.Contains(">Central - Ítem " & l_str & "<", WebUtility.HtmlDecode(l_obj.a_str_html))
                ' A new record without the name field must not be saved. The +2 count below proves
                ' it.
                f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "imbNuevo"), "imbGuardar", l_strV.Skip(4).ToArray)
                Assert.Equal(l_int_antes + 2, CInt(f_obj_escalar("select count(*) from " & l_str_vista)))
                ' Both kept records must give the expected value from the row's expression. The
                ' page path is the failure message, so a failure names the table.
                Assert.True(2 = CInt(f_obj_escalar("select count(*) from " & l_str_vista & " where [" & l_strV(1) & "] in (@a, @b) and " & l_strV(2) & " = @v", "@a", "Uno " & l_str, "@b", "Otro " & l_str, "@v", l_strV(3))), l_strV(0))
            Next
        End Using
    End Sub

    ' Girar pasa el formulario al lado de la grilla (cookie samm_disposicionPantalla) y de vuelta debajo.
    <Fact>
    Public Sub tablaGenerica_GirarCambiaLaDisposicion()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gen/gen_zona.aspx"))
            Assert.DoesNotContain("tbl_grillaFormulario", l_obj.a_str_html)
            ' f_seguir follows the response to imbGirar to the page it leads to. After the first
            ' turn the cookie holds "0" and the side-by-side table appears.
            l_obj = f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbGirar")))
            Assert.Equal("0", l_obj_nav.f_str_cookie("samm_disposicionPantalla"))
            Assert.Contains("tbl_grillaFormulario", l_obj.a_str_html)
            ' A second turn brings the form back under the grid.
            l_obj = f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbGirar")))
            Assert.DoesNotContain("tbl_grillaFormulario", l_obj.a_str_html)
        End Using
    End Sub

    ' Pestañas: con sus filas (la del formulario y otra de controles/gen/) la página las muestra; sin registro sólo la del
    ' formulario está habilitada y, elegido uno, la otra lo recibe.
    <Fact>
    Public Sub tablaGenerica_PestanaRecibeElRegistro()
        ' The parent id is the first gui_funcionalidad row for gen_zona with a non-empty url. It
        ' is wrapped in a derived table because MySQL does not let an insert select directly from
        ' its own target table in a subquery.
        Dim l_str_pagina = "(select id from (select min(id) as id from gui_funcionalidad where nombreControl = 'gen_zona' and url <> '') p)"
        ' Two tab rows with an empty url hang under that page: "Zona" in order 1 and "Prueba" in
        ' order 2.
        f_int_ejecutar("insert into gui_funcionalidad (nombre, nombreControl, url, id_tipoFuncionalidad, id_padre, orden, eid, uid, id_usuario_creo, fecha_creo) " &
                       "select 'Zona', 'gen_zona', '', 1, " & l_str_pagina & ", 1, '01', uuid(), 1, now() union all select 'Prueba', 'pruebaPestana', '', 1, " & l_str_pagina & ", 2, '01', uuid(), 1, now()")
        ' Profile 1 gets the 'buscar' action on both tab rows, so their links are rendered.
        f_int_ejecutar("insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo) " &
                       "select 1, id, '', 'buscar', '01', uuid(), 1, now() from gui_funcionalidad where url = '' and nombreControl in ('gen_zona', 'pruebaPestana')")
        Dim l_int_id = CInt(f_obj_escalar("select min(id) from gen_zona where zona = 'General'"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gen/gen_zona.aspx"))
            ' With no record chosen, the second tab's link has ASP.NET's aspNetDisabled class.
            Assert.Contains("aspNetDisabled", Navegador.f_dic_elemento(l_obj.a_str_html, "lnk_pruebaPestana")("class"))
            ' Opening the page with ?id= selects a record. The tab's control then shows that id in
            ' lbl_registro.
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/gen/gen_zona.aspx?id=" & l_int_id))
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_pruebaPestana"))
            Assert.Equal("Registro " & l_int_id, Navegador.f_str_texto(l_obj.a_str_html, "lbl_registro"))
        End Using
        ' Both tab rows are deleted so other gen_zona tests render the page without tabs.
        f_int_ejecutar("delete from gui_funcionalidad where url = '' and id_tipoFuncionalidad = 1 and nombreControl in ('gen_zona', 'pruebaPestana')")
    End Sub

    ' Textos de las páginas de tablas: las etiquetas del formulario, las líneas de Información y los encabezados de la lista de
    ' Zonas, Equipos y Terceros dicen el texto de res_metadata / res_campoGrilla (clave <tabla>_<columna> en minúsculas) y no el
    ' nombre de la columna ni la clave.
    <Fact>
    Public Sub tablas_TextosEnVezDeColumnas()
        Dim l_str = f_str_unico()
        ' The equipment is created so its page can be opened by id. Its equipo_codigo is the same
        ' text as its name.
        Dim l_int_equipo = f_int_insertar("insert into equ_equipo (equipo, equipo_codigo, eid, uid, id_usuario_creo, fecha_creo, active) values (@e, @e, '01', uuid(), 1, now(), 1)", "@e", "Equipo " & l_str)
        f_int_insertar("insert into ter_tercero (tercero, tercero_codigo, eid, uid, id_usuario_creo, fecha_creo, active) values (@t, @t, '01', uuid(), 1, now(), 1)", "@t", "Tercero " & l_str)
        Dim l_lst As New List(Of String)
        Using l_obj_nav As New Navegador()
            f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            ' The three pages are zone "General" by id, the new equipment by id, and the
            ' third-party list.
            For Each l_str_url In {"/forms/gen/gen_zona.aspx?id=" & CInt(f_obj_escalar("select min(id) from gen_zona where zona = 'General'")), "/forms/equ/equ_equipo.aspx?id=" & l_int_equipo, "/forms/ter/ter_tercero.aspx"}
                Dim l_str_html = f_obj_ok(l_obj_nav.f_get(l_str_url)).a_str_html
                ' The texts are collected from grid headers and from td_etiqueta /
                ' lbl_etiquetaInformacion labels. Inner tags are stripped, a trailing colon is
                ' trimmed and empty texts are dropped.
                Dim l_lst_textos = Regex.Matches(l_str_html, "<th[^>]*>(.*?)</th>", RegexOptions.Singleline).Cast(Of Match).
                    Concat(Regex.Matches(l_str_html, "class=""(?:td_etiqueta|lbl_etiquetaInformacion)""[^>]*>(.*?)</(?:td|span)>", RegexOptions.Singleline).Cast(Of Match)).
                    Select(Function(m) Navegador.f_str_sin_etiquetas(m.Groups(1).Value).TrimEnd(":"c)).Where(Function(t) t <> "").ToList
                ' More than 20 texts guards against the regexes matching nothing. Without it the
                ' loop below would pass on empty input.
                Assert.True(l_lst_textos.Count > 20, l_str_url)
                For Each l_str_texto In l_lst_textos
                    ' The pattern flags column-like names. "zona_codigo" (lowercase word then an
                    ' underscore part) and "tipoServicio" (lowercase then an uppercase start)
                    ' match and fail the test. "Zona superior" and a single lowercase word do not
                    ' match.
                    Assert.False(Regex.IsMatch(l_str_texto, "^[a-z]+(_[a-zA-Z_.]+|[A-Z]\w*)$"), l_str_url & ": " & l_str_texto)
                Next
                l_lst.AddRange(l_lst_textos)
            Next
        End Using
        ' Each expected text must appear on at least one of the three pages.
        For Each l_str_texto In {"Tiempo de desplazamiento", "Zona superior", "Horómetro actual", "Garantía cancelada", "Es cliente", "Es proveedor", "Fecha de creación"}
            Assert.Contains(l_str_texto, l_lst)
        Next
    End Sub

    Private Const STR_USUARIOS As String = "/forms/seg/seg_usuario.aspx"

    ' Llena las listas de cargo y zona del formulario de usuarios (su botón de búsqueda) y devuelve la página.
    Private Shared Function f_obj_listasUsuario(p_obj_nav As Navegador, p_obj As Respuesta) As Respuesta
        ' Each bus_* search button fills its dropdown. The save that follows posts ids into
        ' bus_cargo_drpListado and bus_zona_drpListado, so the lists are filled first.
        For Each l_str In {"bus_cargo", "bus_zona"}
            p_obj = f_obj_clic(p_obj_nav, p_obj, l_str & "_bti_busqueda")
        Next
        Return p_obj
    End Function

    Private Shared Function f_str_idLista(p_str_tabla As String, p_str_columna As String, p_str_valor As String) As String
        ' This returns the lowest id with that value. Table and column come from test literals,
        ' and only the value is a parameter.
        Return CStr(f_obj_escalar("select min(id) from " & p_str_tabla & " where " & p_str_columna & " = @v", "@v", p_str_valor))
    End Function

    ' El bloque "Usuarios" de inicio enlaza a la página de usuarios con el filtro del perfil: lista sólo los de ese perfil.
    <Fact>
    Public Sub usuarios_DesdeElBloqueDeInicio()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            ' The regex takes the first href to seg_usuario.aspx with a qry whose text has
            ' "T…cnico", allowing any encoding of the accent. HtmlDecode turns &amp; back into &.
            Dim l_str_enlace = WebUtility.HtmlDecode(Regex.Match(l_obj.a_str_html, "href=""([^""]*seg_usuario\.aspx\?qry=[^""]*T[^""]*cnico[^""]*)""").Groups(1).Value)
            ' The quote in the filter must reach the URL percent-encoded as %27.
            Assert.Contains("%27", l_str_enlace)
            ' The href is absolute. PathAndQuery keeps only the part that f_get takes.
            l_obj = f_obj_ok(l_obj_nav.f_get(New Uri(l_str_enlace).PathAndQuery))
            Dim l_str_grilla = Navegador.f_str_texto(l_obj.a_str_html, "grvLista")
            Assert.Contains("tecnico@mantenimiento.local", l_str_grilla)
            Assert.DoesNotContain("admin@mantenimiento.local", l_str_grilla)
        End Using
    End Sub

    ' Usuarios: uno nuevo con perfil, cargo y zona; su edición (el usuario propio no cuenta como repetido) y la búsqueda
    ' por usuario y rango de costo. Un usuario que ya existe se rechaza con el mensaje del formulario y no se guarda.
    <Fact>
    Public Sub usuarios_CreaEditaBuscaYRechazaRepetido()
        ' The user name is "u" plus 8 hex digits, so it is unique and its first 6 characters work
        ' as a search prefix.
        Dim l_str_usuario = "u" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, STR_USUARIOS)), "imbNuevo")
            l_obj = f_obj_listasUsuario(l_obj_nav, l_obj)
            ' This is a flat array of pairs. Index 1 holds the user name and is replaced later to
            ' test a repeated user.
            Dim l_str_campos = {"txt_usuario", l_str_usuario, "bus_perfil_drpListado", "2", "bus_cargo_drpListado", f_str_idLista("seg_cargo", "cargo", "Administrador"),
                                "bus_zona_drpListado", f_str_idLista("gen_zona", "zona", "General"), "txt_nombre", "Usuaria nueva", "txt_email", l_str_usuario & "@mantenimiento.local",
                                "txt_costoHora", "15000", "rbl_aplicaRecargo_1", "0", "rbl_sexo_1", "0", "rbl_habilitado_0", "1"}
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", l_str_campos)
            Dim l_dtt = f_dtt_consulta("select id, id_perfil, nombre, costoHora, habilitado from seg_usuario where usuario = @u", "@u", l_str_usuario)
            Assert.Equal(1, l_dtt.Rows.Count)
            ' costoHora goes through CInt so that a decimal column compares as "15000".
            Assert.Equal({"2", "Usuaria nueva", "15000", "True"}, {CStr(l_dtt.Rows(0)("id_perfil")), CStr(l_dtt.Rows(0)("nombre")), CInt(l_dtt.Rows(0)("costoHora")).ToString, CStr(l_dtt.Rows(0)("habilitado"))})
            Dim l_int_id = CInt(l_dtt.Rows(0)("id"))

            ' Saving the same user again must not report a repeated name. The error label stays
            ' empty and the new name is stored.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_nombre", "Usuaria editada")
            Assert.Equal("", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mansajeError"))
            Assert.Equal("Usuaria editada", CStr(f_obj_escalar("select nombre from seg_usuario where id = @i", "@i", l_int_id)))

            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbBuscar")
            ' In search mode imbGuardar runs the search. The cost range 14000 to 16000 contains
            ' the 15000 saved above, so the new user is listed and admin is not.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_usuario", l_str_usuario.Substring(0, 6), "txt_costoHora", "14000", "txt_costoHora_bus", "16000")
            Dim l_str_grilla = Navegador.f_str_texto(l_obj.a_str_html, "grvLista")
            Assert.Contains(l_str_usuario, l_str_grilla)
            Assert.DoesNotContain("admin@mantenimiento.local", l_str_grilla)
            ' A lower bound of 16001 is above 15000, so the same prefix search no longer lists the
            ' user.
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "imbBuscar"), "imbGuardar", "txt_usuario", l_str_usuario.Substring(0, 6), "txt_costoHora", "16001")
            Assert.DoesNotContain(l_str_usuario, Navegador.f_str_texto(l_obj.a_str_html, "grvLista"))

            l_obj = f_obj_listasUsuario(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "imbNuevo"))
            ' Only the user name changes, to the existing "admin". Every other field is the same
            ' as in the first insert.
            l_str_campos(1) = "admin"
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", l_str_campos)
            Assert.Equal("Ya existe un usuario con ese nombre de usuario.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mansajeError"))
            ' Admin's row count stays at 1 after the rejected insert.
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from seg_usuario where usuario = 'admin'")))
        End Using
    End Sub

    ' Sin permiso de editar el usuario elegido queda de sólo lectura; la casilla de ayuda pone y quita el globo de los campos.
    <Fact>
    Public Sub usuarios_SoloLecturaYAyuda()
        ' Profile 2 gets only 'buscar' on the users page. The not exists clause skips the insert
        ' when a row for that page is already there, so reruns add no duplicates.
        f_int_ejecutar("insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo) " &
                       "select 2, id, '', 'buscar', '01', uuid(), 1, now() from gui_funcionalidad f where nombreControl = 'seg_usuario' and url <> '' and not exists (select 1 from seg_perfil_funcionalidad p where p.id_perfil = 2 and p.id_funcionalidad = f.id)")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_USUARIOS & "?id=1", 2))
            Dim l_dic = Navegador.f_dic_elemento(l_obj.a_str_html, "txt_nombre")
            Assert.Equal("Superadministrador", l_dic("value"))
            ' Read-only shows both as the txt_formulario_blo class and as a readonly attribute.
            Assert.Equal("txt_formulario_blo", l_dic("class"))
            Assert.True(l_dic.ContainsKey("readonly"))
        End Using
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_USUARIOS & "?id=1"))
            ' Posting back with the help checkbox "on" adds the s_mostrarBocadillo handler to the
            ' field's onclick.
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, Navegador.f_str_nombre(l_obj.a_str_html, "chb_ayudaCampo"), f_dic_campos(l_obj.a_str_html, "chb_ayudaCampo", "on")))
            Assert.Contains("s_mostrarBocadillo", Navegador.f_dic_elemento(l_obj.a_str_html, "txt_nombre")("onclick"))
            ' The same postback with Nothing as the checkbox value clears it. The onclick
            ' attribute may then be gone entirely, hence GetValueOrDefault.
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, Navegador.f_str_nombre(l_obj.a_str_html, "chb_ayudaCampo"), f_dic_campos(l_obj.a_str_html, "chb_ayudaCampo", Nothing)))
            Assert.DoesNotContain("s_mostrarBocadillo", If(Navegador.f_dic_elemento(l_obj.a_str_html, "txt_nombre").GetValueOrDefault("onclick"), ""))
        End Using
    End Sub

    ' En edición cargo, perfil y zona son obligatorios: sin cargo no se guarda el usuario y el resumen lo nombra.
    <Fact>
    Public Sub usuarios_CargoObligatorio()
        Dim l_str_usuario = "u" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_listasUsuario(l_obj_nav, f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, STR_USUARIOS)), "imbNuevo"))
            ' The cargo field is left out of the pairs on purpose. Everything else a valid user
            ' needs is sent.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_usuario", l_str_usuario, "bus_perfil_drpListado", "2", "bus_zona_drpListado", f_str_idLista("gen_zona", "zona", "General"),
                               "txt_email", l_str_usuario & "@mantenimiento.local", "rbl_aplicaRecargo_1", "0", "rbl_sexo_1", "0")
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from seg_usuario where usuario = @u", "@u", l_str_usuario)))
            ' The cargo validator shows "*" next to the list.
            Assert.Contains("*", Navegador.f_str_texto(l_obj.a_str_html, "bus_cargo_rfv_listado"))
        End Using
    End Sub

    ' Exportar desde la grilla buscada: la hoja de Excel lleva las filas del filtro (con sus comillas como alt_39) y no las demás.
    <Fact>
    Public Sub exportarDatos_FilasDelFiltro()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        For Each l_str_zona In {"Norte", "Sur"}
            ' Two zones share the random suffix. Their codes are "Norte<suffix>" and
            ' "Sur<suffix>", so filtering by one code must leave the other out.
            f_int_ejecutar("insert into gen_zona (zona, zona_codigo, eid, uid, id_usuario_creo, fecha_creo, active) values (@z, @c, '01', uuid(), 1, now(), 1)",
                           "@z", "Sector " & l_str_zona & " " & l_str, "@c", l_str_zona & l_str)
        Next
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gen/gen_zona.aspx")), "imbBuscar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbBuscar", "fld_zona_codigo", "Norte" & l_str)
            ' The export URL is taken from imbExportar's onclick after HTML decoding. It runs up
            ' to the closing quote of the script string.
            Dim l_str_enlace = Regex.Match(WebUtility.HtmlDecode(Navegador.f_dic_elemento(l_obj.a_str_html, "imbExportar")("onclick")), "exportarDatos\.aspx\?[^']*").Value
            Assert.Contains("alt_491", l_str_enlace)
            ' The link is relative, so it is resolved under /forms/general/. The page's text is
            ' the failure message if the status is not 200.
            l_obj = l_obj_nav.f_get("/forms/general/" & l_str_enlace)
            Assert.True(l_obj.a_int_estado = 200, Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            Assert.Contains("application/vnd.ms-excel", l_obj.a_dic_encabezados("Content-Type"))
            ' The file name comes from the table name.
            Assert.Contains("attachment; filename=gen_zona.xls", l_obj.a_dic_encabezados("Content-Disposition"))
            Assert.Contains("<td>Sector Norte " & l_str & "</td>", l_obj.a_str_html)
            Assert.DoesNotContain("Sector Sur " & l_str, l_obj.a_str_html)
        End Using
    End Sub

    ' Exportar: un nombre que no es una tabla de la base no llega a la consulta.
    <Fact>
    Public Sub exportarDatos_RechazaLoQueNoEsTabla()
        Using l_obj_nav As New Navegador()
            ' The tbl value appends a where clause, a union and a comment to the table name. It is
            ' escaped so it arrives as one parameter.
            Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/general/exportarDatos.aspx?tbl=" & Uri.EscapeDataString("gen_zona where 1 = 1 union select 1 --") & "&f=")
            Assert.True(l_obj.a_int_estado = 200, Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            ' With no Content-Disposition header no file is sent. The page answers with its own
            ' message instead.
            Assert.False(l_obj.a_dic_encabezados.ContainsKey("Content-Disposition"))
            Assert.Contains("La tabla pedida no existe.", l_obj.a_str_html)
        End Using
    End Sub

    ' Ayuda: la de la página que la pide (fila de gui_ayuda y su archivo, como los deja formNuevo t=ayu), o el aviso.
    <Fact>
    Public Sub ayuda_MuestraLaDeLaPagina()
        ' The help file and its gui_ayuda row are laid out as formNuevo t=ayu leaves them: the
        ' file under ayuda/es-CO, and the code equal to the file name without ".html".
        Dim l_str_carpeta = Path.Combine(a_str_sitio, "ayuda", "es-CO")
        Directory.CreateDirectory(l_str_carpeta)
        File.WriteAllText(Path.Combine(l_str_carpeta, "ter_tercero.html"), "<html><body><h1>Terceros</h1><p>Cómo crear un tercero.</p></body></html>")
        f_int_ejecutar("insert into gui_ayuda (ayuda_codigo, eid, uid, id_usuario_creo, fecha_creo, active) values ('ter_tercero', '01', uuid(), 1, now(), 1)")
        Using l_obj_nav As New Navegador()
            ' The frm value carries ".aspx" and a trailing encoded space. The help for ter_tercero
            ' is still found and its body is shown.
            Dim l_obj = l_obj_nav.f_get("/ayuda/indice/ayuda.aspx?frm=ter_tercero.aspx%20")
            Assert.True(l_obj.a_int_estado = 200, Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            Assert.Contains("<p>Cómo crear un tercero.</p>", l_obj.a_str_html)
            ' gen_zona has no help row here, so the notice is shown.
            Assert.Contains("Esta página no tiene ayuda.", l_obj_nav.f_get("/ayuda/indice/ayuda.aspx?frm=gen_zona.aspx").a_str_html)
        End Using
    End Sub

End Class
