' Terceros y precios: la página de terceros (030) con su formulario, su barra y la eliminación en su popup; la consulta de
' precios (031) con su hoja de Excel; los terceros de una lista de precio y, desde la página del catálogo, los proveedores de
' un elemento y unificar otros elementos (040).

Public Class TercerosTests

    Private Const STR_TERCEROS As String = "/forms/ter/ter_tercero.aspx"

    ' Pulsa una imagen (o, con p_str_lista, elige en la lista que hace postback) con los campos dados, y exige HTTP 200.
    Private Shared Function f_obj_accion(p_obj_nav As Navegador, p_obj As Respuesta, p_str_control As String, Optional p_str_lista As String = Nothing, Optional p_strV_pares As String() = Nothing) As Respuesta
        Dim l_dic = f_dic_campos(p_obj.a_str_html, If(p_strV_pares, {}))
        If p_str_lista Is Nothing Then Return f_obj_ok(p_obj_nav.f_clic_imagen(p_obj.a_str_html, p_obj.a_str_url, p_str_control, l_dic))
        Dim l_str_nombre = Navegador.f_str_nombre(p_obj.a_str_html, p_str_control)
        l_dic(l_str_nombre) = p_str_lista
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str_nombre, l_dic))
    End Function

    ' Busca en una búsqueda avanzada (su botón) y elige el registro p_int_id de su lista.
    Private Shared Function f_obj_elegir(p_obj_nav As Navegador, p_obj As Respuesta, p_str_busqueda As String, p_int_id As Integer) As Respuesta
        p_obj = f_obj_accion(p_obj_nav, p_obj, p_str_busqueda & "_bti_busqueda")
        Return f_obj_accion(p_obj_nav, p_obj, p_str_busqueda & "_drpListado", CStr(p_int_id))
    End Function

    Private Shared Function f_int_tercero(p_str_nombre As String, p_str_nit As String, Optional p_bln_proveedor As Boolean = False) As Integer
        Return f_int_insertar("insert into ter_tercero (tercero, tercero_nit, esProveedor, eid, uid, id_usuario_creo, fecha_creo, fecha_modifico) values (@t, @n, @p, '01', uuid(), 1, now(), now())",
                              "@t", p_str_nombre, "@n", p_str_nit, "@p", p_bln_proveedor)
    End Function

    ' Un elemento del catálogo con su subtipo (de un tipo propio); p_bln_otro: también de [cat_catalogo.otro].
    Private Shared Function f_int_catalogo(p_str_nombre As String, p_dbl_precio As Double, Optional p_bln_otro As Boolean = False) As Integer
        Dim l_int_subtipo = f_int_insertar("insert into cat_tipoCatalogo (tipocatalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Repuestos', '01', uuid(), 1, now()); " &
                                           "insert into cat_subtipoCatalogo (subtipoCatalogo, id_tipoCatalogo, eid, uid, id_usuario_creo, fecha_creo) values ('General', last_insert_id(), '01', uuid(), 1, now())")
        Dim l_int = f_int_insertar("insert into cat_catalogo (catalogo, codigoInventario, precioVenta, id_subtipocatalogo, eid, uid, id_usuario_creo, fecha_creo, fecha_modifico) values (@c, @c, @p, @s, '01', uuid(), 1, now(), now())", "@c", p_str_nombre, "@p", p_dbl_precio, "@s", l_int_subtipo)
        If p_bln_otro Then f_int_ejecutar("insert into [cat_catalogo.otro] (id, eid, uid, id_usuario_creo, fecha_creo) values (@i, '01', uuid(), 1, now())", "@i", l_int)
        Return l_int
    End Function

    ' Un documento de compra (tipo 5) en el estado de código p_str_estado, del proveedor o del cliente dados.
    Private Shared Function f_int_documento(p_str_estado As String, Optional p_int_proveedor As Integer = 0, Optional p_int_cliente As Integer = 0, Optional p_int_sucursal As Integer = 0) As Integer
        Dim l_int_estado = f_int_insertar("insert into doc_estadoTipoDocumento (estadoTipoDocumento, estadoTipoDocumento_codigo, id_tipoDocumento, eid, uid, id_usuario_creo, fecha_creo) values (@e, @e, 5, '01', uuid(), 1, now())", "@e", p_str_estado)
        Return f_int_insertar("insert into doc_documento (prefijo, documento_numero, id_tipodocumento, id_estadoTipoDocumento, id_tercero_proveedor, id_tercero_cliente, id_sucursal, eid, uid, id_usuario_creo, fecha_creo) " &
                              "values ('OC', @n, 5, @e, @p, @c, @s, '01', uuid(), 1, now())", "@n", New Random().Next(1000, 99999), "@e", l_int_estado, "@p", p_int_proveedor, "@c", p_int_cliente, "@s", p_int_sucursal)
    End Function

    Private Shared Sub s_item(p_int_documento As Integer, p_int_catalogo As Integer, p_dbl_planeado As Double, p_dbl_ejecutado As Double)
        f_int_ejecutar("insert into doc_itemDocumento (id_documento, id_catalogo, valorUnitarioPlaneado, valorunitarioEjecutado, eid, uid, id_usuario_creo, fecha_creo) values (@d, @c, @p, @e, '01', uuid(), 1, now())",
                       "@d", p_int_documento, "@c", p_int_catalogo, "@p", p_dbl_planeado, "@e", p_dbl_ejecutado)
    End Sub

    ' Terceros desde el menú: uno nuevo (proveedor), la búsqueda por su identificación, y otro con la misma identificación,
    ' que se rechaza sin guardarse.
    <Fact>
    Public Sub tercero_CreaBuscaYRechazaIdentificacionRepetida()
        Dim l_str = f_str_unico()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("ter/ter_tercero.aspx", l_obj.a_str_html)
            l_obj = f_obj_accion(l_obj_nav, f_obj_ok(l_obj_nav.f_get(STR_TERCEROS)), "imbNuevo")
            l_obj = f_obj_accion(l_obj_nav, l_obj, "imbGuardar", p_strV_pares:={"fld_tercero", "Proveedor " & l_str, "fld_tercero_nit", "NIT" & l_str, "fld_esProveedor", "1"})
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            Assert.Equal("1|01", CStr(f_obj_escalar("select concat(esProveedor, '|', eid) from ter_tercero where tercero_nit = @n", "@n", "NIT" & l_str)))

            l_obj = f_obj_accion(l_obj_nav, f_obj_accion(l_obj_nav, l_obj, "imbBuscar"), "imbBuscar", p_strV_pares:={"fld_tercero_nit", "NIT" & l_str})
            Assert.Contains("Proveedor " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "grvLista"))

            l_obj = f_obj_accion(l_obj_nav, f_obj_accion(l_obj_nav, l_obj, "imbNuevo"), "imbGuardar", p_strV_pares:={"fld_tercero", "Otro " & l_str, "fld_tercero_nit", "NIT" & l_str})
            Assert.Equal("Identificación no válida: Proveedor " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from ter_tercero where tercero_nit = @n", "@n", "NIT" & l_str)))
        End Using
    End Sub

    ' formNuevo.aspx?nc=ter_tercero crea un tercero con el mismo formulario.
    <Fact>
    Public Sub tercero_NuevoDesdeFormNuevo()
        Dim l_str = "Cliente " & f_str_unico()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=ter_tercero"))
            f_obj_accion(l_obj_nav, l_obj, "imbGuardar", p_strV_pares:={"fld_tercero", l_str, "fld_esCliente", "1"})
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from ter_tercero where tercero = @t and esCliente = 1 and active = 1", "@t", l_str)))
        End Using
    End Sub

    ' Duplicar un tercero elegido guarda otro con sus datos (con otra identificación); girar pasa el formulario al lado de la grilla.
    <Fact>
    Public Sub tercero_DuplicaYGira()
        Dim l_str = f_str_unico()
        Dim l_int_id = f_int_tercero("Duplicado " & l_str, "D" & l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_accion(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, STR_TERCEROS & "?id=" & l_int_id)), "imbDuplicar")
            Assert.Equal("Duplicado " & l_str, Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "fld_tercero")))
            l_obj = f_obj_accion(l_obj_nav, l_obj, "imbGuardar", p_strV_pares:={"fld_tercero_nit", "E" & l_str})
            Assert.Equal(2, CInt(f_obj_escalar("select count(*) from ter_tercero where tercero = @t and active = 1", "@t", "Duplicado " & l_str)))
            l_obj = f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbGirar")))
            Assert.Equal("0", l_obj_nav.f_str_cookie("samm_disposicionPantalla"))
            Assert.Contains("tbl_grillaFormulario", l_obj.a_str_html)
            ' Un valor con barra en la dirección (una fecha) no cambia la página: el tercero se abre igual.
            l_obj = f_obj_ok(l_obj_nav.f_get(STR_TERCEROS & "?id=" & l_int_id & "&f=01/02/2026"))
            Assert.Equal("Duplicado " & l_str, Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "fld_tercero")))
        End Using
    End Sub

    ' Un tercero elegido: la barra enlaza sus archivos (formNuevo t=arc) y eliminar, tras confirmar, lo desactiva con su única sucursal.
    <Fact>
    Public Sub tercero_ArchivosYEliminaConSuSucursal()
        Dim l_int_id = f_int_tercero("Tercero " & f_str_unico(), "")
        Dim l_int_sucursal = f_int_insertar("insert into ter_sucursal (sucursal, id_tercero, eid, uid, id_usuario_creo, fecha_creo) values ('Principal', @t, '01', uuid(), 1, now())", "@t", l_int_id)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_TERCEROS & "?id=" & l_int_id))
            Dim l_str_enlace = WebUtility.HtmlDecode(Navegador.f_dic_elemento(l_obj.a_str_html, "lnk_archivos")("href"))
            Assert.Contains("popup_ventanaNuevo('ter_tercero'", l_str_enlace)
            Assert.Contains("&t=arc&tab=ter_tercero&id=" & l_int_id & "'", l_str_enlace)
            Assert.Contains("Sucursales: 1", Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            l_obj = f_obj_accion(l_obj_nav, l_obj, "imbEliminar")
            f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar"))
            Assert.Equal("0|0", CStr(f_obj_escalar("select concat(t.active, '|', s.active) from ter_tercero t join ter_sucursal s on s.id = @s where t.id = @t", "@s", l_int_sucursal, "@t", l_int_id)))
        End Using
    End Sub

    ' La barra del tercero elegido: Cotización abre en formNuevo el formulario de un documento nuevo (nc de su fila) e
    ' Imprimir los reportes del tercero (t=imp).
    <Fact>
    Public Sub tercero_CotizacionEImprimir()
        Dim l_int_id = f_int_tercero("Tercero " & f_str_unico(), "")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_TERCEROS & "?id=" & l_int_id))
            Dim l_str_enlace = WebUtility.HtmlDecode(Navegador.f_dic_elemento(l_obj.a_str_html, "lnk_cotizacion")("href"))
            Assert.Contains("popup_ventanaNuevo('doc_documento','' ,'' ,'' ,'&t=t&id_tercero=" & l_int_id & "')", l_str_enlace)
            Assert.Contains("popup_ventanaNuevo('ter_tercero','imp',null,null,'&id=" & l_int_id & "')", WebUtility.HtmlDecode(Navegador.f_dic_elemento(l_obj.a_str_html, "imbImprimir")("onclick")))
            Dim l_obj_cot = f_obj_ok(l_obj_nav.f_get_siguiendo("/forms/general/formNuevo.aspx?nc=doc_documento&t=t&id_tercero=" & l_int_id))
            Assert.Contains("imbGuardar", l_obj_cot.a_str_html)
            Dim l_obj_imp = f_obj_ok(l_obj_nav.f_get_siguiendo("/forms/general/formNuevo.aspx?nc=ter_tercero&t=imp&id=" & l_int_id))
            Assert.Contains("rep_indicador.aspx", l_obj_imp.a_str_url)
        End Using
    End Sub

    ' Un tercero que usan documentos no se elimina: la página da el aviso y él y su sucursal siguen activos.
    <Fact>
    Public Sub tercero_NoSeEliminaSiLoUsanDocumentos()
        Dim l_int_id = f_int_tercero("Tercero " & f_str_unico(), "")
        Dim l_int_sucursal = f_int_insertar("insert into ter_sucursal (sucursal, id_tercero, eid, uid, id_usuario_creo, fecha_creo) values ('Principal', @t, '01', uuid(), 1, now())", "@t", l_int_id)
        f_int_documento("BOR", p_int_cliente:=l_int_id)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_accion(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, STR_TERCEROS & "?id=" & l_int_id)), "imbEliminar")
            l_obj = l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar")
            Assert.Contains("No se puede eliminar: hay documentos que lo usan.", l_obj.a_str_html)
            Assert.Equal("1|1", CStr(f_obj_escalar("select concat(t.active, '|', s.active) from ter_tercero t join ter_sucursal s on s.id = @s where t.id = @t", "@s", l_int_sucursal, "@t", l_int_id)))
        End Using
    End Sub

    ' Consulta de precios: con la lista elegida, el precio propio del elemento en la lista o, sin él, el descuento de la lista
    ' (también para un elemento sin subtipo); la hoja de Excel lleva las mismas filas. Un texto que no encuentra nada deja la grilla vacía y sin exportar.
    <Fact>
    Public Sub consultaPrecio_PrecioDeLaListaExcelYSinResultado()
        Dim l_str = f_str_unico()
        Dim l_int_lista = f_int_insertar("insert into cat_listaPrecio (listaPrecio, porcentajeDescuento, eid, uid, id_usuario_creo, fecha_creo) values (@l, 10, '01', uuid(), 1, now())", "@l", "Lista " & l_str)
        Dim l_int_a = f_int_catalogo("PA" & l_str, 200)
        f_int_ejecutar("update cat_catalogo set id_subtipocatalogo = 0 where id = @c", "@c", f_int_catalogo("PB" & l_str, 80))
        f_int_ejecutar("insert into cat_catalogo_listaPrecio (id_catalogo, id_listaPrecio, PrecioVenta, eid, uid, id_usuario_creo, fecha_creo) values (@c, @l, 150, '01', uuid(), 1, now())", "@c", l_int_a, "@l", l_int_lista)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/cat/consultaPrecio.aspx"))
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_listaPrecios", l_int_lista)
            Assert.Contains("Lista " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "lbl_resul"))
            l_obj = f_obj_accion(l_obj_nav, l_obj, "bti_aceptar", p_strV_pares:={"txt_catalogo", l_str})
            Dim l_str_grilla = Navegador.f_str_texto(l_obj.a_str_html, "grvLista")
            Assert.Matches("PA" & l_str & ".*200.*150", l_str_grilla)
            Assert.Matches("PB" & l_str & ".*80.*72", l_str_grilla)

            Dim l_obj_excel = l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bti_exportar", f_dic_campos(l_obj.a_str_html, "txt_catalogo", l_str))
            Assert.Contains("attachment; filename=ListaPrecio.xls", l_obj_excel.a_dic_encabezados("Content-Disposition"))
            Assert.Contains("PB" & l_str, l_obj_excel.a_str_html)

            l_obj = f_obj_accion(l_obj_nav, l_obj, "bti_aceptar", p_strV_pares:={"txt_catalogo", "nada" & l_str})
            Assert.DoesNotContain(l_str, If(Navegador.f_str_texto(l_obj.a_str_html, "grvLista"), ""))
            Assert.Null(Navegador.f_dic_elemento(l_obj.a_str_html, "bti_exportar"))
        End Using
    End Sub

    ' La pestaña de terceros de una lista de precio: elegir uno lo asocia; eliminar lo desasocia.
    <Fact>
    Public Sub listaPrecio_TercerosAsociaYDesasocia()
        Dim l_str = f_str_unico()
        Dim l_int_lista = f_int_insertar("insert into cat_listaPrecio (listaPrecio, eid, uid, id_usuario_creo, fecha_creo) values (@l, '01', uuid(), 1, now())", "@l", "Lista " & l_str)
        Dim l_int_tercero = f_int_tercero("Cliente " & l_str, "")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/cat/cat_listaPrecio.aspx?id=" & l_int_lista))
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_inc_terceros"))
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_tercero", l_int_tercero)
            Assert.Contains("Cliente " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "grd_tercero"))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from ter_tercero_listaprecio where id_listaprecio = @l and id_tercero = @t and active = 1", "@l", l_int_lista, "@t", l_int_tercero)))
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_eliminar_0"))
            Assert.DoesNotContain("Cliente " & l_str, If(Navegador.f_str_texto(l_obj.a_str_html, "grd_tercero"), ""))
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from ter_tercero_listaprecio where id_listaprecio = @l and active = 1", "@l", l_int_lista)))
        End Using
    End Sub

    ' Proveedores de un elemento (barra del catálogo): de cada proveedor, el último valor cotizado y el último de compra, éste sólo
    ' de documentos aprobados o cerrados (APR, CER).
    <Fact>
    Public Sub catalogo_ProveedoresDelElemento()
        Dim l_str = f_str_unico()
        Dim l_int_item = f_int_catalogo("Item " & l_str, 10)
        Dim l_int_p1 = f_int_tercero("Prov1 " & l_str, "", True), l_int_p2 = f_int_tercero("Prov2 " & l_str, "", True)
        s_item(f_int_documento("APR", l_int_p1), l_int_item, 100, 95)
        s_item(f_int_documento("BOR", l_int_p2), l_int_item, 90, 80)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_accion(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/cat/cat_catalogo.aspx?id=" & l_int_item)), "imb_cat_verProveedor")
            Dim l_str_grilla = Navegador.f_str_texto(l_obj.a_str_html, "grd_proveedores")
            Assert.Matches("Prov1 " & l_str & "\s+\$\s?100[.,]00\s+OC - \d+\s+\$\s?95[.,]00\s+OC - \d+", l_str_grilla)
            Assert.Matches("Prov2 " & l_str & "\s+\$\s?90[.,]00\s+OC - \d+\s+0\s", l_str_grilla & " ")
        End Using
    End Sub

    ' Unificar otros (barra del catálogo): lo que usaba el elemento origen pasa al destino; unificarlo consigo mismo se rechaza.
    <Fact>
    Public Sub catalogo_UnificarOtros()
        Dim l_str = f_str_unico()
        Dim l_int_origen = f_int_catalogo("Otro A " & l_str, 5, True), l_int_destino = f_int_catalogo("Otro B " & l_str, 5, True)
        Dim l_int_documento = f_int_documento("BOR")
        s_item(l_int_documento, l_int_origen, 1, 1)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_accion(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/cat/cat_catalogo.aspx?id=" & l_int_origen)), "imb_pop_unificarOtros")
            Dim l_obj_popup = l_obj
            l_obj = f_obj_accion(l_obj_nav, f_obj_elegir(l_obj_nav, l_obj, "bus_Destino", l_int_origen), "bti_aceptar")
            Assert.StartsWith("El origen y el destino deben ser registros distintos.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_respuesta"))
            Assert.Equal(l_int_origen, CInt(f_obj_escalar("select id_catalogo from doc_itemDocumento where id_documento = @d", "@d", l_int_documento)))
            l_obj = f_obj_accion(l_obj_nav, f_obj_elegir(l_obj_nav, l_obj_popup, "bus_Destino", l_int_destino), "bti_aceptar")
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_respuesta"))
            Assert.Equal(l_int_destino, CInt(f_obj_escalar("select id_catalogo from doc_itemDocumento where id_documento = @d", "@d", l_int_documento)))
        End Using
    End Sub

End Class
