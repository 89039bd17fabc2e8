' El catálogo (009, 022, 024, 025, 053): las páginas de la tabla de cada tipo de elemento (forms/cat/<tabla>.aspx), sus
' pestañas (controles/cat/) y las ventanas que abren su barra y sus botones, con los elementos sembrados aquí.
Public Class CatalogoTests

    ' Un elemento del catálogo del subtipo dado (repuesto, tempario, equipo, producto, otro, actividad); devuelve su id.
    Private Shared Function f_int_elemento(p_str_subtipo As String, p_str_nombre As String, Optional p_int_tipo As Integer = 0, Optional p_dbl_precio As Double = 0) As Integer
        ' Inserts the root catalogue row with the same text as its name, its code and its
        ' inventory code, so a test can find the element by any of them. The type and the sale
        ' price default to 0. The id that f_int_insertar returns is the one the subtype row
        ' reuses.
        Dim l_int = f_int_insertar("insert into cat_catalogo (catalogo, catalogo_codigo, codigoInventario, id_tipoCatalogo, precioVenta, eid, uid, id_usuario_creo, fecha_creo) values (@n, @n, @n, @t, @p, '01', uuid(), 1, now())",
                                   "@n", p_str_nombre, "@t", p_int_tipo, "@p", p_dbl_precio)
        ' The subtype row shares the root's id, which is how the root and subtype tables are
        ' joined elsewhere (c.id = r.id). The table name is built from p_str_subtipo and bracketed
        ' because it contains a dot, so the subtype must name an existing cat_catalogo.<subtipo>
        ' table.
        f_int_ejecutar("insert into [cat_catalogo." & p_str_subtipo & "] (id, eid, uid) values (@i, '01', uuid())", "@i", l_int)
        ' Of the subtypes, only repuesto also gets its own name column filled, with the same text
        ' as the root name.
        If p_str_subtipo = "repuesto" Then f_int_ejecutar("update [cat_catalogo.repuesto] set [catalogo.repuesto] = @n where id = @i", "@n", p_str_nombre, "@i", l_int)
        ' Returns the shared id of the root and subtype rows.
        Return l_int
    End Function

    ''' <summary>
    ''' Gives each run its own names, so searches that match by text find the rows seeded here and
    ''' not ones left by earlier runs in the same database.
    ''' </summary>
    Private Shared Function f_str_unico(p_str As String) As String
        ' Format "N" gives 32 hex digits without hyphens, and the first 8 are kept; for example
        ' "Kit" becomes something like "Kit 3f2a9c1b".
        Return p_str & " " & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>
    ''' Used around almost every request so that a failure shows up at the step that caused it; the
    ''' same response is returned so calls can be chained.
    ''' </summary>
    Private Shared Function f_obj_ok(p_obj As Respuesta) As Respuesta
        ' A 200 status alone is not enough: the page must also not carry the "Error no controlado"
        ' text. The failure message holds the response and its page text without tags.
        Assert.True(p_obj.a_int_estado = 200 AndAlso Not p_obj.a_str_html.Contains("Error no controlado"), p_obj.ToString() & vbLf & Navegador.f_str_sin_etiquetas(p_obj.a_str_html))
        Return p_obj
    End Function

    ' Pulsa una imagen (BotonImagen) con campos dados por el final de su name o id.
    Private Shared Function f_obj_clic(p_obj_nav As Navegador, p_obj As Respuesta, p_str_boton As String, ParamArray p_str_pares As String()) As Respuesta
        ' The name/value pairs go through f_dic_campos against the current page, so callers give
        ' only the ends of field names, e.g. ("bus_repuestos_drpListado", "12"). The click is
        ' posted with those fields and then checked with f_obj_ok.
        Return f_obj_ok(p_obj_nav.f_clic_imagen(p_obj.a_str_html, p_obj.a_str_url, p_str_boton, f_dic_campos(p_obj.a_str_html, p_str_pares)))
    End Function

    ' Un postback de la lista o casilla cuyo name termina así, con su valor (las búsquedas avanzadas avisan al cambiar).
    Private Shared Function f_obj_elegir(p_obj_nav As Navegador, p_obj As Respuesta, p_str_final As String, p_str_valor As String, ParamArray p_str_pares As String()) As Respuesta
        ' Resolves the full name (or id) of the control from the end given, because postbacks need
        ' the complete name as their target.
        Dim l_str = Navegador.f_str_nombre_o_id(p_obj.a_str_html, p_str_final)
        ' Any other fields the page must carry on the same postback are built from the extra
        ' pairs.
        Dim l_dic = f_dic_campos(p_obj.a_str_html, p_str_pares)
        ' The chosen control's value is set last, so it wins over a pair with the same key.
        l_dic(l_str) = p_str_valor
        ' The control itself is the postback target. This reproduces the automatic postback that
        ' the list or box makes when it changes, which is what makes the advanced searches react.
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str, l_dic))
    End Function

    ' Busca el texto en la búsqueda avanzada cuyo id termina así (su botón).
    Private Shared Function f_obj_buscar(p_obj_nav As Navegador, p_obj As Respuesta, p_str_busqueda As String, p_str_texto As String) As Respuesta
        ' A search's text box and its button share a prefix: for "bus_tarifa" it types into
        ' bus_tarifa_txt_busqueda and clicks bus_tarifa_bti_busqueda.
        Return f_obj_clic(p_obj_nav, p_obj, p_str_busqueda & "_bti_busqueda", p_str_busqueda & "_txt_busqueda", p_str_texto)
    End Function

    ' La casilla de la búsqueda múltiple (tras buscar) cuyo texto es el dado: la marca y avisa.
    Private Shared Function f_obj_marcar(p_obj_nav As Navegador, p_obj As Respuesta, p_str_busqueda As String, p_str_texto As String) As Respuesta
        ' Searches first so that the multiple search's checkbox list contains the element to mark.
        p_obj = f_obj_buscar(p_obj_nav, p_obj, p_str_busqueda, p_str_texto)
        ' Finds the id of the checkbox, ending in <busqueda>_cbl_listado_<n>, whose following
        ' label starts with the text. The text is escaped so it matches literally, and when
        ' several labels match, the first one is used.
        Dim l_str_id = Regex.Match(p_obj.a_str_html, "id=""([^""]*" & p_str_busqueda & "_cbl_listado_\d+)""[^>]*>\s*<label[^>]*>" & Regex.Escape(p_str_texto)).Groups(1).Value
        ' An empty id means no label had that text; the assertion stops here with the text in its
        ' message rather than posting to an empty target.
        Assert.True(l_str_id <> "", "No está " & p_str_texto)
        ' La casilla marcada envía su valor (Mono lo pone en value).
        Return f_obj_elegir(p_obj_nav, p_obj, l_str_id, Navegador.f_dic_elemento(p_obj.a_str_html, l_str_id)("value"))
    End Function

    ' El name del campo de la fila p_int_fila (0, 1 …) de una grilla cuyo id termina así.
    Private Shared Function f_str_campo(p_str_html As String, p_str_final As String, Optional p_int_fila As Integer = 0) As String
        ' Matches are in page order and p_int_fila counts from 0; for example ("txt_precio", 1)
        ' gives the full name of the second row's price box. The "$" before the end anchors it to
        ' the last part of the unique name. ElementAt throws when the grid has fewer rows.
        Return Regex.Matches(p_str_html, "name=""([^""]*\$" & p_str_final & ")""").Cast(Of Match).ElementAt(p_int_fila).Groups(1).Value
    End Function

    ' Elige la primera fila de una grilla compartida (samtags:Grilla) cuyo id termina así.
    Private Shared Function f_obj_seleccionar(p_obj_nav As Navegador, p_obj As Respuesta, p_str_grilla As String) As Respuesta
        ' The page is decoded first because it writes the quotes of __doPostBack as &#39;. The
        ' regex takes the target ending in <grilla>$grvLista that is called with 'Select$0'; if
        ' none is found, the target is empty.
        Dim l_str = Regex.Match(WebUtility.HtmlDecode(p_obj.a_str_html), "__doPostBack\('([^']*" & p_str_grilla & "\$grvLista)','Select\$0'\)").Groups(1).Value
        ' Posting that target with the argument Select$0 selects the grid's first row, as a click
        ' on its select link would.
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str, p_str_event_argument:="Select$0"))
    End Function

    ' Marcadas todas las casillas de las hojas de la rama del árbol cuyo texto es p_str_rama (el TreeView de Mono las
    ' nombra <id del árbol>_cs_<rama>_<hoja>).
    Private Shared Function f_dic_casillas(p_str_html As String, p_str_arbol As String, p_str_rama As String) As Dictionary(Of String, String)
        ' Finds the tree node link whose text is exactly the branch and takes the number after
        ' "sel|" in its javascript, which is the branch's index in the checkbox names; the
        ' javascript quotes are still encoded as &#39; in the raw page.
        Dim l_str = Regex.Match(p_str_html, p_str_arbol & "&#39;,&#39;sel\|(\d+)&#39;\)"">" & Regex.Escape(p_str_rama) & "<").Groups(1).Value
        ' Each checkbox named <arbol>_cs_<index>_<n> goes into the dictionary with "on", one entry
        ' per leaf. With a section that holds two attributes, the dictionary has two entries.
        Return Regex.Matches(p_str_html, "name=""([^""]*" & p_str_arbol & "_cs_" & l_str & "_\d+)"" type=""checkbox""").Cast(Of Match).ToDictionary(Function(m) m.Groups(1).Value, Function(m) "on")
    End Function

    ' La página de la tabla con el registro elegido y su pestaña abierta.
    Private Shared Function f_obj_pestana(p_obj_nav As Navegador, p_str_tabla As String, p_int_id As Integer, p_str_pestana As String) As Respuesta
        ' The record is chosen through the id in the query string of the table's page under
        ' forms/cat.
        Dim l_obj = f_obj_ok(f_obj_entrar(p_obj_nav, "/forms/cat/" & p_str_tabla & ".aspx?id=" & p_int_id))
        ' The tab opens by clicking its link, lnk_<pestana>, on that page.
        Return f_obj_ok(p_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_" & p_str_pestana))
    End Function

    ' La ventana que abre el botón de la barra (imb_<comando>) de la página con el registro elegido.
    Private Shared Function f_obj_barra(p_obj_nav As Navegador, p_str_tabla As String, p_int_id As Integer, p_str_comando As String) As Respuesta
        ' Opens the same page of the record as f_obj_pestana does, then clicks imb_<comando> in
        ' its toolbar, e.g. imb_desagrupar or imb_unificar.
        Dim l_obj = f_obj_ok(f_obj_entrar(p_obj_nav, "/forms/cat/" & p_str_tabla & ".aspx?id=" & p_int_id))
        Return f_obj_clic(p_obj_nav, l_obj, "imb_" & p_str_comando)
    End Function

    Private Shared Function f_int_bodega(p_str_nombre As String) As Integer
        ' The warehouse uses localization (usaLocalizacion = 1); returns its new id.
        Return f_int_insertar("insert into gen_bodega (bodega, usaLocalizacion, eid, uid, id_usuario_creo, fecha_creo) values (@b, 1, '01', uuid(), 1, now())", "@b", p_str_nombre)
    End Function

    Private Shared Function f_int_existencia(p_int_catalogo As Integer, p_int_bodega As Integer, p_dbl_existencia As Double) As Integer
        ' Stock and available stock are both set to the given amount. The minimum (2), maximum
        ' (20), cost (1500) and localization ('A-1') are fixed;
        ' inventario_ListaExistenciasYGuardaMinimo expects the page to show that cost as
        ' "1.500,00".
        Return f_int_insertar("insert into cat_catalogo_bodega (id_catalogo, id_bodega, existencia, disponible, existenciaMinima, existenciaMaxima, costo, localizacion, eid, uid, id_usuario_creo, fecha_creo) " &
                              "values (@c, @b, @e, @e, 2, 20, 1500, 'A-1', '01', uuid(), 1, now())", "@c", p_int_catalogo, "@b", p_int_bodega, "@e", p_dbl_existencia)
    End Function

    ' Las páginas del catálogo están en el menú del usuario de la semilla.
    <Fact>
    Public Sub paginas_EnElMenu()
        ' The seed user's home page is the one fetched, so only its menu is checked.
        Using l_obj_nav As New Navegador()
            ' The page's HTML is kept once and searched for each table.
            Dim l_str_html = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx")).a_str_html
            ' These are the ten tables whose pages must be linked from the menu.
            For Each l_str In {"cat_catalogo_repuesto", "cat_catalogo_tempario", "cat_catalogo_equipo", "cat_catalogo_producto", "cat_catalogo_otro", "cat_catalogo_actividad", "cat_listaPrecio", "cat_atributo", "cat_pruebaCheckList", "cat_reemplazo"}
                ' Only the presence of the path "cat/<tabla>.aspx" in the HTML is checked, not
                ' that the link opens.
                Assert.Contains("cat/" & l_str & ".aspx", l_str_html)
            Next
        End Using
    End Sub

    ' Un repuesto nuevo desde su página (formulario genérico de la raíz y el subtipo: cat_catalogo y cat_catalogo.repuesto).
    <Fact>
    Public Sub repuestos_NuevoDesdeLaPagina()
        ' A unique name, so the query below finds only the row that this save created.
        Dim l_str = f_str_unico("Bujía")
        Using l_obj_nav As New Navegador()
            ' imbNuevo on the repuestos page opens the empty form.
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/cat/cat_catalogo_repuesto.aspx")), "imbNuevo")
            ' The form saves both the root (fld_catalogo, fld_codigoInventario) and the repuesto
            ' table (fld_catalogo_repuesto) at once.
            f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_catalogo", l_str, "fld_catalogo_repuesto", l_str, "fld_codigoInventario", "BJ-1")
            ' Joining the root and the repuesto table on the shared id checks that both rows were
            ' written: the repuesto name and the inventory code come back as "name|BJ-1".
            Assert.Equal(l_str & "|BJ-1", CStr(f_obj_escalar("select concat(r.[catalogo.repuesto], '|', c.codigoInventario) from cat_catalogo c join [cat_catalogo.repuesto] r on r.id = c.id where c.catalogo = @n", "@n", l_str)))
        End Using
    End Sub

    ' Resúmenes de cada tipo de elemento: existencias, documentos, listas, supercedidos, detalles; y el aviso sin datos.
    <Fact>
    Public Sub resumenes_MuestranLosConteosDelElemento()
        ' A repuesto with stock, so that its summary has a count to show.
        Dim l_int_rep = f_int_elemento("repuesto", f_str_unico("Repuesto"))
        ' Seven units in a new warehouse; the repuesto summary must show the 7.
        f_int_existencia(l_int_rep, f_int_bodega(f_str_unico("Bodega")), 7)
        Using l_obj_nav As New Navegador()
            ' Only the text of the element "grd" in the repuesto summary tab is checked.
            Dim l_str = Navegador.f_str_texto(f_obj_pestana(l_obj_nav, "cat_catalogo_repuesto", l_int_rep, "inc_resumenRepuesto").a_str_html, "grd")
            Assert.Contains("Existencia", l_str)
            Assert.Contains("Supercedidos", l_str)
            Assert.Contains("7", l_str)
            ' Each triple gives the table of the page, the subtype to seed and the summary tab of
            ' that page.
            For Each l_par In {({"cat_catalogo_tempario", "tempario", "inc_resumenTempario"}), ({"cat_catalogo_producto", "producto", "inc_resumenProductos"}),
                               ({"cat_catalogo_otro", "otro", "inc_resumenOtro"}), ({"cat_catalogo_actividad", "actividad", "inc_resumenActividad"})}
                ' Each subtype gets a new element, and its summary must show the "Documentos" row.
                Assert.Contains("Documentos", Navegador.f_str_texto(f_obj_pestana(l_obj_nav, l_par(0), f_int_elemento(l_par(1), f_str_unico("Elemento")), l_par(2)).a_str_html, "grd"))
            Next
            ' A new activity with nothing linked opens the "inc_resumen" tab, which must show the
            ' empty-data notice instead of a grid.
            Assert.Contains("No hay datos para mostrar.", Navegador.f_str_sin_etiquetas(f_obj_pestana(l_obj_nav, "cat_catalogo_actividad", f_int_elemento("actividad", f_str_unico("Actividad")), "inc_resumen").a_str_html))
        End Using
    End Sub

    ' Componentes del repuesto: agregar uno (cantidad 1), cambiar la cantidad y quitarlo.
    <Fact>
    Public Sub detalle_AgregaCambiaCantidadYQuita()
        Dim l_str_hijo = f_str_unico("Componente")
        ' Two repuestos: the kit, and the component that is added to it.
        Dim l_int_kit = f_int_elemento("repuesto", f_str_unico("Kit")), l_int_hijo = f_int_elemento("repuesto", l_str_hijo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_repuesto", l_int_kit, "inc_detalle")
            ' Searching by the component's unique name fills the search list so its id can be
            ' chosen.
            l_obj = f_obj_buscar(l_obj_nav, l_obj, "bus_repuestos", l_str_hijo)
            ' The component is chosen by id in the search list and added; its row in the details
            ' must show its name.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_agregar", "bus_repuestos_drpListado", CStr(l_int_hijo))
            Assert.Contains(l_str_hijo, Navegador.f_str_texto(l_obj.a_str_html, "gri_repuestos"))
            ' The id of the active detail row is read now, so the later checks find the same row
            ' after the edit and after the removal.
            Dim l_int_id = CInt(f_obj_escalar("select id from cat_detalleRepuesto where [id_catalogo.repuesto] = @k and [id_catalogo.repuesto_hijo] = @h and active = 1", "@k", l_int_kit, "@h", l_int_hijo))
            ' Sets the quantity in the first row's box to 3 and accepts; with one component, row 0
            ' is that component.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar", f_str_campo(l_obj.a_str_html, "txt_cantidad"), "3")
            ' The quantity column is read as a decimal, so 3 compares as 3D.
            Assert.Equal(3D, CDec(f_obj_escalar("select cantidad from cat_detalleRepuesto where id = @i", "@i", l_int_id)))
            ' Removing needs a selected row first: lnk_seleccionar_0 selects the only row.
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_seleccionar_0"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_eliminar")
            ' Removal keeps the row and sets active to 0, which is why the row is still found by
            ' its id.
            Assert.Equal(0, CInt(f_obj_escalar("select active from cat_detalleRepuesto where id = @i", "@i", l_int_id)))
        End Using
    End Sub

    ' Un repuesto no se agrega a sí mismo ni a uno de sus componentes (ciclo): aviso y nada guardado.
    <Fact>
    Public Sub detalle_RechazaCiclos()
        Dim l_str_kit = f_str_unico("Kit")
        Dim l_int_kit = f_int_elemento("repuesto", l_str_kit), l_int_hijo = f_int_elemento("repuesto", f_str_unico("Componente"))
        ' The kit already contains the component, seeded directly so that the kit page is not
        ' needed for it.
        f_int_ejecutar("insert into cat_detalleRepuesto ([id_catalogo.repuesto], [id_catalogo.repuesto_hijo], cantidad, eid, uid) values (@k, @h, 1, '01', uuid())", "@k", l_int_kit, "@h", l_int_hijo)
        Using l_obj_nav As New Navegador()
            ' The detail tab is opened on the component, not on the kit.
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_repuesto", l_int_hijo, "inc_detalle")
            l_obj = f_obj_buscar(l_obj_nav, l_obj, "bus_repuestos", l_str_kit)
            ' Adding the kit to its own component would make a cycle (kit → component → kit).
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_agregar", "bus_repuestos_drpListado", CStr(l_int_kit))
            ' The page must answer with this exact notice in the tab's message label.
            Assert.Equal("El repuesto no puede contenerse a sí mismo ni a uno que lo contiene.", Navegador.f_str_texto(l_obj.a_str_html, "inc_detalle_lbl_mensaje"))
            ' Nothing was saved: the component is the parent of no detail row.
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from cat_detalleRepuesto where [id_catalogo.repuesto] = @h", "@h", l_int_hijo)))
        End Using
    End Sub
    ' Reemplazos del repuesto (tipo 1) y supercedidos (tipo 2, en sus dos sentidos); editar abre su página, quitar lo
    ' desactiva y nuevo abre su formulario en formNuevo.
    <Fact>
    Public Sub reemplazos_ListaSupercedidosYQuita()
        ' Two repuestos: the one whose pages are opened (a) and the other one (b).
        Dim l_str_a = f_str_unico("Original"), l_str_b = f_str_unico("Alterno")
        Dim l_int_a = f_int_elemento("repuesto", l_str_a), l_int_b = f_int_elemento("repuesto", l_str_b)
        ' A type-1 link from a to b; its id is kept for the selection, the removal and the page
        ' link checks.
        Dim l_int_r = f_int_insertar("insert into cat_reemplazo ([id_catalogo.repuesto], [id_catalogo.repuesto_1], id_tipoReemplazo, eid, uid, fecha_modifico) values (@a, @b, 1, '01', uuid(), now())", "@a", l_int_a, "@b", l_int_b)
        ' A type-2 link in the opposite direction, b to a.
        f_int_ejecutar("insert into cat_reemplazo ([id_catalogo.repuesto], [id_catalogo.repuesto_1], id_tipoReemplazo, eid, uid, fecha_modifico) values (@b, @a, 2, '01', uuid(), now())", "@a", l_int_a, "@b", l_int_b)
        Using l_obj_nav As New Navegador()
            ' On a's supercedidos tab, the type-2 row (b, a) lists a in the supercede grid and not
            ' in the supercedidos grid.
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_repuesto", l_int_a, "inc_supercedido")
            Assert.Contains(l_str_a, Navegador.f_str_texto(l_obj.a_str_html, "gri_supercede_grvLista"))
            Assert.DoesNotContain(l_str_a, Navegador.f_str_texto(l_obj.a_str_html, "gri_supercedidos_grvLista"))
            ' The reemplazo tab of a lists b through the type-1 row.
            l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_repuesto", l_int_a, "inc_reemplazo")
            Assert.Contains(l_str_b, Navegador.f_str_texto(l_obj.a_str_html, "gri_reemplazos_grvLista"))
            l_obj = f_obj_seleccionar(l_obj_nav, l_obj, "gri_reemplazos")
            ' Selecting the row puts a link to the reemplazo page in the response, with its t=r
            ' and its id; "&amp;" is how the ampersand reaches the attribute.
            Assert.Contains("cat_reemplazo.aspx?t=r&amp;id=" & l_int_r, l_obj.a_str_html)
            ' That link's page must open without error.
            f_obj_ok(l_obj_nav.f_get("/forms/cat/cat_reemplazo.aspx?t=r&id=" & l_int_r))
            ' The delete button acts on the selected row, so its active column becomes 0.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_reemplazo_bti_eliminar")
            Assert.Equal(0, CInt(f_obj_escalar("select active from cat_reemplazo where id = @i", "@i", l_int_r)))
            ' The response also carries the "new" button's call, popup_ventanaNuevo, with the
            ' extra query "&t=r&repO=<a>", written with encoded quotes and ampersand.
            Assert.Contains("popup_ventanaNuevo(&#39;cat_reemplazo&#39;,&#39;&#39; ,&#39;&#39; ,&#39;&#39; ,&#39;&amp;t=r&amp;repO=" & l_int_a, l_obj.a_str_html)
            ' Opening that form directly is what the popup would load.
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=cat_reemplazo&t=r&repO=" & l_int_a))
            ' The new type-1 link a → b is saved through the generic form fields.
            f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_id_catalogo_repuesto", CStr(l_int_a), "fld_id_catalogo_repuesto_1", CStr(l_int_b), "fld_id_tipoReemplazo", "1")
            ' The first a → b row is now inactive, so the one active type-1 row counted here is
            ' the one saved by the form.
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from cat_reemplazo where [id_catalogo.repuesto] = @a and [id_catalogo.repuesto_1] = @b and id_tipoReemplazo = 1 and active = 1", "@a", l_int_a, "@b", l_int_b)))
        End Using
    End Sub
    ' Tarifas del elemento: elegido el tipo, elegir la tarifa la enlaza; sin tipo, el aviso; eliminar quita el enlace.
    <Fact>
    Public Sub tarifas_EnlazaConTipoYQuita()
        Dim l_str_tarifa = f_str_unico("Tarifa")
        ' The tarifa is an "otro" element with type 5 and price 1234.5; the repuesto is the
        ' element that receives it.
        Dim l_int_rep = f_int_elemento("repuesto", f_str_unico("Repuesto")), l_int_tarifa = f_int_elemento("otro", l_str_tarifa, 5, 1234.5)
        ' The id of the tariff type named 'Días' is taken as text because it is posted as a list
        ' value; min picks one when there are several rows with that name.
        Dim l_str_tipo = CStr(f_obj_escalar("select min(id) from alq_tipotarifa where tipotarifa = 'Días'"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_repuesto", l_int_rep, "inc_tarifasRepuesto")
            l_obj = f_obj_buscar(l_obj_nav, l_obj, "bus_tarifa", l_str_tarifa)
            ' Choosing the tariff with no tariff type set must bring the notice. This response is
            ' kept apart, so the next step starts again from the page before it.
            Dim l_obj_sinTipo = f_obj_elegir(l_obj_nav, l_obj, "bus_tarifa_drpListado", CStr(l_int_tarifa))
            Assert.Equal("Seleccione el tipo de tarifa y la tarifa.", Navegador.f_str_texto(l_obj_sinTipo.a_str_html, "inc_tarifasRepuesto_lbl_mensaje"))
            ' The same choice, posted with the tariff type as well, links the tariff to the
            ' repuesto.
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_tarifa_drpListado", CStr(l_int_tarifa), "bus_tipotarifa_drpListado", l_str_tipo)
            ' The grid must show both the tariff's name and its type, "Días".
            Dim l_str = Navegador.f_str_texto(l_obj.a_str_html, "grv_tarifas")
            Assert.Contains(l_str_tarifa, l_str)
            Assert.Contains("Días", l_str)
            ' The link row is found by the element it belongs to, the repuesto.
            Dim l_int_id = CInt(f_obj_escalar("select id from cat_tarifaCatalogo where id_catalogo_elemento = @e and active = 1", "@e", l_int_rep))
            ' lnk_eliminar_0 removes the first and only link, which leaves the row with active =
            ' 0.
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_eliminar_0"))
            Assert.Equal(0, CInt(f_obj_escalar("select active from cat_tarifaCatalogo where id = @i", "@i", l_int_id)))
        End Using
    End Sub

    ' Inventario del elemento (022, con el control de 053) y existencias por bodega: costo para el administrador y el mínimo
    ' que se guarda.
    <Fact>
    Public Sub inventario_ListaExistenciasYGuardaMinimo()
        Dim l_str = f_str_unico("Bodega")
        Dim l_int_cat = f_int_elemento("repuesto", f_str_unico("Elemento"))
        ' 12.5 units, shown as "12,50" on the inventory tab.
        Dim l_int_exi = f_int_existencia(l_int_cat, f_int_bodega(l_str), 12.5)
        Using l_obj_nav As New Navegador()
            ' The stock detail tab lists the warehouse by its unique name.
            Dim l_str_html = f_obj_pestana(l_obj_nav, "cat_catalogo_repuesto", l_int_cat, "cat_detalleExistencias").a_str_html
            Assert.Contains(l_str, Navegador.f_str_texto(l_str_html, "grd_existencias"))
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_repuesto", l_int_cat, "inc_inventario")
            l_str_html = l_obj.a_str_html
            Assert.Contains(l_str, l_str_html)
            Assert.Contains("Existencia mínima", l_str_html)
            ' The numbers are shown with a decimal comma and a dot for thousands: 12.5 → "12,50"
            ' and the cost 1500 → "1.500,00". That the cost appears at all depends on the seed
            ' user being an administrator.
            Assert.Contains("12,50", l_str_html)
            Assert.Contains("1.500,00", l_str_html)
            ' An empty minimum in row 0 must not be saved; the page answers with a script alert
            ' that carries the failure text, ending after the colon.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar", f_str_campo(l_str_html, "txt_existenciamin"), "")
            Assert.Contains("alert(""No se pudieron guardar los datos: "")", l_obj.a_str_html)
            ' The field name is still taken from the tab's first page, which works because the
            ' name stays the same on the page that answers the failed save.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar", f_str_campo(l_str_html, "txt_existenciamin"), "3")
            ' The minimum of the stock row is now 3 (it was 2 from f_int_existencia).
            Assert.Equal(3D, CDec(f_obj_escalar("select existenciaMinima from cat_catalogo_bodega where id = @id", "@id", l_int_exi)))
        End Using
    End Sub

    ' Desagrupar (barra del repuesto): elegida la bodega muestra el máximo; las unidades salen del kit y entran a sus
    ' componentes (por su cantidad); más unidades que el máximo no cambian nada.
    <Fact>
    Public Sub desagrupar_MueveExistenciasYRechazaMasQueElMaximo()
        Dim l_str_bodega = f_str_unico("Bodega")
        Dim l_int_bodega = f_int_bodega(l_str_bodega)
        Dim l_int_kit = f_int_elemento("repuesto", f_str_unico("Kit")), l_int_hijo = f_int_elemento("repuesto", f_str_unico("Componente"))
        Dim l_int_hijoSinFila = f_int_elemento("repuesto", f_str_unico("Componente"))
        ' The kit holds two units of the first component and one of the second; the second has no
        ' stock row in the warehouse.
        f_int_ejecutar("insert into cat_detalleRepuesto ([id_catalogo.repuesto], [id_catalogo.repuesto_hijo], cantidad, eid, uid) values (@k, @h, 2, '01', uuid()), (@k, @s, 1, '01', uuid())", "@k", l_int_kit, "@h", l_int_hijo, "@s", l_int_hijoSinFila)
        ' The kit has 5 units and the first component 1.
        Dim l_int_exiKit = f_int_existencia(l_int_kit, l_int_bodega, 5), l_int_exiHijo = f_int_existencia(l_int_hijo, l_int_bodega, 1)
        Using l_obj_nav As New Navegador()
            ' The desagrupar button opens the window for the kit.
            Dim l_obj = f_obj_barra(l_obj_nav, "cat_catalogo_repuesto", l_int_kit, "desagrupar")
            l_obj = f_obj_buscar(l_obj_nav, l_obj, "bus_bodegaDestino", l_str_bodega)
            ' Choosing the warehouse posts back, and the page computes the maximum from the kit's
            ' stock there.
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_bodegaDestino_drpListado", CStr(l_int_bodega))
            ' The maximum equals the kit's 5 units in that warehouse.
            Assert.Equal("Máximo de unidades: 5", Navegador.f_str_texto(l_obj.a_str_html, "lbl_maximo"))
            ' 6 is above that maximum of 5.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar", "txt_cantidadConformar", "6")
            Assert.Equal("No hay existencias suficientes para esa cantidad.", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
            ' The failed request left the kit's stock at 5.
            Assert.Equal(5D, CDec(f_obj_escalar("select existencia from cat_catalogo_bodega where id = @i", "@i", l_int_exiKit)))
            ' Two kits are taken apart.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar", "txt_cantidadConformar", "2")
            ' The kit loses the 2 units: 5 − 2 = 3.
            Assert.Equal(3D, CDec(f_obj_escalar("select existencia from cat_catalogo_bodega where id = @i", "@i", l_int_exiKit)))
            ' The first component gains 2 × 2 units: 1 + 4 = 5.
            Assert.Equal(5D, CDec(f_obj_escalar("select existencia from cat_catalogo_bodega where id = @i", "@i", l_int_exiHijo)))
            ' The second component had no stock row; one is created with 2 × 1 = 2, which is why
            ' it is found by element and warehouse rather than by an id.
            Assert.Equal(2D, CDec(f_obj_escalar("select existencia from cat_catalogo_bodega where id_catalogo = @c and id_bodega = @b", "@c", l_int_hijoSinFila, "@b", l_int_bodega)))
        End Using
    End Sub

    ' Unificar (barra del repuesto, Aplicacion.f_bol_unificarRegistros): lo que apunta al origen pasa al destino y el origen
    ' se desactiva; un elemento no se unifica consigo mismo.
    <Fact>
    Public Sub unificar_PasaAlDestinoYRechazaElMismo()
        Dim l_str_origen = f_str_unico("Origen"), l_str_destino = f_str_unico("Destino")
        Dim l_int_origen = f_int_elemento("repuesto", l_str_origen), l_int_destino = f_int_elemento("repuesto", l_str_destino)
        ' A price-list row that points to the origin (list 0, price 10), as a reference for the
        ' merge to move.
        Dim l_int_lista = f_int_insertar("insert into cat_catalogo_listaPrecio (id_catalogo, id_listaPrecio, precioVenta, eid, uid) values (@o, 0, 10, '01', uuid())", "@o", l_int_origen)
        Using l_obj_nav As New Navegador()
            ' The unificar button on the origin's page opens the merge control.
            Dim l_obj = f_obj_barra(l_obj_nav, "cat_catalogo_repuesto", l_int_origen, "unificar")
            ' Searching by the origin's own name puts the origin in the destination list, so the
            ' same record can be chosen on both sides.
            l_obj = f_obj_buscar(l_obj_nav, l_obj, "bus_Destino", l_str_origen)
            ' Origin and destination are the same id; this response is kept apart from the flow
            ' that follows.
            Dim l_obj_mismo = f_obj_clic(l_obj_nav, l_obj, "uni_unificar_bti_aceptar", "bus_Destino_drpListado", CStr(l_int_origen))
            ' The message only has to start with this text.
            Assert.StartsWith("El origen y el destino deben ser registros distintos.", Navegador.f_str_texto(l_obj_mismo.a_str_html, "lbl_respuesta"))
            ' The rejected merge left the origin active.
            Assert.True(CBool(f_obj_escalar("select active from cat_catalogo where id = @i", "@i", l_int_origen)))
            l_obj = f_obj_buscar(l_obj_nav, l_obj, "bus_Destino", l_str_destino)
            ' A distinct destination, with "delete origin" on.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "uni_unificar_bti_aceptar", "bus_Destino_drpListado", CStr(l_int_destino), "chb_eliminarOrigen", "on")
            ' The price-list row now points to the destination.
            Assert.Equal(l_int_destino, CInt(f_obj_escalar("select id_catalogo from cat_catalogo_listaPrecio where id = @i", "@i", l_int_lista)))
            ' The origin is deactivated.
            Assert.False(CBool(f_obj_escalar("select active from cat_catalogo where id = @i", "@i", l_int_origen)))
        End Using
    End Sub

    ' Precios del elemento en las listas (barra): redondeados a los decimales del ajuste y guardados; un precio que no es
    ' número no se guarda.
    <Fact>
    Public Sub precios_GuardaYRechazaNoNumerico()
        Dim l_int_rep = f_int_elemento("repuesto", f_str_unico("Repuesto"))
        Dim l_int_lista = f_int_insertar("insert into cat_listaPrecio (listaPrecio, eid, uid) values (@n, '01', uuid())", "@n", f_str_unico("Lista"))
        ' The price is stored with four decimals, 12.3456, so the rounding on the page can be
        ' seen.
        Dim l_int_id = f_int_insertar("insert into cat_catalogo_listaPrecio (id_catalogo, id_listaPrecio, precioVenta, eid, uid) values (@c, @l, 12.3456, '01', uuid())", "@c", l_int_rep, "@l", l_int_lista)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_barra(l_obj_nav, "cat_catalogo_repuesto", l_int_rep, "precios")
            ' The name of the first row's price box.
            Dim l_str = f_str_campo(l_obj.a_str_html, "txt_precio")
            ' The page shows 12.3456 rounded to 12.35; the comma is replaced so the check holds
            ' with either decimal separator.
            Assert.Equal("12.35", Navegador.f_str_valor(l_obj.a_str_html, l_str).Replace(",", "."))
            ' A text that is not a number is posted for the price.
            Dim l_obj_mal = l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar", New Dictionary(Of String, String) From {{l_str, "doce"}})
            ' The stored price is still 12.3456.
            Assert.Equal(12.3456D, CDec(f_obj_escalar("select precioVenta from cat_catalogo_listaPrecio where id = @i", "@i", l_int_id)))
            ' The valid save is posted from the page before the rejected one, with 15 and a
            ' description.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_aceptar", l_str, "15", f_str_campo(l_obj.a_str_html, "txt_descripcion"), "Precio especial")
            ' The description is kept in the row's catalogo_listaPrecio column, and the price
            ' comes back with four decimals.
            Assert.Equal("15.0000|Precio especial", CStr(f_obj_escalar("select concat(precioVenta, '|', catalogo_listaPrecio) from cat_catalogo_listaPrecio where id = @i", "@i", l_int_id)))
        End Using
    End Sub
    ' Un tempario con una línea de la actividad dada (duración 2); devuelve el id de la línea.
    Private Shared Function f_int_lineaTempario(p_int_tempario As Integer, p_int_actividad As Integer) As Integer
        ' Inserts a tempario line that points to the given activity, with the text 'Línea', and
        ' returns the line's id.
        Return f_int_insertar("insert into cat_detalleTempario ([id_catalogo.tempario], id_catalogo, detalleTempario, eid, uid) values (@t, @a, 'Línea', '01', uuid())", "@t", p_int_tempario, "@a", p_int_actividad)
    End Function

    ' Tropicalizar (barra del tempario): por porcentaje sobre la duración de la actividad, y con el promedio ejecutado entre
    ' las fechas.
    <Fact>
    Public Sub tropicalizar_PorPorcentajeYPorHistorico()
        ' A tempario with one line, and the activity that the line points to.
        Dim l_int_tempario = f_int_elemento("tempario", f_str_unico("Tempario")), l_int_actividad = f_int_elemento("actividad", f_str_unico("Actividad"))
        ' The activity's estimated duration is 2, the base for the percentage.
        f_int_ejecutar("update [cat_catalogo.actividad] set duracionEstimada = 2 where id = @a", "@a", l_int_actividad)
        Dim l_int_linea = f_int_lineaTempario(l_int_tempario, l_int_actividad)
        Using l_obj_nav As New Navegador()
            ' The toolbar button "ajustar" opens the tropicalizar window.
            Dim l_obj = f_obj_barra(l_obj_nav, "cat_catalogo_tempario", l_int_tempario, "ajustar")
            ' 10 percent on the duration gives 2 × 1.10 = 2.2 for the line.
            f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar", "txt_porcTropicalizacion", "10")
            Assert.Equal(2.2D, CDec(f_obj_escalar("select cantidadTropicalizada from cat_detalleTempario where id = @i", "@i", l_int_linea)))
            ' The percentage is kept on the tempario as well.
            Assert.Equal(10D, CDec(f_obj_escalar("select porcTropicalizacion from [cat_catalogo.tempario] where id = @i", "@i", l_int_tempario)))
            ' Two executed items for the activity, with 3 and 5, for the average.
            f_int_ejecutar("insert into doc_itemDocumento (id_catalogo, cantidadEjecutado, eid, uid, fecha_creo) values (@a, 3, '01', uuid(), now()), (@a, 5, '01', uuid(), now())", "@a", l_int_actividad)
            ' The window is reopened, since the previous response was not kept.
            l_obj = f_obj_barra(l_obj_nav, "cat_catalogo_tempario", l_int_tempario, "ajustar")
            ' bti_aceptarH adjusts by history instead of by percentage.
            f_obj_clic(l_obj_nav, l_obj, "bti_aceptarH")
            ' The line takes the average of the executed amounts: (3 + 5) / 2 = 4.
            Assert.Equal(4D, CDec(f_obj_escalar("select cantidadTropicalizada from cat_detalleTempario where id = @i", "@i", l_int_linea)))
        End Using
    End Sub

    ' Modelos del tempario (025): agregar un modelo crea la relación de cada línea con cada versión; configurar (popup) las
    ' desmarca, quitar desactiva el enlace e importar abre el cargue de la tabla de enlaces.
    <Fact>
    Public Sub modelosTempario_AgregaConfiguraYQuita()
        Dim l_str_modelo = f_str_unico("Modelo")
        Dim l_int_tempario = f_int_elemento("tempario", f_str_unico("Tempario")), l_int_modelo = f_int_elemento("equipo", l_str_modelo)
        ' The line's activity is 0; it is only needed so that a line exists to relate to the
        ' version.
        Dim l_int_linea = f_int_lineaTempario(l_int_tempario, 0)
        ' The model's single version, to relate to the line.
        Dim l_int_version = f_int_insertar("insert into cat_versionEquipo ([id_catalogo.equipo], versionequipo, eid, uid) values (@m, 'V1', '01', uuid())", "@m", l_int_modelo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_tempario", l_int_tempario, "inc_modelosTempario")
            ' Marking the model in the multiple search adds it, and its grid shows it.
            l_obj = f_obj_marcar(l_obj_nav, l_obj, "bum_modelos", l_str_modelo)
            Assert.Contains(l_str_modelo, Navegador.f_str_texto(l_obj.a_str_html, "grd_modelo_grvLista"))
            ' The link row's id is kept for the removal check at the end.
            Dim l_int_enlace = CInt(f_obj_escalar("select id from [cat_catalogo.equipo_catalogo.tempario] where [id_catalogo.tempario] = @t and [id_catalogo.equipo] = @m and active = 1", "@t", l_int_tempario, "@m", l_int_modelo))
            ' The relation between a tempario line and a version of the model; the query is reused
            ' before and after the configuration.
            Dim l_str_rel = "select active from cat_versionEquipo_detalleTempario where id_detalleTempario = @l and id_versionEquipo = @v"
            ' Adding the model created that relation, active, for the line and the version.
            Assert.True(CBool(f_obj_escalar(l_str_rel, "@l", l_int_linea, "@v", l_int_version)))
            ' The configure button acts on the selected model, so the first row is selected first.
            l_obj = f_obj_seleccionar(l_obj_nav, l_obj, "grd_modelo")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_configurar")
            ' The checkbox for a line and a version has a name ending in "<line>-<version>", for
            ' example "45-7".
            Dim l_str_casilla = f_str_campo(l_obj.a_str_html, l_int_linea & "-" & l_int_version)
            ' The box arrives checked because the relation is active.
            Assert.Matches(Regex.Escape(l_str_casilla) & """ checked", l_obj.a_str_html)
            ' Posting that name with Nothing sends the box unchecked; after accepting, the
            ' relation must be inactive.
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "ctl_popup_btn_aceptar", New Dictionary(Of String, String) From {{l_str_casilla, Nothing}}))
            Assert.False(CBool(f_obj_escalar(l_str_rel, "@l", l_int_linea, "@v", l_int_version)))
            ' The model is selected again on the page that answered the configuration.
            l_obj = f_obj_seleccionar(l_obj_nav, l_obj, "grd_modelo")
            ' btnEliminar deactivates the link of the selected model.
            f_obj_clic(l_obj_nav, l_obj, "btnEliminar")
            ' The import page of the link table must open, showing its "Columnas del archivo".
            Assert.Contains("Columnas del archivo", f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=cat_catalogo_equipo_catalogo_tempario&t=com")).a_str_html)
            ' The link row found at the start is now inactive.
            Assert.False(CBool(f_obj_escalar("select active from [cat_catalogo.equipo_catalogo.tempario] where id = @i", "@i", l_int_enlace)))
        End Using
    End Sub
    ' Plan de mantenimiento del modelo (009): enlazar temparios con la búsqueda múltiple y quitar el elegido.
    <Fact>
    Public Sub planMantenimiento_EnlazaYQuitaTemparios()
        Dim l_str_tempario = f_str_unico("Tempario")
        Dim l_int_modelo = f_int_elemento("equipo", f_str_unico("Modelo")), l_int_tempario = f_int_elemento("tempario", l_str_tempario)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_equipo", l_int_modelo, "inc_planMantenimiento")
            ' Marking the tempario in the multiple search links it to the model.
            l_obj = f_obj_marcar(l_obj_nav, l_obj, "bumTemparios", l_str_tempario)
            Assert.Contains(l_str_tempario, Navegador.f_str_texto(l_obj.a_str_html, "gri_temparios_grvLista"))
            ' It is the same link table as in modelosTempario_AgregaConfiguraYQuita, here created
            ' from the model's side.
            Dim l_int_id = CInt(f_obj_escalar("select id from [cat_catalogo.equipo_catalogo.tempario] where [id_catalogo.equipo] = @m and [id_catalogo.tempario] = @t and active = 1", "@m", l_int_modelo, "@t", l_int_tempario))
            ' Selecting the row makes the page link to the tempario's own page.
            l_obj = f_obj_seleccionar(l_obj_nav, l_obj, "gri_temparios")
            Assert.Contains("cat_catalogo_tempario.aspx?id=" & l_int_tempario, l_obj.a_str_html)
            ' The delete button acts on the selected link.
            f_obj_clic(l_obj_nav, l_obj, "inc_planMantenimiento_bti_eliminar")
            Assert.False(CBool(f_obj_escalar("select active from [cat_catalogo.equipo_catalogo.tempario] where id = @i", "@i", l_int_id)))
        End Using
    End Sub

    ' Sistemas del modelo: agregar un sistema y marcar a qué versiones aplica.
    <Fact>
    Public Sub sistemas_AgregaYGuardaVersiones()
        Dim l_str_sistema = f_str_unico("Hidráulico")
        Dim l_int_modelo = f_int_elemento("equipo", f_str_unico("Modelo"))
        ' A system and one version of the model, for the checkbox that relates them.
        Dim l_int_sistema = f_int_insertar("insert into cat_sistema (sistema, eid, uid) values (@s, '01', uuid())", "@s", l_str_sistema)
        Dim l_int_version = f_int_insertar("insert into cat_versionEquipo ([id_catalogo.equipo], versionequipo, eid, uid) values (@m, 'V1', '01', uuid())", "@m", l_int_modelo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_equipo", l_int_modelo, "inc_sistemaEquipo")
            l_obj = f_obj_buscar(l_obj_nav, l_obj, "bus_sistema", l_str_sistema)
            ' The system is chosen by id in the search list and added to the model.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_agregar", "bus_sistema_drpListado", CStr(l_int_sistema))
            Assert.Contains(l_str_sistema, Navegador.f_str_texto(l_obj.a_str_html, "grd_sistemas"))
            ' The checkbox for a system and a version has a name ending in "<sistema>-<version>";
            ' it is posted "on" together with accept.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_sistemaEquipo_bti_aceptar", f_str_campo(l_obj.a_str_html, l_int_sistema & "-" & l_int_version), "on")
            ' One active row joins the model, the system and the version.
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from [cat_sistema_catalogo.equipo] where [id_catalogo.equipo] = @m and id_sistema = @s and id_versionEquipo = @v and active = 1", "@m", l_int_modelo, "@s", l_int_sistema, "@v", l_int_version)))
        End Using
    End Sub

    ' Atributos del modelo: marcar un atributo en el árbol lo enlaza; la configuración (popup) guarda mínimo, máximo y
    ' bloqueo del cierre de los variables; los valores por defecto (popup) guardan el de los demás.
    <Fact>
    Public Sub atributosModelo_EnlazaConfiguraYValoresPorDefecto()
        Dim l_str = f_str_unico("Sección")
        Dim l_int_modelo = f_int_elemento("equipo", f_str_unico("Modelo"))
        ' The section whose branch in the tree holds both attributes.
        Dim l_int_seccion = f_int_insertar("insert into cat_seccionAtributo (seccionAtributo, id_usoSeccionAtributo, eid, uid) values (@s, 1, '01', uuid())", "@s", l_str)
        ' A variable attribute (esVariable = 1), the one that takes a minimum, a maximum and the
        ' closing block.
        Dim l_int_variable = f_int_insertar("insert into cat_atributo (atributo, id_seccionAtributo, id_tipoAtributo, esVariable, eid, uid) values ('Presión', @s, 7, 1, '01', uuid())", "@s", l_int_seccion)
        ' A non-variable attribute, the one that gets a default value later.
        Dim l_int_texto = f_int_insertar("insert into cat_atributo (atributo, id_seccionAtributo, id_tipoAtributo, esVariable, eid, uid) values ('Color', @s, 1, 0, '01', uuid())", "@s", l_int_seccion)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_equipo", l_int_modelo, "inc_atributosModelo")
            ' Variable attributes are labelled with "(Variable)" in the tree.
            Assert.Contains("Presión (Variable)", l_obj.a_str_html)
            ' Every leaf under the section's branch is checked, so both attributes are included.
            Dim l_dic = f_dic_casillas(l_obj.a_str_html, "trv_atributos", l_str)
            Assert.Equal(2, l_dic.Count)
            ' Configuring with both boxes checked links both attributes to the model and opens the
            ' configuration popup.
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bti_configurarAtributos", l_dic))
            ' Two active links, one per attribute.
            Assert.Equal(2, CInt(f_obj_escalar("select count(*) from [cat_catalogo.equipo_atributo] where [id_catalogo.equipo] = @m and active = 1", "@m", l_int_modelo)))
            ' An empty minimum is rejected with the save-failure message.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar", f_str_campo(l_obj.a_str_html, "txt_valorMinimo"), "")
            Assert.Equal("No se pudieron guardar los datos:", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
            ' Minimum 1, maximum 9 and closing block on, all posted in the popup's first row.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar", f_str_campo(l_obj.a_str_html, "txt_valorMinimo"), "1", f_str_campo(l_obj.a_str_html, "txt_valorMaximo"), "9", f_str_campo(l_obj.a_str_html, "chb_cierreot"), "on")
            ' The row of the variable attribute stores them as "1.0000|9.0000|1".
            Assert.Equal("1.0000|9.0000|1", CStr(f_obj_escalar("select concat(valorMinimo, '|', valorMaximo, '|', bloquearCierreOT) from [cat_catalogo.equipo_atributo] where [id_catalogo.equipo] = @m and id_atributo = @a", "@m", l_int_modelo, "@a", l_int_variable)))
            ' The tab is reopened to see how the tree shows saved links.
            l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_equipo", l_int_modelo, "inc_atributosModelo")
            ' Both boxes now arrive checked.
            Assert.Equal(2, Regex.Matches(l_obj.a_str_html, "trv_atributos_cs_[\d_]+"" type=""checkbox"" checked").Count)
            ' The default-values popup opens.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_valoresDefecto")
            ' "Rojo" goes into the first row's default-value box.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar", f_str_campo(l_obj.a_str_html, "txt_valorDefecto"), "Rojo")
            ' The value is stored in the link row of the non-variable attribute.
            Assert.Equal("Rojo", CStr(f_obj_escalar("select [catalogo.equipo_atributo] from [cat_catalogo.equipo_atributo] where [id_catalogo.equipo] = @m and id_atributo = @a", "@m", l_int_modelo, "@a", l_int_texto)))
        End Using
    End Sub

    ' Listas de chequeo sugeridas del modelo: marcar una en el árbol y guardar.
    <Fact>
    Public Sub checkList_GuardaLasMarcadas()
        Dim l_str_lista = f_str_unico("Lista")
        Dim l_int_modelo = f_int_elemento("equipo", f_str_unico("Modelo"))
        Dim l_int_lista = f_int_insertar("insert into cat_pruebaCheckList (pruebaCheckList, eid, uid) values (@l, '01', uuid())", "@l", l_str_lista)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_equipo", l_int_modelo, "inc_checkList")
            ' The regex finds the unchecked tree box whose following span text is the list's name
            ' ("/>" right after the type excludes a checked box).
            Dim l_str = Regex.Match(l_obj.a_str_html, "name=""([^""]*trv_listas_cs_[\d_]+)"" type=""checkbox"" /><span[^>]*>" & Regex.Escape(l_str_lista) & "<").Groups(1).Value
            ' That box is posted "on" together with accept.
            f_obj_clic(l_obj_nav, l_obj, "inc_checkList_bti_aceptar", l_str, "on")
            ' One active link from the model to the list.
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from [cat_catalogo.equipo_pruebaCheckList] where [id_catalogo.equipo] = @m and id_pruebaCheckList = @l and active = 1", "@m", l_int_modelo, "@l", l_int_lista)))
        End Using
    End Sub

    ' Versiones del modelo: la lista, su editar en formNuevo, compartir (cargue), sus equipos y eliminar la elegida.
    <Fact>
    Public Sub versiones_ListaYElimina()
        Dim l_int_modelo = f_int_elemento("equipo", f_str_unico("Modelo"))
        Dim l_int_version = f_int_insertar("insert into cat_versionEquipo ([id_catalogo.equipo], versionequipo, eid, uid) values (@m, 'Versión 2', '01', uuid())", "@m", l_int_modelo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_equipo", l_int_modelo, "inc_versiones")
            ' The grid lists the model's version by its name.
            Assert.Contains("Versión 2", Navegador.f_str_texto(l_obj.a_str_html, "grd_version_grvLista"))
            l_obj = f_obj_seleccionar(l_obj_nav, l_obj, "grd_version")
            ' Selecting the row makes the page link to the equipment page filtered by the version
            ' (v=).
            Assert.Contains("equ_equipo.aspx?v=" & l_int_version, l_obj.a_str_html)
            ' The editing and import pages of the version must also open without error.
            f_obj_ok(l_obj_nav.f_get("/forms/equ/equ_equipo.aspx?v=" & l_int_version))
            ' The edit form receives the version's id and the model through ce.
            f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=cat_versionEquipo&id=" & l_int_version & "&ce=" & l_int_modelo))
            Assert.Contains("Columnas del archivo", f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=cat_versionEquipo&t=com")).a_str_html)
            ' The delete button acts on the version selected before.
            f_obj_clic(l_obj_nav, l_obj, "btnEliminar")
            ' The version row is now inactive.
            Assert.False(CBool(f_obj_escalar("select active from cat_versionEquipo where id = @i", "@i", l_int_version)))
        End Using
    End Sub

    ' Componentes del modelo (cat_posicion): agregar otro modelo como componente, nombrar su posición y eliminarlo.
    <Fact>
    Public Sub componentes_AgregaNombraYElimina()
        Dim l_str_comp = f_str_unico("Motor")
        Dim l_int_modelo = f_int_elemento("equipo", f_str_unico("Modelo")), l_int_comp = f_int_elemento("equipo", l_str_comp)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_equipo", l_int_modelo, "inc_componente")
            l_obj = f_obj_buscar(l_obj_nav, l_obj, "bus_componentes", l_str_comp)
            ' The other model is chosen in the search list and added as a component.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_agregar", "bus_componentes_drpListado", CStr(l_int_comp))
            Assert.Contains(l_str_comp, Navegador.f_str_texto(l_obj.a_str_html, "grd_componente"))
            ' The position row, with the model as its equipment and the other model as its
            ' component.
            Dim l_int_id = CInt(f_obj_escalar("select id from cat_posicion where [id_catalogo.equipo_equipo] = @m and [id_catalogo.equipo_componente] = @c", "@m", l_int_modelo, "@c", l_int_comp))
            ' The position is named through the first row's box and btn_actualizar.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_actualizar", f_str_campo(l_obj.a_str_html, "txt_posicion"), "Delantera")
            Assert.Equal("Delantera", CStr(f_obj_escalar("select posicion from cat_posicion where id = @i", "@i", l_int_id)))
            ' lnk_eliminar_0 removes the only component row.
            f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_eliminar_0"))
            ' The position row is kept with active = 0.
            Assert.False(CBool(f_obj_escalar("select active from cat_posicion where id = @i", "@i", l_int_id)))
        End Using
    End Sub

    ' Archivos del modelo: la pestaña muestra el control de archivos del registro.
    <Fact>
    Public Sub archivos_MuestraElControlDelModelo()
        Using l_obj_nav As New Navegador()
            ' A new model, since the tab only needs a record to attach its files to.
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_equipo", f_int_elemento("equipo", f_str_unico("Modelo")), "inc_archivos")
            ' The files grid of the model's file control is present in the tab.
            Assert.NotNull(Navegador.f_dic_elemento(l_obj.a_str_html, "arc_modelos_grd_archivos"))
        End Using
    End Sub
    ' Descuentos de la lista de precios por tipo de catálogo: la primera vez crea una fila por tipo (vacío: inactiva),
    ' luego actualiza.
    <Fact>
    Public Sub descuentos_CreaYActualizaPorTipo()
        Dim l_int_lista = f_int_insertar("insert into cat_listaPrecio (listaPrecio, eid, uid) values (@n, '01', uuid())", "@n", f_str_unico("Lista"))
        ' Reads "porcentaje|active" for this list and the catalogue type with the given name; min
        ' picks one id when the name repeats.
        Dim l_str_sql = "select concat(porcentaje, '|', active) from cat_tipoCatalogo_listaPrecio where id_listaPrecio = @l and id_tipoCatalogo = (select min(id) from cat_tipoCatalogo where tipocatalogo = @t)"
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_listaPrecio", l_int_lista, "inc_descuento")
            ' Only the first row's box is given a value (5); the others are posted as the page
            ' left them.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_descuento_bti_aceptar", f_str_campo(l_obj.a_str_html, "txt_porcentaje", 0), "5")
            ' The first save makes one row per catalogue type of eid '01', whether or not it was
            ' filled.
            Assert.Equal(CInt(f_obj_escalar("select count(*) from cat_tipoCatalogo where eid = '01'")), CInt(f_obj_escalar("select count(*) from cat_tipoCatalogo_listaPrecio where id_listaPrecio = @l", "@l", l_int_lista)))
            ' The first row gets 5 and active = 1; the assertion relies on the first row being
            ' Repuesto.
            Assert.Equal("5.0000|1", CStr(f_obj_escalar(l_str_sql, "@l", l_int_lista, "@t", "Repuesto")))
            ' An empty box creates an inactive row with 0.
            Assert.Equal("0.0000|0", CStr(f_obj_escalar(l_str_sql, "@l", l_int_lista, "@t", "Tempario")))
            ' The tab is reopened, so the next save finds the rows that already exist.
            l_obj = f_obj_pestana(l_obj_nav, "cat_listaPrecio", l_int_lista, "inc_descuento")
            ' 7 in the first row and an empty second row.
            f_obj_clic(l_obj_nav, l_obj, "inc_descuento_bti_aceptar", f_str_campo(l_obj.a_str_html, "txt_porcentaje", 0), "7", f_str_campo(l_obj.a_str_html, "txt_porcentaje", 1), "")
            ' The existing Repuesto row is updated to 7, not duplicated.
            Assert.Equal("7.0000|1", CStr(f_obj_escalar(l_str_sql, "@l", l_int_lista, "@t", "Repuesto")))
        End Using
    End Sub

    ' Excepciones de la lista de precios: agregar elementos (precio 0), guardar precio, descripción y descuento, y quitar
    ' el elegido.
    <Fact>
    Public Sub excepciones_AgregaGuardaYQuita()
        Dim l_str_elem = f_str_unico("Producto")
        Dim l_int_lista = f_int_insertar("insert into cat_listaPrecio (listaPrecio, eid, uid) values (@n, '01', uuid())", "@n", f_str_unico("Lista"))
        Dim l_int_elem = f_int_elemento("producto", l_str_elem)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_listaPrecio", l_int_lista, "inc_excepciones")
            ' Marking the product in the multiple search adds it to the list as an exception.
            l_obj = f_obj_marcar(l_obj_nav, l_obj, "bus_catalogo", l_str_elem)
            ' The exception row's id, taken while it is active.
            Dim l_int_id = CInt(f_obj_escalar("select id from cat_catalogo_listaPrecio where id_listaPrecio = @l and id_catalogo = @c and active = 1", "@l", l_int_lista, "@c", l_int_elem))
            Assert.Contains(l_str_elem, Navegador.f_str_texto(l_obj.a_str_html, "grd_catalogo"))
            ' Price 2500, description "Especial" and discount 10, in the first row.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_excepciones_btn_aceptar", f_str_campo(l_obj.a_str_html, "txt_precio"), "2500", f_str_campo(l_obj.a_str_html, "txt_descripcion"), "Especial", f_str_campo(l_obj.a_str_html, "txt_porcDto"), "10")
            ' The three values come back as "2500.0000|Especial|10.0000".
            Assert.Equal("2500.0000|Especial|10.0000", CStr(f_obj_escalar("select concat(precioVenta, '|', catalogo_listaPrecio, '|', porcDto) from cat_catalogo_listaPrecio where id = @i", "@i", l_int_id)))
            ' The delete button needs a selected row: lnk_seleccionar_0.
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_seleccionar_0"))
            f_obj_clic(l_obj_nav, l_obj, "inc_excepciones_bti_eliminar")
            ' The exception is kept with active = 0.
            Assert.False(CBool(f_obj_escalar("select active from cat_catalogo_listaPrecio where id = @i", "@i", l_int_id)))
        End Using
    End Sub

    ' Modelos del atributo: elegida la familia, marcar modelos con su orden y guardar; aplicar a todos (popup) lo enlaza
    ' con todos los modelos activos.
    <Fact>
    Public Sub modelosAtributo_GuardaYAplicaATodos()
        Dim l_str_familia = f_str_unico("Familia")
        ' The family whose models the tab lists.
        Dim l_int_familia = f_int_insertar("insert into gen_familia (familia, eid, uid) values (@f, '01', uuid())", "@f", l_str_familia)
        Dim l_int_modelo = f_int_elemento("equipo", f_str_unico("Modelo"))
        ' The model belongs to the family, so choosing it lists the model.
        f_int_ejecutar("update [cat_catalogo.equipo] set id_familia = @f where id = @m", "@f", l_int_familia, "@m", l_int_modelo)
        ' A section with use 1, for the attribute to belong to.
        Dim l_int_seccion = f_int_insertar("insert into cat_seccionAtributo (seccionAtributo, id_usoSeccionAtributo, eid, uid) values ('Equipo', 1, '01', uuid())")
        Dim l_int_atributo = f_int_insertar("insert into cat_atributo (atributo, id_seccionAtributo, id_tipoAtributo, eid, uid) values (@a, @s, 1, '01', uuid())", "@a", f_str_unico("Atributo"), "@s", l_int_seccion)
        ' Counts the attribute's active links to models.
        Dim l_str_sql = "select count(*) from [cat_catalogo.equipo_atributo] where id_atributo = @a and active = 1"
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_atributo", l_int_atributo, "inc_modelosEquipo")
            l_obj = f_obj_buscar(l_obj_nav, l_obj, "bus_familia", l_str_familia)
            ' Choosing the family posts back and lists its models.
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_familia_drpListado", CStr(l_int_familia))
            ' Marks the second chb_seleccionar box (index 1) and writes 4 in the first order box,
            ' then saves.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardarModelos", f_str_campo(l_obj.a_str_html, "chb_seleccionar", 1), "on", f_str_campo(l_obj.a_str_html, "txt_orden"), "4")
            ' The order is stored on the model's link as 4.
            Assert.Equal("4", CStr(f_obj_escalar("select orden from [cat_catalogo.equipo_atributo] where id_atributo = @a and [id_catalogo.equipo] = @m and active = 1", "@a", l_int_atributo, "@m", l_int_modelo)))
            ' The apply-to-all button opens a popup to confirm.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_aplicarTodaFamilia")
            ' Confirming applies the attribute.
            f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar")
            ' The attribute is then linked to every active equipment model, not only to the
            ' family's.
            Assert.Equal(CInt(f_obj_escalar("select count(*) from view_cat_catalogo_equipo where active = 1")), CInt(f_obj_escalar(l_str_sql, "@a", l_int_atributo)))
        End Using
    End Sub

    ' Subtipos de documento del atributo (sección de documentos): elegir tipo y subtipo los enlaza; quitarlos los desactiva.
    <Fact>
    Public Sub subtiposAtributo_EnlazaYQuita()
        Dim l_str_subtipo = f_str_unico("Subtipo")
        Dim l_int_tipo = f_int_insertar("insert into doc_tipoDocumento (tipoDocumento, eid, uid) values (@t, '01', uuid())", "@t", f_str_unico("Tipo"))
        Dim l_int_subtipo = f_int_insertar("insert into doc_subtipoDocumento (subtipoDocumento, id_tipoDocumento, eid, uid) values (@s, @t, '01', uuid())", "@s", l_str_subtipo, "@t", l_int_tipo)
        ' A section with use 2, under which the tab shows document subtypes.
        Dim l_int_seccion = f_int_insertar("insert into cat_seccionAtributo (seccionAtributo, id_usoSeccionAtributo, eid, uid) values ('Documento', 2, '01', uuid())")
        Dim l_int_atributo = f_int_insertar("insert into cat_atributo (atributo, id_seccionAtributo, id_tipoAtributo, eid, uid) values (@a, @s, 1, '01', uuid())", "@a", f_str_unico("Atributo"), "@s", l_int_seccion)
        Using l_obj_nav As New Navegador()
            ' The same tab, inc_modelosEquipo, is opened for this attribute.
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_atributo", l_int_atributo, "inc_modelosEquipo")
            ' Marking the subtype in its multiple search links it to the attribute.
            l_obj = f_obj_marcar(l_obj_nav, l_obj, "bum_subtipoDocumento", l_str_subtipo)
            Assert.Contains(l_str_subtipo, Navegador.f_str_texto(l_obj.a_str_html, "grd_subtipos"))
            ' The link row's id, taken while it is active.
            Dim l_int_id = CInt(f_obj_escalar("select id from doc_subtipoDocumento_atributo where id_atributo = @a and id_subtipoDocumento = @s and active = 1", "@a", l_int_atributo, "@s", l_int_subtipo))
            ' This button deactivates the link.
            f_obj_clic(l_obj_nav, l_obj, "bti_elimiar_subtipodocumentoAtributo")
            Assert.False(CBool(f_obj_escalar("select active from doc_subtipoDocumento_atributo where id = @i", "@i", l_int_id)))
        End Using
    End Sub

    ' Opciones del atributo de lista: la lista, editar (formNuevo), importar las dependientes y eliminar la elegida.
    <Fact>
    Public Sub opciones_ListaYElimina()
        ' An attribute of type 4, with no section.
        Dim l_int_atributo = f_int_insertar("insert into cat_atributo (atributo, id_tipoAtributo, eid, uid) values (@a, 4, '01', uuid())", "@a", f_str_unico("Color"))
        ' One option, 'Azul', for the attribute.
        Dim l_int_opcion = f_int_insertar("insert into equ_opcionAtributo (opcionatributo, id_atributo, eid, uid, fecha_modifico) values ('Azul', @a, '01', uuid(), now())", "@a", l_int_atributo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_atributo", l_int_atributo, "inc_opciones")
            Assert.Contains("Azul", Navegador.f_str_texto(l_obj.a_str_html, "gri_opcionAtributo_grvLista"))
            l_obj = f_obj_seleccionar(l_obj_nav, l_obj, "gri_opcionAtributo")
            ' Selecting the option makes the page link to its form with the option's id and the
            ' attribute.
            Assert.Contains("&amp;id=" & l_int_opcion & "&amp;atr=" & l_int_atributo, l_obj.a_str_html)
            ' That form and the import page of dependent options must open.
            f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=equ_opcionAtributo&id=" & l_int_opcion & "&atr=" & l_int_atributo))
            Assert.Contains("Columnas del archivo", f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=equ_opcionAtributoDependiente&t=com")).a_str_html)
            ' The delete button acts on the option selected before.
            f_obj_clic(l_obj_nav, l_obj, "inc_opciones_bti_eliminar")
            ' The option is kept with active = 0.
            Assert.False(CBool(f_obj_escalar("select active from equ_opcionAtributo where id = @i", "@i", l_int_opcion)))
        End Using
    End Sub
    ' Atributos de la lista de chequeo: agregar los de una sección (bajo su título), guardar el orden y quitar los marcados.
    <Fact>
    Public Sub atributosLista_AgregaOrdenaYQuita()
        Dim l_str_seccion = f_str_unico("Sección"), l_str_atributo = f_str_unico("Nivel")
        Dim l_int_lista = f_int_insertar("insert into cat_pruebaCheckList (pruebaCheckList, eid, uid) values (@l, '01', uuid())", "@l", f_str_unico("Lista"))
        Dim l_int_seccion = f_int_insertar("insert into cat_seccionAtributo (seccionAtributo, id_usoSeccionAtributo, eid, uid) values (@s, 1, '01', uuid())", "@s", l_str_seccion)
        Dim l_int_atributo = f_int_insertar("insert into cat_atributo (atributo, id_seccionAtributo, id_tipoAtributo, eid, uid) values (@a, @s, 1, '01', uuid())", "@a", l_str_atributo, "@s", l_int_seccion)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_pruebaCheckList", l_int_lista, "inc_atributosListas")
            ' Marking the attribute adds all of its section's attributes to the list.
            l_obj = f_obj_marcar(l_obj_nav, l_obj, "bus_atributo", l_str_atributo)
            Dim l_str = Navegador.f_str_texto(l_obj.a_str_html, "gri_atributos")
            ' The section's title appears in the grid text before the attribute.
            Assert.True(l_str.IndexOf(l_str_seccion) >= 0 AndAlso l_str.IndexOf(l_str_seccion) < l_str.IndexOf(l_str_atributo), l_str)
            ' The link row's id, taken while it is active.
            Dim l_int_id = CInt(f_obj_escalar("select id from cat_pruebaCheckList_atributo where id_pruebaCheckList = @l and id_atributo = @a and active = 1", "@l", l_int_lista, "@a", l_int_atributo))
            ' 3 in the first row's order box, then accept.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_atributosListas_bti_aceptar", f_str_campo(l_obj.a_str_html, "txt_OrdenAtributo"), "3")
            Assert.Equal(3, CInt(f_obj_escalar("select orden from cat_pruebaCheckList_atributo where id = @i", "@i", l_int_id)))
            ' The second chb_seleccionar box (index 1) is marked, and the marked rows are removed.
            f_obj_clic(l_obj_nav, l_obj, "imb_eliminarAtributo", f_str_campo(l_obj.a_str_html, "chb_seleccionar", 1), "on")
            ' The link is kept with active = 0.
            Assert.False(CBool(f_obj_escalar("select active from cat_pruebaCheckList_atributo where id = @i", "@i", l_int_id)))
        End Using
    End Sub

    ' Modelos del reemplazo: agregar un modelo (raíz del árbol) y marcar la versión a que aplica.
    <Fact>
    Public Sub modelosReemplazo_AgregaYGuardaVersiones()
        Dim l_str_modelo = f_str_unico("Modelo")
        Dim l_int_modelo = f_int_elemento("equipo", l_str_modelo)
        ' The model's single version, to mark in the tree.
        Dim l_int_version = f_int_insertar("insert into cat_versionEquipo ([id_catalogo.equipo], versionequipo, eid, uid) values (@m, 'V3', '01', uuid())", "@m", l_int_modelo)
        ' A type-1 reemplazo between two new repuestos, so that the tab has a record.
        Dim l_int_reemplazo = f_int_insertar("insert into cat_reemplazo ([id_catalogo.repuesto], [id_catalogo.repuesto_1], id_tipoReemplazo, eid, uid) values (@a, @b, 1, '01', uuid())",
                                             "@a", f_int_elemento("repuesto", f_str_unico("A")), "@b", f_int_elemento("repuesto", f_str_unico("B")))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_reemplazo", l_int_reemplazo, "inc_modelosReemplazo")
            ' Marking the model in the multiple search links it to the reemplazo.
            l_obj = f_obj_marcar(l_obj_nav, l_obj, "bus_multiple", l_str_modelo)
            ' The link to the model exists at once, before any version is marked.
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from [cat_reemplazo_catalogo.equipo] where id_reemplazo = @r and [id_catalogo.equipo] = @m and active = 1", "@r", l_int_reemplazo, "@m", l_int_modelo)))
            ' The model's branch in the tree has one leaf, its version V3.
            Dim l_dic = f_dic_casillas(l_obj.a_str_html, "trv_equipos", l_str_modelo)
            Assert.Single(l_dic)
            ' That box is posted checked together with accept.
            f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "inc_modelosReemplazo_bti_aceptar", l_dic))
            ' An active row joins the reemplazo and the version.
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from [cat_reemplazo_catalogo.equipo] where id_reemplazo = @r and id_versionEquipo = @v and active = 1", "@r", l_int_reemplazo, "@v", l_int_version)))
        End Using
    End Sub

    ' Rangos de la tarifa: uno nuevo, guardar sin cruces, rechazar rangos cruzados y eliminar el elegido tras confirmar.
    <Fact>
    Public Sub rangosTarifa_GuardaRechazaCrucesYElimina()
        Dim l_int_tarifa = f_int_elemento("otro", f_str_unico("Tarifa"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, "cat_catalogo_otro", l_int_tarifa, "inc_tarifasRango")
            ' Each "new" click adds an empty range; after two clicks there are two, both stored as
            ' 0-0:0.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_nuevo")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_nuevo")
            ' Lists the tariff's active ranges by id as "inicio-fin:precio" with rounded values;
            ' "0-10:5,10-20:4" means two ranges.
            Dim l_str_sql = "select group_concat(concat(round(rangoInicio), '-', round(rangoFin), ':', round(precio)) order by id) from cat_tarifaRango where id_tarifa = @t and active = 1"
            ' Builds the six name/value pairs of row p_int from the start, end and price values.
            ' The lambda reads l_obj at each call, so the names come from the page that the
            ' previous step returned.
            Dim l_fun = Function(p_str As String(), p_int As Integer) {f_str_campo(l_obj.a_str_html, "txt_rangoInicio", p_int), p_str(0), f_str_campo(l_obj.a_str_html, "txt_rangoFin", p_int), p_str(1), f_str_campo(l_obj.a_str_html, "txt_precio", p_int), p_str(2)}
            ' 0-10 and 5-20 overlap, since 5 < 10.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_tarifasRango_bti_aceptar", l_fun({"0", "10", "5"}, 0).Concat(l_fun({"5", "20", "4"}, 1)).ToArray)
            ' The overlap is rejected with this notice.
            Assert.Equal("Los rangos se cruzan o el inicio es mayor que el fin.", Navegador.f_str_texto(l_obj.a_str_html, "inc_tarifasRango_lbl_mensaje"))
            ' Nothing was saved: both ranges are still empty.
            Assert.Equal("0-0:0,0-0:0", CStr(f_obj_escalar(l_str_sql, "@t", l_int_tarifa)))
            ' 0-10 and 10-20 share only the value 10, which is accepted.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_tarifasRango_bti_aceptar", l_fun({"0", "10", "5"}, 0).Concat(l_fun({"10", "20", "4"}, 1)).ToArray)
            ' Both ranges are saved with their prices.
            Assert.Equal("0-10:5,10-20:4", CStr(f_obj_escalar(l_str_sql, "@t", l_int_tarifa)))
            ' The second range is selected.
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_seleccionar_1"))
            ' Deleting opens a confirmation first.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_tarifasRango_bti_eliminar")
            ' f_clic_boton presses the confirmation's accept button.
            f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar"))
            ' Only the first range is left active.
            Assert.Equal("0-10:5", CStr(f_obj_escalar(l_str_sql, "@t", l_int_tarifa)))
        End Using
    End Sub

    ' Información de las páginas del catálogo: el elemento elegido de cada subtipo muestra su nombre y su código (la vista de
    ' cada subtipo los llama catalogo y catalogo_codigo).
    <Fact>
    Public Sub catalogo_InformacionConNombreYCodigo()
        Using l_obj_nav As New Navegador()
            ' One element of each subtype, each checked on its own page.
            For Each l_str_subtipo In {"repuesto", "actividad", "tempario", "equipo", "producto", "otro"}
                Dim l_str = f_str_unico("Elemento " & l_str_subtipo)
                ' The name and the code are the same text, as f_int_elemento stores them.
                Dim l_int = f_int_elemento(l_str_subtipo, l_str)
                ' La tabla de repuestos tiene su propio código, el que lee su vista; su formulario lo guarda en las dos.
                If l_str_subtipo = "repuesto" Then f_int_ejecutar("update [cat_catalogo.repuesto] set catalogo_codigo = @n where id = @i", "@n", l_str, "@i", l_int)
                ' The page opens with the element chosen by its id.
                Dim l_str_html = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/cat/cat_catalogo_" & l_str_subtipo & ".aspx?id=" & l_int)).a_str_html
                ' The first four texts with the class lbl_etiquetaInformacion or
                ' lbl_textoInformacion, decoded, in page order: label, value, label, value.
                Dim l_strV = Regex.Matches(l_str_html, "class=""lbl_(?:etiqueta|texto)Informacion"">([^<]*)<").Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).Take(4).ToArray
                ' The name and the code both show the unique text, each after its label.
                Assert.Equal({"Nombre en el catálogo: ", l_str, "Código: ", l_str}, l_strV)
            Next
        End Using
    End Sub
End Class
