' Alquileres (026): la página del documento de alquiler con sus pestañas (líneas, afiliar equipos y repuestos, ítems), las
' ventanas de la barra y de las líneas (movimientos, reservas, tarifa, renovar, sucursal, crear órdenes, cargos adicionales,
' liquidación y cobro) y las reglas de despacho, devolución, suspensión, renovación y tarifas por rango.

' f_str_texto y f_obj_enlace son los de las pruebas de equipos y gastos.
Imports tests.EquiposGastosTests

Public Class AlquileresTests

    ' Un cliente con su sucursal y un alquiler suyo (subtipo ALQ, estado abierto, fin en 30 días); devuelve {alquiler, sucursal}.
    Friend Shared Function f_intV_alquiler() As Integer()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_int_ter = f_int_insertar("insert into ter_tercero (tercero, tercero_codigo, esCliente, eid, uid, id_usuario_creo, fecha_creo) values (@t, @t, 1, '01', uuid(), 1, now())", "@t", "Cliente " & l_str)
        Dim l_int_suc = f_int_insertar("insert into ter_sucursal (sucursal, id_tercero, paraAlquiler, eid, uid, id_usuario_creo, fecha_creo) values (@s, @t, 1, '01', uuid(), 1, now())", "@s", "Obra " & l_str, "@t", l_int_ter)
        Dim l_int_alq = f_int_insertar("insert into doc_documento (documento, prefijo, documento_numero, id_subtipoDocumento, id_tipodocumento, id_estadoTipoDocumento, id_tercero_cliente, id_sucursal, fecha_fh, eid, uid, id_usuario_creo, fecha_creo) " &
                                       "values (@d, 'ALQ', floor(rand() * 1000000), 8, 4, 41, @t, @s, now(), '01', uuid(), 1, now())", "@d", "Alquiler " & l_str, "@t", l_int_ter, "@s", l_int_suc)
        f_int_ejecutar("insert into [doc_documento.alquiler] (id, [documento.alquiler], fechaFin_ff, eid, uid, id_usuario_creo, fecha_creo) values (@a, @d, date_add(curdate(), interval 30 day), '01', uuid(), 1, now())", "@a", l_int_alq, "@d", "Alquiler " & l_str)
        Return {l_int_alq, l_int_suc}
    End Function

    ' Un equipo y su línea en el alquiler con el estado dado (despachado hace 10 días); devuelve {equipo, línea}.
    Private Shared Function f_intV_linea(p_int_alq As Integer, p_int_suc As Integer, p_int_estado As Integer) As Integer()
        Dim l_int_equ = f_int_insertar("insert into equ_equipo (equipo, equipo_serial, id_sucursal, eid, uid, id_usuario_creo, fecha_creo) values (@e, @e, @s, '01', uuid(), 1, now())", "@e", "Grúa " & Guid.NewGuid().ToString("N").Substring(0, 6), "@s", p_int_suc)
        Dim l_int_det = f_int_insertar("insert into equ_detalleAlquiler ([id_documento.alquiler], id_equipo, id_sucursal, estadoalquiler, detalleAlquiler_codigo, cantidadSolicitada, fechaDespacho_ff, fechaDevolucion_ff, eid, uid, id_usuario_creo, fecha_creo) " &
                                       "values (@a, @e, @s, @st, 'linea', 1, date_sub(curdate(), interval 10 day), date_add(curdate(), interval 20 day), '01', uuid(), 1, now())", "@a", p_int_alq, "@e", l_int_equ, "@s", p_int_suc, "@st", p_int_estado)
        Return {l_int_equ, l_int_det}
    End Function

    Private Shared Function f_int_estado(p_int_det As Integer) As Integer
        Return CInt(f_obj_escalar("select estadoalquiler from equ_detalleAlquiler where id = @d", "@d", p_int_det))
    End Function

    ' La pestaña de líneas del alquiler (entrando por la página con el alquiler elegido).
    Friend Shared Function f_obj_lineas(p_obj_nav As Navegador, p_int_alq As Integer) As Respuesta
        f_obj_ok(f_obj_entrar(p_obj_nav, "/forms/doc/doc_documento_alquiler.aspx?id=" & p_int_alq & "&alq=" & p_int_alq))
        Dim l_obj = f_obj_ok(p_obj_nav.f_get("/forms/doc/doc_documento_alquiler.aspx?id=" & p_int_alq & "&alq=" & p_int_alq))
        Return f_obj_enlace(p_obj_nav, l_obj, "lnk_inc_detalleAlquiler")
    End Function

    ' Afiliar un equipo desde la pestaña: se elige la sucursal donde está, se marca y se guarda sin órdenes. Afiliado queda
    ' despachado, en la sucursal del cliente y con su trazabilidad; si ya está despachado en otro alquiler, no se afilia.
    <Fact>
    Public Sub afiliarEquipos_DespachaYRechazaElYaAlquilado()
        Dim l_intV = f_intV_alquiler()
        Dim l_int_bodega = f_int_insertar("insert into ter_sucursal (sucursal, id_tercero, paraAlquiler, eid, uid, id_usuario_creo, fecha_creo) values ('Bodega', 0, 1, '01', uuid(), 1, now())")
        Dim l_int_estado = CInt(f_obj_escalar("select min(id) from equ_estadoEquipo where activo = 1"))
        Dim l_int_libre = f_int_insertar("insert into equ_equipo (equipo, equipo_serial, id_sucursal, id_estadoEquipo, eid, uid, id_usuario_creo, fecha_creo) values ('Andamio', 'AND-1', @s, @e, '01', uuid(), 1, now())", "@s", l_int_bodega, "@e", l_int_estado)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_lineas(l_obj_nav, l_intV(0))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_afiliarEquipos")
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_sucursal", l_int_bodega)
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "drp_opcionafiliacion", 2, "")
            Assert.Contains("AND-1", f_str_texto(l_obj))
            Dim l_str_chk = Regex.Matches(l_obj.a_str_html, "name=""([^""]*grv_equiposSinAlquiler[^""]*chb_seleccionar)""").Cast(Of Match).Last.Groups(1).Value
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bti_guardar", New Dictionary(Of String, String) From {{l_str_chk, "on"}}))
            Dim l_dtt = f_dtt_consulta("select estadoalquiler, id_sucursal from equ_detalleAlquiler where id_equipo = @e and [id_documento.alquiler] = @a", "@e", l_int_libre, "@a", l_intV(0))
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal(2, CInt(l_dtt.Rows(0)("estadoalquiler")))
            Assert.Equal(l_intV(1), CInt(f_obj_escalar("select id_sucursal from equ_equipo where id = @e", "@e", l_int_libre)))
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from equ_trazabilidad where id_equipo = @e and [id_documento.alquiler] = @a", "@e", l_int_libre, "@a", l_intV(0))))

            ' El mismo equipo, ya despachado, en otro alquiler.
            Dim l_intV_otroAlquiler = f_intV_alquiler()
            f_int_ejecutar("update equ_equipo set id_sucursal = @s where id = @e", "@s", l_int_bodega, "@e", l_int_libre)
            l_obj = f_obj_lineas(l_obj_nav, l_intV_otroAlquiler(0))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_afiliarEquipos")
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_sucursal", l_int_bodega)
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "drp_opcionafiliacion", 2, "")
            l_str_chk = Regex.Matches(l_obj.a_str_html, "name=""([^""]*grv_equiposSinAlquiler[^""]*chb_seleccionar)""").Cast(Of Match).Last.Groups(1).Value
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bti_guardar", New Dictionary(Of String, String) From {{l_str_chk, "on"}}))
            Assert.Contains("El equipo está en otro alquiler", f_str_texto(l_obj))
            Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from equ_detalleAlquiler where [id_documento.alquiler] = @a", "@a", l_intV_otroAlquiler(0))))
        End Using
    End Sub

    ' Elige un valor en una lista con postback (la de una búsqueda: p_str_busqueda & "_drpListado").
    Private Shared Function f_obj_elegir(p_obj_nav As Navegador, p_obj As Respuesta, p_str_busqueda As String, p_obj_valor As Object, Optional p_str_sufijo As String = "_drpListado") As Respuesta
        Dim l_str_nombre = Navegador.f_str_nombre(p_obj.a_str_html, p_str_busqueda & p_str_sufijo)
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str_nombre, New Dictionary(Of String, String) From {{l_str_nombre, CStr(p_obj_valor)}}))
    End Function

    ' Afiliar repuestos desde la pestaña: se eligen el repuesto y la bodega con existencia (la fila muestra su nombre, código y
    ' existencia); sin fecha de entrega no se guarda; con fecha y cantidad queda la línea del repuesto con esa cantidad y su
    ' remisión de salida (RS) hija del alquiler, las dos con el nombre del repuesto. Afiliar otra vez el mismo repuesto suma a
    ' esa línea y al ítem de esa remisión.
    <Fact>
    Public Sub afiliarRepuestos_ConFechaYCantidad()
        Dim l_intV = f_intV_alquiler()
        Dim l_int_sub = f_int_insertar("insert into cat_subtipoCatalogo (subtipoCatalogo, id_tipoCatalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Repuestos de alquiler', 1, '01', uuid(), 1, now())")
        Dim l_int_cat = f_int_insertar("insert into cat_catalogo (catalogo, codigoInventario, id_subtipoCatalogo, eid, uid, id_usuario_creo, fecha_creo) values (@n, 'MAN-1', @s, '01', uuid(), 1, now())", "@n", "Manguera " & l_intV(0), "@s", l_int_sub)
        Dim l_int_bod = f_int_insertar("insert into gen_bodega (bodega, id_sucursal, eid, uid, id_usuario_creo, fecha_creo) values (@n, @s, '01', uuid(), 1, now())", "@n", "Central " & l_intV(0), "@s", l_intV(1))
        f_int_ejecutar("insert into cat_catalogo_bodega (id_catalogo, id_bodega, existencia, eid, uid, id_usuario_creo, fecha_creo) values (@c, @b, 10, '01', uuid(), 1, now())", "@c", l_int_cat, "@b", l_int_bod)
        Using l_obj_nav As New Navegador()
            ' La pestaña con el repuesto y la bodega elegidos; las búsquedas múltiples son listas de casillas: la de cada texto.
            Dim f_obj_form = Function() As Respuesta
                                 Dim l_obj = f_obj_enlace(l_obj_nav, f_obj_lineas(l_obj_nav, l_intV(0)), "lnk_inc_afiliarRepuestos")
                                 l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bus_repuesto_bti_busqueda"), "bus_bodega_bti_busqueda")
                                 Dim l_str_html = l_obj.a_str_html
                                 Dim f_str_casilla = Function(p_str_busqueda As String, p_str_texto As String) Regex.Match(l_str_html, "name=""([^""]*" & p_str_busqueda & "\$cbl_listado\$\d+)""[^>]*/><label[^>]*>" & p_str_texto & "<").Groups(1).Value
                                 Dim l_str_rep = f_str_casilla("bus_repuesto", "Manguera " & l_intV(0))
                                 Dim l_str_bod = f_str_casilla("bus_bodega", "Central " & l_intV(0))
                                 Return f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_bod, New Dictionary(Of String, String) From {{l_str_rep, CStr(l_int_cat)}, {l_str_bod, CStr(l_int_bod)}}))
                             End Function
            ' Guarda la fila marcada con la cantidad (y la fecha de entrega, si se da).
            Dim f_obj_guardar = Function(p_obj_form As Respuesta, p_str_cantidad As String, p_str_fecha As String) As Respuesta
                                    Dim l_dic As New Dictionary(Of String, String) From {
                                        {Regex.Matches(p_obj_form.a_str_html, "name=""([^""]*grv_repuestonSinalquiler[^""]*chb_seleccionar)""").Cast(Of Match).Last.Groups(1).Value, "on"},
                                        {Regex.Match(p_obj_form.a_str_html, "name=""([^""]*grv_repuestonSinalquiler[^""]*txt_cantidad)""").Groups(1).Value, p_str_cantidad}}
                                    If p_str_fecha <> "" Then l_dic(Navegador.f_str_nombre(p_obj_form.a_str_html, "fec_entrega_txt_fecha")) = p_str_fecha
                                    Return f_obj_ok(l_obj_nav.f_clic_imagen(p_obj_form.a_str_html, p_obj_form.a_str_url, "bti_guardar", l_dic))
                                End Function
            Dim l_obj_form = f_obj_form()
            Assert.Contains("Manguera " & l_intV(0) & " MAN-1 10", Navegador.f_str_texto(l_obj_form.a_str_html, "grv_repuestonSinalquiler"))
            Assert.Contains("Hay repuestos sin fecha de entrega", f_str_texto(f_obj_guardar(l_obj_form, "4", "")))
            f_obj_guardar(l_obj_form, "4", Today.ToString("dd/MM/yyyy"))
            Assert.Equal("4|Manguera " & l_intV(0), CStr(f_obj_escalar("select concat(cantidadSolicitada, '|', detalleAlquiler) from equ_detalleAlquiler where [id_documento.alquiler] = @a and id_catalogo = @c", "@a", l_intV(0), "@c", l_int_cat)))
            Assert.Equal("Manguera " & l_intV(0), CStr(f_obj_escalar("select i.itemDocumento from doc_documento d join doc_itemDocumento i on i.id_documento = d.id where d.id_documento = @a and d.id_subtipoDocumento = 7", "@a", l_intV(0))))

            f_obj_guardar(f_obj_form(), "3", Today.ToString("dd/MM/yyyy"))
            Assert.Equal("1|7", CStr(f_obj_escalar("select concat(count(*), '|', max(cantidadSolicitada)) from equ_detalleAlquiler where [id_documento.alquiler] = @a and id_catalogo = @c", "@a", l_intV(0), "@c", l_int_cat)))
            Assert.Equal("1|7.0000", CStr(f_obj_escalar("select concat(count(*), '|', max(i.cantidadPlaneado)) from doc_documento d join doc_itemDocumento i on i.id_documento = d.id where d.id_documento = @a and d.id_subtipoDocumento = 7", "@a", l_intV(0))))
        End Using
    End Sub

    ' La tarifa de una línea desde su ventana: se elige la tarifa de catálogo y se guarda con su tipo; una tarifa cuyos rangos
    ' no cubren el periodo de la línea (30 días) no se guarda y la ventana lo dice; con un rango que lo cubre queda la tarifa
    ' (ítem del alquiler con el precio del rango y su fila de tarifa).
    <Fact>
    Public Sub tarifa_SinRangoNoSeGuardaConRangoSi()
        Dim l_intV = f_intV_alquiler()
        Dim l_intL = f_intV_linea(l_intV(0), l_intV(1), 2)
        Dim l_str_tarifa = "Tarifa mensual " & l_intV(0)
        Dim l_int_cat = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values (@n, '01', uuid(), 1, now())", "@n", l_str_tarifa)
        f_int_ejecutar("insert into [cat_catalogo.otro] (id, periodoAlquiler, eid, uid, id_usuario_creo, fecha_creo) values (@c, 3, '01', uuid(), 1, now())", "@c", l_int_cat)
        Dim l_int_rango = f_int_insertar("insert into cat_tarifaRango (id_tarifa, rangoInicio, rangoFin, precio, eid, uid, id_usuario_creo, fecha_creo) values (@c, 60, 90, 700, '01', uuid(), 1, now())", "@c", l_int_cat)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_lineas(l_obj_nav, l_intV(0))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_lineas_" & l_intL(1) & "_pop_tarifa")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bus_tarifa_bti_busqueda", "bus_tarifa_txt_busqueda", l_str_tarifa)
            Dim l_str_casilla = Regex.Match(l_obj.a_str_html, "name=""([^""]*bus_tarifa\$cbl_listado\$\d+)""[^>]*/><label[^>]*>" & l_str_tarifa & "<").Groups(1).Value
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_casilla, New Dictionary(Of String, String) From {{l_str_casilla, CStr(l_int_cat)}}))
            Dim l_obj_grilla = l_obj
            Dim l_str_tipo = Regex.Match(l_obj.a_str_html, "name=""([^""]*grv_tarifa[^""]*drp_tipotarifa)""").Groups(1).Value
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj_grilla.a_str_html, l_obj_grilla.a_str_url, "btn_guardartarifa", New Dictionary(Of String, String) From {{l_str_tipo, "4"}}))
            Assert.Contains("La tarifa no tiene un rango que cubra los días de la línea", f_str_texto(l_obj))
            Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from alq_tarifa where id_detalleAlquiler = @d", "@d", l_intL(1))))

            f_int_ejecutar("update cat_tarifaRango set rangoInicio = 1 where id = @r", "@r", l_int_rango)
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj_grilla.a_str_html, l_obj_grilla.a_str_url, "btn_guardartarifa", New Dictionary(Of String, String) From {{l_str_tipo, "4"}}))
            Assert.Equal(4, CInt(f_obj_escalar("select id_tipotarifa from alq_tarifa where id_detalleAlquiler = @d and active = 1", "@d", l_intL(1))))
            Assert.Equal(l_int_cat, CInt(f_obj_escalar("select i.id_catalogo from alq_tarifa t join doc_itemDocumento i on i.id = t.id_itemdocumento where t.id_detalleAlquiler = @d", "@d", l_intL(1))))
        End Using
    End Sub

    ' Devolver una línea: con una fecha anterior al despacho se rechaza; con la de hoy queda devuelta con esa fecha.
    ' Suspender la deja suspendida.
    <Fact>
    Public Sub lineas_DevolverYSuspender()
        Dim l_intV = f_intV_alquiler()
        Dim l_intA = f_intV_linea(l_intV(0), l_intV(1), 2)
        Dim l_intB = f_intV_linea(l_intV(0), l_intV(1), 2)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_lineas(l_obj_nav, l_intV(0))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_lineas_" & l_intA(1) & "_devolver", "txt_fechaDevolucion", Today.AddDays(-20).ToString("yyyy-MM-dd"))
            Assert.Contains("La fecha de devolución es anterior a la de despacho", f_str_texto(l_obj))
            Assert.Equal(2, f_int_estado(l_intA(1)))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_lineas_" & l_intA(1) & "_devolver", "txt_fechaDevolucion", Today.ToString("yyyy-MM-dd"))
            Assert.Equal(5, f_int_estado(l_intA(1)))
            Assert.Equal(Today, CDate(f_obj_escalar("select fechaDevolucion_ff from equ_detalleAlquiler where id = @d", "@d", l_intA(1))).Date)
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_lineas_" & l_intB(1) & "_suspender")
            Assert.Equal(4, f_int_estado(l_intB(1)))
        End Using
    End Sub

    ' Renovar una línea suspendida: si su equipo quedó despachado en otro alquiler, la ventana lo avisa y no deja renovar;
    ' libre, la línea vuelve a reservada.
    <Fact>
    Public Sub renovar_LineaSuspendida()
        Dim l_intV = f_intV_alquiler()
        Dim l_intL = f_intV_linea(l_intV(0), l_intV(1), 4)
        Dim l_intV_otroAlquiler = f_intV_alquiler()
        Dim l_int_otra = f_int_insertar("insert into equ_detalleAlquiler ([id_documento.alquiler], id_equipo, id_sucursal, estadoalquiler, fechaDespacho_ff, eid, uid, id_usuario_creo, fecha_creo) values (@a, @e, @s, 2, now(), '01', uuid(), 1, now())", "@a", l_intV_otroAlquiler(0), "@e", l_intL(0), "@s", l_intV_otroAlquiler(1))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_lineas(l_obj_nav, l_intV(0))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_lineas_" & l_intL(1) & "_pop_renovardetalle")
            Assert.Contains("El equipo está despachado en otro alquiler", f_str_texto(l_obj))
            Assert.Equal(4, f_int_estado(l_intL(1)))

            f_int_ejecutar("update equ_detalleAlquiler set estadoalquiler = 5 where id = @d", "@d", l_int_otra)
            l_obj = f_obj_lineas(l_obj_nav, l_intV(0))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_lineas_" & l_intL(1) & "_pop_renovardetalle")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imb_renovar", "txt_detalle", "Renovada")
            Assert.Equal(1, f_int_estado(l_intL(1)))
        End Using
    End Sub

    ' Tarifas por rango y liquidación: la tarifa de días de la línea cobra el precio del rango que cubre sus días por cada día;
    ' el rango es el del periodo de la línea (30 días); el cargo adicional suma; generar el cobro deja el pago por ese total. Sin un rango que cubra los días, la liquidación lo dice.
    <Fact>
    Public Sub tarifas_PorRangoLiquidacionYCobro()
        Dim l_intV = f_intV_alquiler()
        Dim l_intL = f_intV_linea(l_intV(0), l_intV(1), 2)
        Dim l_int_cat = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Tarifa diaria', '01', uuid(), 1, now())")
        Dim l_int_item = f_int_insertar("insert into doc_itemDocumento (itemDocumento, id_documento, id_catalogo, cantidadPlaneado, valorUnitarioPlaneado, eid, uid, id_usuario_creo, fecha_creo) values ('Tarifa diaria', @a, @c, 1, 999, '01', uuid(), 1, now())", "@a", l_intV(0), "@c", l_int_cat)
        f_int_ejecutar("insert into alq_tarifa (id_itemdocumento, id_detalleAlquiler, id_tipotarifa, tarifa, eid, uid, id_usuario_creo, fecha_creo) values (@i, @d, 3, 'Tarifa diaria', '01', uuid(), 1, now())", "@i", l_int_item, "@d", l_intL(1))
        Dim l_int_rango = f_int_insertar("insert into cat_tarifaRango (id_tarifa, rangoInicio, rangoFin, precio, eid, uid, id_usuario_creo, fecha_creo) values (@c, 1, 60, 100, '01', uuid(), 1, now())", "@c", l_int_cat)
        f_int_ejecutar("insert into doc_itemDocumento (itemDocumento, id_documento, cantidadPlaneado, valorUnitarioPlaneado, eid, uid, id_usuario_creo, fecha_creo) values ('Transporte', @a, 1, 50, '01', uuid(), 1, now())", "@a", l_intV(0))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_lineas(l_obj_nav, l_intV(0))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_liquidar")
            Assert.Contains("Tarifa diaria", f_str_texto(l_obj))
            Assert.Contains("Transporte", f_str_texto(l_obj))
            ' 10 días despachada a 100 por día (el precio del rango, no el del ítem), más el transporte.
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_generarCobro")
            Assert.Equal(1050D, CDec(f_obj_escalar("select valorPorCobrar from equ_pagoAlquiler where [id_documento.alquiler] = @a", "@a", l_intV(0))))

            f_int_ejecutar("update cat_tarifaRango set rangoInicio = 40 where id = @r", "@r", l_int_rango)
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_liquidar")
            Assert.Contains("La tarifa no tiene un rango que cubra los días de la línea", f_str_texto(l_obj))
        End Using
    End Sub

    ' Las ventanas de las líneas: crear la orden de trabajo del equipo (queda hija del alquiler), pasar la línea a otra sucursal
    ' del cliente, editar un cargo adicional; y se abren las de reservas, servicios, tarifa, movimientos, detalle y cobro.
    <Fact>
    Public Sub lineas_OrdenSucursalCargoAdicionalYVentanas()
        Dim l_intV = f_intV_alquiler()
        Dim l_intL = f_intV_linea(l_intV(0), l_intV(1), 2)
        Dim l_int_otraSuc = f_int_insertar("insert into ter_sucursal (sucursal, id_tercero, paraAlquiler, eid, uid, id_usuario_creo, fecha_creo) select 'Obra 2', id_tercero, 1, '01', uuid(), 1, now() from ter_sucursal where id = @s", "@s", l_intV(1))
        Dim l_int_cat = f_int_insertar("insert into cat_catalogo (catalogo, codigoInventario, eid, uid, id_usuario_creo, fecha_creo) values ('Cable', 'CAB-1', '01', uuid(), 1, now())")
        Dim l_int_rep = f_int_insertar("insert into equ_detalleAlquiler ([id_documento.alquiler], id_catalogo, id_sucursal, estadoalquiler, cantidadSolicitada, fechaDespacho_ff, eid, uid, id_usuario_creo, fecha_creo) values (@a, @c, @s, 2, 3, now(), '01', uuid(), 1, now())", "@a", l_intV(0), "@c", l_int_cat, "@s", l_intV(1))
        Dim l_int_item = f_int_insertar("insert into doc_itemDocumento (itemDocumento, id_documento, cantidadPlaneado, valorUnitarioPlaneado, eid, uid, id_usuario_creo, fecha_creo) values ('Flete', @a, 1, 10, '01', uuid(), 1, now())", "@a", l_intV(0))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_lineas(l_obj_nav, l_intV(0))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_lineas_" & l_intL(1) & "_pop_crearCamposOt")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_motivoServicio_txt_texto", "Revisión de la grúa")
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from doc_documento d join [doc_documento.ot] o on o.id = d.id where d.id_documento = @a and o.id_equipo = @e", "@a", l_intV(0), "@e", l_intL(0))))
            ' Su historia empieza con una sola fila, la de su estado inicial.
            Assert.Equal("1|1", CStr(f_obj_escalar("select concat(count(*), '|', sum(h.id_estadoTipoDocumento = d.id_estadoTipoDocumento)) from doc_documento d join [doc_documento.ot] o on o.id = d.id " &
                                                   "join doc_documento_estadoTipoDocumento h on h.id_documento = d.id where d.id_documento = @a and o.id_equipo = @e", "@a", l_intV(0), "@e", l_intL(0))))

            l_obj = f_obj_lineas(l_obj_nav, l_intV(0))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_lineas_" & l_intL(1) & "_pop_sucursal")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardarSucursal", "bus_sucursal_drpListado", CStr(l_int_otraSuc))
            Assert.Equal(l_int_otraSuc, CInt(f_obj_escalar("select id_sucursal from equ_detalleAlquiler where id = @d", "@d", l_intL(1))))

            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_adicionales_" & l_int_item & "_pop_adicional")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_editar", "txt_item", "Flete de regreso", "txt_valor", "25", "txt_cantidad", "2", "txt_descuento", "0", "txt_iva", "0")
            Assert.Equal("Flete de regreso", CStr(f_obj_escalar("select itemDocumento from doc_itemDocumento where id = @i", "@i", l_int_item)))
            Assert.Equal(25D, CDec(f_obj_escalar("select valorUnitarioPlaneado from doc_itemDocumento where id = @i", "@i", l_int_item)))

            For Each l_str In {"lnk_tbl_lineas_" & l_intL(1) & "_pop_reservasequipo", "lnk_tbl_lineas_" & l_intL(1) & "_pop_servicios", "lnk_tbl_lineas_" & l_intL(1) & "_pop_tarifa",
                               "lnk_tbl_lineas_" & l_int_rep & "_pop_movimiento", "lnk_tbl_lineas_" & l_int_rep & "_pop_detallenoserializado", "lnk_cobro", "lnk_cobroSerializado"}
                l_obj = f_obj_enlace(l_obj_nav, f_obj_lineas(l_obj_nav, l_intV(0)), l_str)
            Next
        End Using
    End Sub

    ' Las ventanas de la barra del alquiler (agregar equipo, que deja la línea, o repuestos, tarifas por tempario, que con un clic
    ' en la fila del equipo agrega la tarifa que falta, buscar) y el cargue de elementos de formNuevo: un archivo con un serial
    ' reserva ese equipo en el alquiler; un serial que no existe se informa.
    <Fact>
    Public Sub barra_VentanasYCargueDeElementos()
        Dim l_intV = f_intV_alquiler()
        Dim l_str_serial = "SER-" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_int_equ = f_int_insertar("insert into equ_equipo (equipo, equipo_serial, eid, uid, id_usuario_creo, fecha_creo) values ('Compresor', @s, '01', uuid(), 1, now())", "@s", l_str_serial)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_documento_alquiler.aspx?id=" & l_intV(0) & "&alq=" & l_intV(0)))
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_alquiler.aspx?id=" & l_intV(0) & "&alq=" & l_intV(0)))
            Dim l_obj_pagina = l_obj
            For Each l_str In {"imb_agregarRepuestoAlquiler", "imb_afiliarEquiposTempario", "imb_buscarEquiposAlquiler", "imb_buscarRepuestosAlquiler"}
                l_obj = f_obj_clic(l_obj_nav, l_obj_pagina, l_str)
            Next
            ' Tarifas por tempario: pulsar la celda de la fila del equipo, como lo hace el navegador, hace lo que su botón: agrega al
            ' alquiler la tarifa del tempario del modelo que aún no tiene.
            Dim l_str_propio = Guid.NewGuid().ToString("N").Substring(0, 6)
            Dim l_int_propia = f_int_insertar("insert into ter_tercero (tercero, esempresapropia, eid, uid, id_usuario_creo, fecha_creo) values (@t, '1', '01', uuid(), 1, now())", "@t", "Propia " & l_str_propio)
            Dim l_int_sucPropia = f_int_insertar("insert into ter_sucursal (sucursal, id_tercero, eid, uid, id_usuario_creo, fecha_creo) values ('Patio', @t, '01', uuid(), 1, now())", "@t", l_int_propia)
            Dim f_int_catalogo = Function(p_str_nombre As String, p_str_tabla As String, p_str_columnas As String, p_str_valores As String) As Integer
                                     Dim l_int = f_int_insertar("insert into cat_catalogo (catalogo, precioVenta, eid, uid, id_usuario_creo, fecha_creo) values (@n, 100, '01', uuid(), 1, now())", "@n", p_str_nombre & " " & l_str_propio)
                                     f_int_ejecutar("insert into [" & p_str_tabla & "] (id" & p_str_columnas & ", eid, uid, id_usuario_creo, fecha_creo) values (@i" & p_str_valores & ", '01', uuid(), 1, now())", "@i", l_int)
                                     Return l_int
                                 End Function
            Dim l_int_modelo = f_int_catalogo("Modelo", "cat_catalogo.equipo", "", "")
            Dim l_int_tempario = f_int_catalogo("Tempario", "cat_catalogo.tempario", "", "")
            Dim l_int_tarifaDia = f_int_catalogo("Tarifa día", "cat_catalogo.otro", ", periodoAlquiler", ", 1")
            Dim l_int_tarifaMes = f_int_catalogo("Tarifa mes", "cat_catalogo.otro", ", periodoAlquiler", ", 30")
            f_int_ejecutar("insert into [cat_catalogo.equipo_catalogo.tempario] ([id_catalogo.equipo], [id_catalogo.tempario], eid, uid, id_usuario_creo, fecha_creo) values (@m, @t, '01', uuid(), 1, now())", "@m", l_int_modelo, "@t", l_int_tempario)
            For Each l_int In {l_int_tarifaDia, l_int_tarifaMes}
                f_int_ejecutar("insert into cat_detalleTempario ([id_catalogo.tempario], id_catalogo, eid, uid, id_usuario_creo, fecha_creo) values (@t, @c, '01', uuid(), 1, now())", "@t", l_int_tempario, "@c", l_int)
            Next
            f_int_ejecutar("insert into doc_itemDocumento (id_documento, id_catalogo, itemDocumento, cantidadPlaneado, eid, uid, id_usuario_creo, fecha_creo) values (@a, @c, 'Tarifa día', 1, '01', uuid(), 1, now())", "@a", l_intV(0), "@c", l_int_tarifaDia)
            f_int_insertar("insert into equ_equipo (equipo, equipo_serial, [id_catalogo.equipo], id_sucursal, eid, uid, id_usuario_creo, fecha_creo) values ('Montacargas', @s, @m, @u, '01', uuid(), 1, now())", "@s", "MON-" & l_str_propio, "@m", l_int_modelo, "@u", l_int_sucPropia)
            l_obj = f_obj_clic(l_obj_nav, l_obj_pagina, "imb_afiliarEquiposTempario")
            Dim l_str_clic = WebUtility.HtmlDecode(Regex.Match(l_obj.a_str_html, "<tr[^>]*>\s*<td[^>]*onclick=""([^""]*)""(?:(?!</tr>).)*?MON-" & l_str_propio, RegexOptions.Singleline).Groups(1).Value)
            Dim l_obj_m = Regex.Match(l_str_clic, "__doPostBack\('([^']*)','([^']*)'\)")
            Assert.True(l_obj_m.Success, l_str_clic)
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_obj_m.Groups(1).Value, Nothing, l_obj_m.Groups(2).Value))
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from doc_itemDocumento where id_documento = @a and id_catalogo = @c and active = 1", "@a", l_intV(0), "@c", l_int_tarifaMes)))
            ' Agregar equipo: el equipo elegido queda como línea del alquiler en la sucursal del cliente.
            l_obj = f_obj_clic(l_obj_nav, l_obj_pagina, "imb_agregarEquipoAlquiler")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bus_equipo_bti_busqueda", "bus_equipo_txt_busqueda", "Compresor")
            Dim l_str_casilla = Regex.Match(l_obj.a_str_html, "name=""([^""]*bus_equipo\$cbl_listado\$\d+)""[^>]*value=""" & l_int_equ & """").Groups(1).Value
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "AgregarEquipo", New Dictionary(Of String, String) From {{l_str_casilla, CStr(l_int_equ)}, {Navegador.f_str_nombre(l_obj.a_str_html, "drp_sucursal"), CStr(l_intV(1))}}))
            Assert.Equal(l_intV(1), CInt(f_obj_escalar("select id_sucursal from equ_detalleAlquiler where [id_documento.alquiler] = @a and id_equipo = @e", "@a", l_intV(0), "@e", l_int_equ)))
            f_int_ejecutar("delete from equ_detalleAlquiler where [id_documento.alquiler] = @a", "@a", l_intV(0))

            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?t=com&nc=equ_detalleAlquiler&id=" & l_intV(0)))
            Dim l_str_archivo = "serial,cantidad" & vbLf & l_str_serial & ",1" & vbLf & "NO-EXISTE,1" & vbLf
            l_obj = f_obj_ok(PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "ful_archivo", "elementos.csv", l_str_archivo, "btn_cargar"))
            Assert.Contains("No hay un equipo con ese serial", f_str_texto(l_obj))
            Assert.Equal(1, CInt(f_obj_escalar("select estadoalquiler from equ_detalleAlquiler where [id_documento.alquiler] = @a and id_equipo = @e", "@a", l_intV(0), "@e", l_int_equ)))
        End Using
    End Sub

    ' La página sale del menú y, con un alquiler elegido, trae sus pestañas; la de líneas muestra cada línea con sus ventanas.
    <Fact>
    Public Sub alquiler_PaginaDesdeElMenuConSusPestanas()
        Dim l_intV = f_intV_alquiler()
        Dim l_intL = f_intV_linea(l_intV(0), l_intV(1), 2)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("doc/doc_documento_alquiler.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get_siguiendo("/forms/doc/doc_documento_alquiler.aspx?id=" & l_intV(0)))
            Assert.Contains("alq=" & l_intV(0), l_obj.a_str_url)
            For Each l_str In {"lnk_inc_detalleAlquiler", "lnk_inc_afiliarEquipos", "lnk_inc_afiliarRepuestos", "lnk_inc_detalle"}
                Assert.NotNull(Navegador.f_str_destino_postback(l_obj.a_str_html, l_str))
            Next
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_detalleAlquiler")
            Assert.Contains("linea", f_str_texto(l_obj))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_lineas_" & l_intL(1) & "_pop_movimientoEquipo")
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_afiliarEquipos")
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_afiliarRepuestos")
        End Using
    End Sub
End Class
