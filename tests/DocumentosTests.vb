' Documentos: la página de órdenes de trabajo y la de solicitudes de servicio (samm_web.FormularioDocumento con los
' formularios de 037 y 028), sus ítems (001), el cambio de estado, la solicitud impresa (015), la numeración de todo
' documento nuevo y del cargue masivo, la sucursal para alquiler, los pendientes del reporte y los sugeridos (038) y los
' formularios de su configuración.

Public Class DocumentosTests

    ' Elige un valor en la lista de una búsqueda avanzada (su evento seleccionar); con p_bol_buscar antes pulsa su lupa.
    Private Shared Function f_obj_elegir(p_obj_nav As Navegador, p_obj As Respuesta, p_str_busqueda As String, p_obj_valor As Object, Optional p_bol_buscar As Boolean = False) As Respuesta
        If p_bol_buscar Then p_obj = f_obj_clic(p_obj_nav, p_obj, p_str_busqueda & "_bti_busqueda")
        Dim l_str_nombre = Navegador.f_str_nombre(p_obj.a_str_html, p_str_busqueda & "_drpListado")
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str_nombre, New Dictionary(Of String, String) From {{l_str_nombre, CStr(p_obj_valor)}}))
    End Function

    ' Los valores de las opciones de una lista (el select cuyo id termina en p_str_id) y el elegido al final si lo hay.
    Private Shared Function f_strV_opciones(p_str_html As String, p_str_id As String) As String()
        Dim l_str = Regex.Match(p_str_html, "<select[^>]*id=""[^""]*" & p_str_id & """[^>]*>(.*?)</select>", RegexOptions.Singleline).Groups(1).Value
        Return Regex.Matches(l_str, "value=""([^""]*)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).
            Concat(Regex.Matches(l_str, "selected=""selected"" value=""([^""]*)""").Cast(Of Match).Select(Function(m) "*" & m.Groups(1).Value)).ToArray
    End Function

    ' Un cliente con sucursal y un equipo activo suyo: {tercero, sucursal, equipo}.
    Private Shared Function f_intV_equipo(p_str_nombre As String) As Integer()
        f_int_ejecutar("insert into ter_tercero (tercero, tercero_codigo, esCliente, eid, uid, active) values (@t, @t, 1, '01', uuid(), 1)", "@t", "Cliente " & p_str_nombre)
        Dim l_int_tercero = CInt(f_obj_escalar("select max(id) from ter_tercero"))
        f_int_ejecutar("insert into ter_sucursal (sucursal, sucursal_codigo, id_tercero, eid, uid, active) values (@s, @s, @t, '01', uuid(), 1)", "@s", "Sede " & p_str_nombre, "@t", l_int_tercero)
        Dim l_int_sucursal = CInt(f_obj_escalar("select max(id) from ter_sucursal"))
        f_int_ejecutar("insert into equ_equipo (equipo, equipo_serial, id_tercero, id_sucursal, id_estadoEquipo, eid, uid, active) values (@e, @e, @t, @s, (select min(id) from equ_estadoEquipo where activo = 1), '01', uuid(), 1)",
                       "@e", "Equipo " & p_str_nombre, "@t", l_int_tercero, "@s", l_int_sucursal)
        Return {l_int_tercero, l_int_sucursal, CInt(f_obj_escalar("select max(id) from equ_equipo"))}
    End Function

    ' Nueva orden de trabajo desde la página (subtipo 2, prefijo OT) para el equipo; devuelve la respuesta al guardar.
    Private Shared Function f_obj_nuevaOT(p_obj_nav As Navegador, p_intV As Integer(), p_str_trabajo As String, Optional p_str_url As String = "/forms/doc/doc_documento_ot.aspx") As Respuesta
        Dim l_obj = f_obj_ok(f_obj_entrar(p_obj_nav, p_str_url))
        If Not p_str_url.Contains("src=") Then l_obj = f_obj_clic(p_obj_nav, l_obj, "imbNuevo")
        l_obj = f_obj_elegir(p_obj_nav, l_obj, "bus_subtipoDocumento", 2)
        l_obj = f_obj_elegir(p_obj_nav, l_obj, "bus_prioridadDocumento", 3)
        l_obj = f_obj_elegir(p_obj_nav, l_obj, "bus_tercero_cliente", p_intV(0), True)
        l_obj = f_obj_elegir(p_obj_nav, l_obj, "bus_sucursal", p_intV(1))
        l_obj = f_obj_elegir(p_obj_nav, l_obj, "bus_equipo", p_intV(2), True)
        Return f_obj_clic(p_obj_nav, l_obj, "imbGuardar", "txt_documento_ot", p_str_trabajo, "txt_contacto", "Ana", "txt_telefono", "555", "rbl_enTaller_1", "0",
                          "bus_tipoServicio_drpListado", "1", "bus_departamentoSolicitud_drpListado", "1", "bus_zona_drpListado", CStr(f_obj_escalar("select min(id) from gen_zona")),
                          "fec_fechaSugerida_fh_txt_fecha", Now.AddDays(1).ToString("dd/MM/yyyy"))
    End Function

    ' Solicitud desde el menú: nueva, con subtipo (su prefijo), prioridad (fecha límite), cliente, sucursal y equipo; nace
    ' numerada por su prefijo, en el primer estado de su tipo, con su historia de estados y la trazabilidad del equipo.
    <Fact>
    Public Sub solicitud_CreaNumeradaPorPrefijo()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_intV = f_intV_equipo(l_str)
        Dim l_int_ultimo = CInt(f_obj_escalar("select coalesce(max(documento_numero), 0) from doc_documento where prefijo = 'SOL'"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("doc/doc_documento_solicitud.aspx", l_obj.a_str_html)
            l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_solicitud.aspx")), "imbNuevo")
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_subtipoDocumento", 1)
            Assert.Equal("SOL", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "txt_prefijo")))
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_prioridadDocumento", 1)
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_tercero_cliente", l_intV(0))
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_sucursal", l_intV(1))
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_equipo", l_intV(2))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "bus_medioSolicitud_drpListado", "1", "fec_fechasugerida_ff_txt_fecha", Now.AddDays(1).ToString("dd/MM/yyyy"),
                               "txt_solicitante", "Ana " & l_str, "txt_telefono", "555", "txt_notas_txt_texto", "No enciende")
            Dim l_dtt = f_dtt_consulta("select id, prefijo, documento_numero, id_tipodocumento, id_estadoTipoDocumento, timestampdiff(hour, fecha_fh, fechaLimite_fh) as horas from doc_documento where solicitante = @s", "@s", "Ana " & l_str)
            Assert.Equal(1, l_dtt.Rows.Count)
            Dim l_int_id = CInt(l_dtt.Rows(0)("id"))
            Assert.Equal({"SOL", CStr(l_int_ultimo + 1), "1", "1", "4"}, {CStr(l_dtt.Rows(0)("prefijo")), CStr(l_dtt.Rows(0)("documento_numero")), CStr(l_dtt.Rows(0)("id_tipodocumento")), CStr(l_dtt.Rows(0)("id_estadoTipoDocumento")), CStr(l_dtt.Rows(0)("horas"))})
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from doc_documento_estadoTipoDocumento where id_documento = @i and id_estadoTipoDocumento = 1", "@i", l_int_id)))
            Assert.Equal(l_intV(2), CInt(f_obj_escalar("select id_equipo from equ_trazabilidad where id_documento = @i", "@i", l_int_id)))
            Assert.Equal(l_intV(2), CInt(f_obj_escalar("select id_equipo from doc_documento where id = @i", "@i", l_int_id)))
        End Using
    End Sub

    ' Orden de trabajo desde el menú: nueva (numerada OT-n), luego editada desde su enlace ?id= y buscada por su número.
    <Fact>
    Public Sub ordenTrabajo_CreaEditaYBusca()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_intV = f_intV_equipo(l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_nuevaOT(l_obj_nav, l_intV, "Revisar " & l_str)
            Dim l_dtr = f_dtt_consulta("select d.id, d.prefijo, d.documento_numero, d.id_estadoTipoDocumento, o.id_equipo from doc_documento d join [doc_documento.ot] o on o.id = d.id where d.id_equipo = @e", "@e", l_intV(2)).Rows(0)
            Assert.Equal({"OT", "3", CStr(l_intV(2))}, {CStr(l_dtr("prefijo")), CStr(l_dtr("id_estadoTipoDocumento")), CStr(l_dtr("id_equipo"))})
            Dim l_int_id = CInt(l_dtr("id"))

            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_ot.aspx?id=" & l_int_id))
            Assert.Equal("Ana", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "txt_contacto")))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_contacto", "Luis " & l_str)
            Assert.Equal("Luis " & l_str, CStr(f_obj_escalar("select contacto from doc_documento where id = @i", "@i", l_int_id)))

            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbBuscar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbBuscar", "txt_documento_numero", CStr(l_dtr("documento_numero")), "txt_documento_numero_bus", CStr(l_dtr("documento_numero")), "txt_contacto", "Luis " & l_str)
            Assert.Contains("Luis " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "grvLista"))
            ' Con una sola fila la página la elige: buscar otra vez pasa a la búsqueda.
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "imbBuscar"), "imbBuscar", "txt_contacto", "nadie " & l_str)
            Assert.DoesNotContain(l_str, Navegador.f_str_texto(l_obj.a_str_html, "grvLista"))
        End Using
    End Sub

    ' Orden de trabajo desde una solicitud (?src=, el enlace de generar la orden): nace hija de la solicitud con sus ítems
    ' (el flujo solicitud → orden los replica, cada hijo bajo su padre), que la pestaña Ítems muestra sangrados con el
    ' total del documento al pie.
    <Fact>
    Public Sub ordenTrabajo_DesdeSolicitudConSusItems()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_intV = f_intV_equipo(l_str)
        f_int_ejecutar("insert into doc_documento (prefijo, documento_numero, id_tipodocumento, id_subtipoDocumento, id_estadoTipoDocumento, id_tercero_cliente, id_sucursal, id_equipo, eid, uid, active) values ('SOL', 0, 1, 1, 1, @t, @s, @e, '01', uuid(), 1)",
                       "@t", l_intV(0), "@s", l_intV(1), "@e", l_intV(2))
        Dim l_int_sol = CInt(f_obj_escalar("select max(id) from doc_documento"))
        f_int_ejecutar("insert into [doc_documento.solicitud] (id, eid, uid, active) values (@i, '01', uuid(), 1)", "@i", l_int_sol)
        f_int_ejecutar("insert into doc_itemDocumento (id_documento, itemDocumento, cantidadPlaneado, totalPlaneado, eid, uid, active) values (@d, @n, 2, 50000, '01', uuid(), 1)", "@d", l_int_sol, "@n", "Filtro " & l_str)
        f_int_ejecutar("insert into doc_itemDocumento (id_documento, itemDocumento, id_itemDocumento_superior, cantidadPlaneado, eid, uid, active) values (@d, @n, (select max(id) from doc_itemDocumento x), 1, '01', uuid(), 1)", "@d", l_int_sol, "@n", "Empaque " & l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_documento_ot.aspx?nuevo=1&src=" & l_int_sol))
            Assert.Contains("*" & l_intV(2), f_strV_opciones(l_obj.a_str_html, "bus_equipo_drpListado"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "bus_subtipoDocumento_drpListado", "2", "bus_prioridadDocumento_drpListado", "3", "txt_documento_ot", "Desde solicitud", "txt_contacto", "Ana", "txt_telefono", "555", "rbl_enTaller_1", "0",
                               "bus_tipoServicio_drpListado", "1", "bus_departamentoSolicitud_drpListado", "1", "bus_zona_drpListado", CStr(f_obj_escalar("select min(id) from gen_zona")),
                               "fec_fechaSugerida_fh_txt_fecha", Now.AddDays(1).ToString("dd/MM/yyyy"))
            Dim l_int_ot = CInt(f_obj_escalar("select id from doc_documento where id_documento = @s", "@s", l_int_sol))
            Assert.Equal(2, CInt(f_obj_escalar("select count(*) from doc_itemDocumento i join doc_itemDocumento p on p.id = i.id_itemDocumento_superior where i.id_documento = @o and p.id_documento = @o", "@o", l_int_ot)) + 1)
            f_int_ejecutar("update doc_documento set totalPlaneado = 50000 where id = @o", "@o", l_int_ot)

            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_ot.aspx?id=" & l_int_ot))
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_inc_detalle"))
            Dim l_str_items = Navegador.f_str_texto(l_obj.a_str_html, "grd_items")
            Assert.Contains("Filtro " & l_str, l_str_items)
            Assert.Contains("&nbsp;&nbsp;&nbsp;Empaque " & l_str, l_obj.a_str_html)
            Assert.Matches("lbl_TOTTotalPlaneado[^>]*>\s*50[.,]000", l_obj.a_str_html)
        End Using
    End Sub

    ' Orden desde una solicitud sin equipo: el botón "Generar orden de trabajo" de la barra de la solicitud (flujo gen_ot)
    ' abre la orden nueva con su cliente, sucursal y contacto, y se guarda hija de la solicitud.
    <Fact>
    Public Sub ordenTrabajo_DesdeLaBarraDeSolicitudSinEquipo()
        Dim l_str = f_str_unico()
        Dim l_intV = f_intV_equipo(l_str)
        Dim l_int_sol = f_int_insertar("insert into doc_documento (prefijo, documento_numero, id_tipodocumento, id_subtipoDocumento, id_estadoTipoDocumento, id_prioridadDocumento, id_tercero_cliente, id_sucursal, solicitante, telefono, eid, uid, active) " &
                                       "values ('SOL', 0, 1, 1, 1, 1, @t, @s, @c, '555', '01', uuid(), 1)", "@t", l_intV(0), "@s", l_intV(1), "@c", "Luz " & l_str)
        f_int_ejecutar("insert into [doc_documento.solicitud] (id, eid, uid, active) values (@i, '01', uuid(), 1)", "@i", l_int_sol)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_documento_solicitud.aspx?id=" & l_int_sol))
            Dim l_str_url = Regex.Match(l_obj.a_str_html, "href=""[^""]*(/forms/doc/doc_documento_ot\.aspx\?nuevo=1&amp;src=" & l_int_sol & ")""").Groups(1).Value
            Assert.NotEqual("", l_str_url)
            l_obj = f_obj_ok(l_obj_nav.f_get(l_str_url.Replace("&amp;", "&")))
            Assert.Contains("*" & l_intV(0), f_strV_opciones(l_obj.a_str_html, "bus_tercero_cliente_drpListado"))
            Assert.Contains("*" & l_intV(1), f_strV_opciones(l_obj.a_str_html, "bus_sucursal_drpListado"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "bus_subtipoDocumento_drpListado", "2", "bus_prioridadDocumento_drpListado", "3", "txt_documento_ot", "Sin equipo", "rbl_enTaller_1", "0",
                               "bus_tipoServicio_drpListado", "1", "bus_departamentoSolicitud_drpListado", "1", "bus_zona_drpListado", CStr(f_obj_escalar("select min(id) from gen_zona")),
                               "fec_fechaSugerida_fh_txt_fecha", Now.AddDays(1).ToString("dd/MM/yyyy"))
            Assert.Equal(l_intV(0) & "|" & l_intV(1) & "|Luz " & l_str, CStr(f_obj_escalar("select concat(id_tercero_cliente, '|', id_sucursal, '|', contacto) from doc_documento where id_documento = @s", "@s", l_int_sol)))
        End Using
    End Sub

    ' Contrato de la orden: abierta desde una visita fija de un contrato (?vst=), toma el equipo, el tipo de servicio y el
    ' contrato de la visita, y al guardarse queda en la visita; editada, la búsqueda de contratos cambia su contrato.
    <Fact>
    Public Sub ordenTrabajo_ContratoDeLaVisitaFija()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_intV = f_intV_equipo(l_str)
        f_int_ejecutar("insert into cnt_tipoContrato (tipoContrato, eid, uid, active) values (@c, '01', uuid(), 1)", "@c", "Contrato " & l_str)
        f_int_ejecutar("insert into cnt_contrato (contrato, id_tipoContrato, id_tipoServicio, eid, uid, active) values (@c, (select max(id) from cnt_tipoContrato), 1, '01', uuid(), 1), (@c, (select max(id) from cnt_tipoContrato), 1, '01', uuid(), 1)", "@c", "Contrato " & l_str)
        Dim l_int_contrato = CInt(f_obj_escalar("select max(id) from cnt_contrato")) - 1
        f_int_ejecutar("insert into cnt_contratoEquipo (id_contrato, id_equipo, eid, uid, active) values (@c, @e, '01', uuid(), 1)", "@c", l_int_contrato, "@e", l_intV(2))
        f_int_ejecutar("insert into cnt_visitaFija (id_contratoEquipo, fecha_ff, eid, uid, active) values ((select max(id) from cnt_contratoEquipo), @f, '01', uuid(), 1)", "@f", Now.Date.AddDays(3))
        Dim l_int_visita = CInt(f_obj_escalar("select max(id) from cnt_visitaFija"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_documento_ot.aspx?nuevo=1&vst=" & l_int_visita))
            Assert.Contains("*" & l_intV(2), f_strV_opciones(l_obj.a_str_html, "bus_equipo_drpListado"))
            Assert.Contains("*" & l_int_contrato, f_strV_opciones(l_obj.a_str_html, "bus_contrato_drpListado"))
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_subtipoDocumento", 2)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "bus_prioridadDocumento_drpListado", "3", "txt_documento_ot", "Visita", "txt_contacto", "Ana", "txt_telefono", "555", "rbl_enTaller_1", "0",
                               "bus_departamentoSolicitud_drpListado", "1", "bus_zona_drpListado", CStr(f_obj_escalar("select min(id) from gen_zona")))
            Dim l_int_ot = CInt(f_obj_escalar("select [id_documento.ot] from cnt_visitaFija where id = @v", "@v", l_int_visita))
            Assert.Equal({l_int_contrato, l_intV(2), 2}, {CInt(f_obj_escalar("select id_contrato from [doc_documento.ot] where id = @o", "@o", l_int_ot)), CInt(f_obj_escalar("select id_equipo from doc_documento where id = @o", "@o", l_int_ot)), CInt(f_obj_escalar("select id_tipodocumento from doc_documento where id = @o and documento_numero > 0", "@o", l_int_ot))})

            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_ot.aspx?id=" & l_int_ot))
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bus_contrato_bti_busqueda", "bus_contrato_txt_busqueda", l_str), "imbGuardar", "bus_contrato_drpListado", CStr(l_int_contrato + 1))
            Assert.Equal(l_int_contrato + 1, CInt(f_obj_escalar("select id_contrato from [doc_documento.ot] where id = @o", "@o", l_int_ot)))
        End Using
    End Sub

    ' Cambiar estado desde la barra de la orden: la lista trae los estados que se pueden dar desde el actual; el cierre, que
    ' pide observaciones, no se da sin ellas; con ellas queda en el documento y en su historia, y ya no vuelve a Abierta (sólo En ejecución puede regresar).
    <Fact>
    Public Sub ordenTrabajo_CambiaEstadoSegunSusReglas()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_intV = f_intV_equipo(l_str)
        f_int_ejecutar("update doc_estadoTipoDocumento set observacionesObligatorio = 1 where id = 5")
        Using l_obj_nav As New Navegador()
            f_obj_nuevaOT(l_obj_nav, l_intV, "Cerrar " & l_str)
            Dim l_int_id = CInt(f_obj_escalar("select max(id) from doc_documento where id_equipo = @e", "@e", l_intV(2)))
            Dim l_obj = f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_ot.aspx?id=" & l_int_id))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imb_cambiarEstado")
            Assert.Subset(f_strV_opciones(l_obj.a_str_html, "drp_estado").ToHashSet, New HashSet(Of String) From {"3", "4", "5", "*3"})
            Dim l_obj_sin = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar", f_dic_campos(l_obj.a_str_html, "drp_estado", "5")))
            Assert.Contains("El estado pide observaciones.", l_obj_sin.a_str_html)
            Assert.Equal(3, CInt(f_obj_escalar("select id_estadoTipoDocumento from doc_documento where id = @i", "@i", l_int_id)))
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj_sin.a_str_html, l_obj_sin.a_str_url, "btn_aceptar", f_dic_campos(l_obj_sin.a_str_html, "drp_estado", "5", "txt_observaciones", "Terminada")))
            Assert.Equal(5, CInt(f_obj_escalar("select id_estadoTipoDocumento from doc_documento where id = @i", "@i", l_int_id)))
            Assert.Equal("3,5", CStr(f_obj_escalar("select group_concat(id_estadoTipoDocumento order by id) from doc_documento_estadoTipoDocumento where id_documento = @i", "@i", l_int_id)))
            l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_ot.aspx?id=" & l_int_id)), "imb_cambiarEstado")
            Assert.DoesNotContain("3", f_strV_opciones(l_obj.a_str_html, "drp_estado"))
            Assert.Contains("4", f_strV_opciones(l_obj.a_str_html, "drp_estado"))
        End Using
        f_int_ejecutar("update doc_estadoTipoDocumento set observacionesObligatorio = 0 where id = 5")
    End Sub

    ' Estados de documentos: uno nuevo en el orden 2 de las órdenes corre los de orden 2 en adelante y queda para todos los
    ' perfiles (permisos "todos").
    <Fact>
    Public Sub estadoTipoDocumento_NuevoCorreElOrden()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        f_int_ejecutar("insert into doc_tipoDocumento (tipoDocumento, tipoDocumento_codigo, eid, uid, active) values (@t, @t, '01', uuid(), 1)", "@t", "Tipo " & l_str)
        Dim l_int_tipo = CInt(f_obj_escalar("select max(id) from doc_tipoDocumento"))
        f_int_ejecutar("insert into doc_estadoTipoDocumento (estadoTipoDocumento, id_tipoDocumento, orden, eid, uid, active) values ('A', @t, 1, '01', uuid(), 1), ('B', @t, 2, '01', uuid(), 1)", "@t", l_int_tipo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_estadoTipoDocumento.aspx")), "imbNuevo")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bus_tipoDocumento_bti_busqueda", "bus_tipoDocumento_txt_busqueda", l_str)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_estadoTipoDocumento", "Revisada", "txt_estadoTipoDocumento_codigo", "REV", "txt_Orden", "2", "bus_tipoDocumento_drpListado", CStr(l_int_tipo),
                               "rbl_afectaIndicador_1", "0", "rbl_editaDocumento_0", "1", "rbl_puedeRegresar_1", "0", "rbl_afectaInventario_1", "0", "rbl_permisos_0", "1", "rbl_observacionesObligatorio_1", "0")
            Assert.Equal("A:1,Revisada:2,B:3", CStr(f_obj_escalar("select group_concat(concat(estadoTipoDocumento, ':', orden) order by orden) from doc_estadoTipoDocumento where id_tipoDocumento = @t", "@t", l_int_tipo)))
            Assert.True(CInt(f_obj_escalar("select count(*) from doc_estadoTipoDocumento_perfil p join doc_estadoTipoDocumento e on e.id = p.id_estadoTipoDocumento where e.id_tipoDocumento = @t and p.active = 1", "@t", l_int_tipo)) > 0)
        End Using
    End Sub

    ' Subtipos: el consecutivo no puede repetir números de los documentos con su prefijo; uno mayor se guarda.
    <Fact>
    Public Sub subtipoDocumento_ConsecutivoRepetidoNoSeGuarda()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper
        f_int_ejecutar("insert into doc_documento (prefijo, documento_numero, id_subtipoDocumento, eid, uid, active) values (@p, 7, 2, '01', uuid(), 1)", "@p", l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_subtipoDocumento.aspx")), "imbNuevo")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bus_tipoDocumento_bti_busqueda")
            Dim l_strV = {"txt_subtipoDocumento", "Preventiva " & l_str, "txt_subtipoDocumento_codigo", l_str, "txt_prefijo", l_str, "txt_consecutivo", "7", "bus_tipoDocumento_drpListado", "2",
                          "rbl_programar_1", "0", "rbl_ejecDevolucion_1", "0", "rbl_carg_solicitante_1", "0"}
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", l_strV)
            Assert.Contains("El consecutivo debe ser mayor que el último número", l_obj.a_str_html)
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from doc_subtipoDocumento where prefijo = @p", "@p", l_str)))
            l_strV(7) = "8"
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", l_strV)
            Assert.Equal(8, CInt(f_obj_escalar("select consecutivo from doc_subtipoDocumento where prefijo = @p", "@p", l_str)))
        End Using
    End Sub

    ' Subtipos: una fila elegida en la lista abre su nombre, código y prefijo, como ?id=; guardar cambia ese subtipo.
    ' (Subtipos de entradas: las listas de subtipos de la OT, ordenadas por nombre, no los ofrecen.)
    <Fact>
    Public Sub subtipoDocumento_FilaElegidaAbreLlenaYGuarda()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper
        For Each l_str_nombre In {"Preventiva", "Correctiva"}
            f_int_ejecutar("insert into doc_subtipoDocumento (subtipoDocumento, subtipoDocumento_codigo, prefijo, id_tipoDocumento, eid, uid, fecha_creo, fecha_modifico, active) values (@n, @c, @p, 6, '01', uuid(), now(), now(), 1)",
                           "@n", l_str_nombre & " " & l_str, "@c", l_str_nombre.Substring(0, 3) & l_str, "@p", l_str_nombre.Substring(0, 1) & l_str)
        Next
        Using l_obj_nav As New Navegador()
            ' La lista muestra primero los modificados hace poco.
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_subtipoDocumento.aspx"))
            For Each l_str_nombre In {"Preventiva", "Correctiva"}
                Dim l_str_fila = Regex.Match(l_obj.a_str_html, "Select\$(\d+)&#39;\)"">»</a></td>(?:(?!</tr>).)*?<td>" & l_str_nombre & " " & l_str & "</td>", RegexOptions.Singleline).Groups(1).Value
                l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, "ctl00$cph_grilla$griPrincipal$grvLista", p_str_event_argument:="Select$" & l_str_fila))
                Assert.Equal({l_str_nombre & " " & l_str, l_str_nombre.Substring(0, 3) & l_str, l_str_nombre.Substring(0, 1) & l_str},
                             {"txt_subtipoDocumento", "txt_subtipoDocumento_codigo", "txt_prefijo"}.Select(Function(c) Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, c))))
            Next
            f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_subtipoDocumento", "Correctiva mayor " & l_str)
        End Using
        Assert.Equal("Correctiva mayor " & l_str & "|Cor" & l_str & "|C" & l_str & "|6", CStr(f_obj_escalar("select concat(subtipoDocumento, '|', subtipoDocumento_codigo, '|', prefijo, '|', id_tipoDocumento) from doc_subtipoDocumento where prefijo = @p", "@p", "C" & l_str)))
        Assert.Equal("Preventiva " & l_str, CStr(f_obj_escalar("select subtipoDocumento from doc_subtipoDocumento where prefijo = @p", "@p", "P" & l_str)))
    End Sub

    ' Subtipos: abierta la página, Buscar (el de la barra y el del formulario) halla un subtipo por su nombre y otro por su
    ' código, sin elegir antes el tipo.
    <Fact>
    Public Sub subtipoDocumento_BuscaPorNombreYCodigoAlAbrir()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper
        For Each l_str_nombre In {"Entrada", "Traslado"}
            f_int_ejecutar("insert into doc_subtipoDocumento (subtipoDocumento, subtipoDocumento_codigo, prefijo, id_tipoDocumento, eid, uid, fecha_creo, fecha_modifico, active) values (@n, @c, @c, 6, '01', uuid(), now(), now(), 1)",
                           "@n", l_str_nombre & " " & l_str, "@c", l_str_nombre.Substring(0, 3) & l_str)
        Next
        Using l_obj_nav As New Navegador()
            ' (botón, campo, lo escrito, el subtipo hallado, el otro)
            For Each l_strV In {({"imbBuscar", "txt_subtipoDocumento", "Entrada " & l_str, "Entrada", "Traslado"}), ({"imbGuardar", "txt_subtipoDocumento_codigo", "Tra" & l_str, "Traslado", "Entrada"})}
                Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_subtipoDocumento.aspx")), l_strV(0), l_strV(1), l_strV(2))
                Dim l_str_grilla = Navegador.f_str_texto(l_obj.a_str_html, "griPrincipal_grvLista")
                Assert.Contains(l_strV(3) & " " & l_str, l_str_grilla)
                Assert.DoesNotContain(l_strV(4) & " " & l_str, l_str_grilla)
            Next
        End Using
    End Sub

    ' Prioridades, preguntas de evaluación y secciones de atributos en sus páginas, y una sucursal nueva en la ventana que
    ' abre la búsqueda de sucursales de la orden (formNuevo.aspx?nc=ter_sucursal&nx=), que le devuelve su id elegido.
    <Fact>
    Public Sub configuracion_FormulariosGuardan()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_intV = f_intV_equipo(l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_prioridadDocumento.aspx")), "imbNuevo")
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bus_tipoDocumento_bti_busqueda"), "bus_estrategiaPrioridad_bti_busqueda")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_prioridadDocumento", "Urgente " & l_str, "txt_tiempoRespuesta", "2", "txt_orden", "0", "bus_tipoDocumento_drpListado", "2", "bus_estrategiaPrioridad_drpListado", "1")
            Assert.Equal(2, CInt(f_obj_escalar("select tiempoRespuesta from doc_prioridadDocumento where prioridadDocumento = @p and id_tipoDocumento = 2", "@p", "Urgente " & l_str)))

            l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_pregunta.aspx")), "imbNuevo")
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bus_evaluacion_bti_busqueda"), "imbGuardar", "txt_pregunta", "¿Satisfecho " & l_str & "?", "txt_orden", "1", "txt_valor", "10", "rbl_activa_0", "1", "bus_evaluacion_drpListado", "1")
            Assert.Equal(1, CInt(f_obj_escalar("select id_evaluacion from doc_pregunta where pregunta = @p", "@p", "¿Satisfecho " & l_str & "?")))

            l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/cat/cat_seccionAtributo.aspx")), "imbNuevo")
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bus_idUsoSeccionAtributo_bti_busqueda"), "imbGuardar", "txt_seccionAtributo", "Motor " & l_str, "txt_orden", "1", "bus_idUsoSeccionAtributo_drpListado", "1")
            Assert.Equal(1, CInt(f_obj_escalar("select id_usoSeccionAtributo from cat_seccionAtributo where seccionAtributo = @p", "@p", "Motor " & l_str)))

            ' En la orden, el "+" de la búsqueda de sucursales abre su ventana; la sucursal guardada vuelve elegida.
            Dim l_obj_ot = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_ot.aspx")), "imbNuevo")
            l_obj_ot = f_obj_elegir(l_obj_nav, l_obj_ot, "bus_tercero_cliente", l_intV(0), True)
            Dim l_str_nx = Regex.Match(l_obj_ot.a_str_html, "popup_ventanaNuevo\(&#39;ter_sucursal&#39;,null,null,null,&#39;&amp;nx=(\w+)").Groups(1).Value
            Assert.EndsWith("bus_sucursal", l_str_nx)
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=ter_sucursal&nx=" & l_str_nx))
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bus_tercero_bti_busqueda"), "bus_zona_bti_busqueda")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_sucursal", "Norte " & l_str, "txt_sucursal_codigo", "N" & l_str, "txt_telefono", "555", "txt_Direccion", "Calle 1",
                               "bus_tercero_drpListado", CStr(l_intV(0)), "bus_zona_drpListado", CStr(f_obj_escalar("select min(id) from gen_zona")), "rbl_paraVenta_0", "1", "rbl_paraSoporte_0", "1", "rbl_paraAlquiler_1", "0")
            Dim l_int_id = CInt(f_obj_escalar("select id from ter_sucursal where sucursal = @s and id_tercero = @t", "@s", "Norte " & l_str, "@t", l_intV(0)))
            Assert.Contains("window.opener.capturarNuevoID('" & l_int_id & "','s_busquedaAvanzada_" & l_str_nx & "()')", l_obj.a_str_html)
            Assert.Equal("1|1|0", CStr(f_obj_escalar("select concat(paraVenta, '|', paraSoporte, '|', paraAlquiler) from ter_sucursal where id = @i", "@i", l_int_id)))
            l_obj_ot = f_obj_clic(l_obj_nav, l_obj_ot, "bus_sucursal_bti_busqueda", "bus_sucursal_hdd_nuevo", CStr(l_int_id))
            Assert.Contains("*" & l_int_id, f_strV_opciones(l_obj_ot.a_str_html, "bus_sucursal_drpListado"))
        End Using
    End Sub

    ' Sucursal para alquiler: guardada con "Sí" en el formulario de sucursales, el alquiler de su cliente la ofrece al afiliar
    ' equipos (sin ella decía que el cliente no tiene sucursales para alquiler).
    <Fact>
    Public Sub sucursal_ParaAlquilerEnAfiliarEquipos()
        Dim l_str = f_str_unico()
        Dim l_int_ter = f_int_insertar("insert into ter_tercero (tercero, tercero_codigo, esCliente, eid, uid, active) values (@t, @t, 1, '01', uuid(), 1)", "@t", "Cliente " & l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=ter_sucursal"))
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bus_tercero_bti_busqueda"), "bus_zona_bti_busqueda")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_sucursal", "Obra " & l_str, "txt_sucursal_codigo", "O" & l_str, "txt_telefono", "555", "txt_Direccion", "Calle 2", "bus_tercero_drpListado", CStr(l_int_ter),
                               "bus_zona_drpListado", CStr(f_obj_escalar("select min(id) from gen_zona")), "rbl_paraVenta_1", "0", "rbl_paraSoporte_1", "0", "rbl_paraAlquiler_0", "1")
            Dim l_int_suc = CInt(f_obj_escalar("select id from ter_sucursal where sucursal = @s and paraAlquiler = 1", "@s", "Obra " & l_str))
            Dim l_int_alq = f_int_insertar("insert into doc_documento (documento, prefijo, documento_numero, id_subtipoDocumento, id_tipodocumento, id_estadoTipoDocumento, id_tercero_cliente, id_sucursal, fecha_fh, eid, uid, active) " &
                                           "values (@d, 'ALQ', 0, 8, 4, 41, @t, @s, now(), '01', uuid(), 1)", "@d", "Alquiler " & l_str, "@t", l_int_ter, "@s", l_int_suc)
            f_int_ejecutar("insert into [doc_documento.alquiler] (id, fechaFin_ff, eid, uid) values (@a, date_add(curdate(), interval 30 day), '01', uuid())", "@a", l_int_alq)
            f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_alquiler.aspx?id=" & l_int_alq & "&alq=" & l_int_alq))
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_alquiler.aspx?id=" & l_int_alq & "&alq=" & l_int_alq))
            l_obj = EquiposGastosTests.f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_afiliarEquipos")
            Assert.DoesNotContain("no tiene sucursales para alquiler", l_obj.a_str_html)
            Assert.Matches("<input(?![^>]*disabled)[^>]*bti_guardar""", l_obj.a_str_html)
        End Using
    End Sub

    ' La pestaña Pendientes del reporte técnico de una OT nueva del cliente de p_intV (f_intV_equipo): agrega cada elemento
    ' ({texto que se busca, id, cantidad, tipo de documento}; una cantidad que no es número se avisa). Deja en p_int_ot la OT.
    Private Shared Function f_obj_pendientes(p_obj_nav As Navegador, p_intV As Integer(), p_str As String, p_strVV_elementos As String()(), ByRef p_int_ot As Integer) As Respuesta
        f_obj_nuevaOT(p_obj_nav, p_intV, "Revisar " & p_str)
        p_int_ot = CInt(f_obj_escalar("select max(id) from doc_documento where id_equipo = @e", "@e", p_intV(2)))
        Dim l_obj = f_obj_ok(f_obj_entrar(p_obj_nav, "/forms/ort/ort_reporteTecnico.aspx?nuevo=1&ot=" & p_int_ot))
        l_obj = f_obj_ok(p_obj_nav.f_seguir(p_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbGuardar", f_dic_campos(l_obj.a_str_html, "fld_reporteTecnico", "Reporte " & p_str))))
        l_obj = EquiposGastosTests.f_obj_enlace(p_obj_nav, EquiposGastosTests.f_obj_enlace(p_obj_nav, l_obj, "lnk_inc_equipo"), "lnk_pendientes")
        For Each l_strV In p_strVV_elementos
            l_obj = f_obj_clic(p_obj_nav, l_obj, "bus_catalogo_bti_busqueda", "bus_catalogo_txt_busqueda", l_strV(0))
            l_obj = f_obj_clic(p_obj_nav, l_obj, "bti_agregar", "bus_catalogo_drpListado", l_strV(1), "txt_cantidad", l_strV(2), "drp_tipoDocumento", l_strV(3))
            If l_strV(2) = "x" Then Assert.Contains("El valor debe ser un número.", l_obj.a_str_html)
        Next
        Return l_obj
    End Function

    ' En el bloque de inicio "Elementos sugeridos", "Ver" en la fila del cliente: su ventana de sugeridos.
    Private Shared Function f_obj_sugeridos(p_obj_nav As Navegador, p_str_cliente As String) As Respuesta
        Dim l_obj = f_obj_ok(f_obj_entrar(p_obj_nav, "/forms/general/inicio.aspx"))
        Dim l_str_ver = Regex.Match(f_str_fila(l_obj.a_str_html, p_str_cliente), "__doPostBack\(&#39;([^&]*)&#39;").Groups(1).Value
        Return f_obj_ok(p_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_ver))
    End Function

    ' Ejecutar en la ventana de sugeridos con las casillas de las filas dadas ({texto de la fila, casilla}) y el subtipo.
    Private Shared Function f_obj_ejecutarSugeridos(p_obj_nav As Navegador, p_obj As Respuesta, p_str_subtipo As String, ParamArray p_strVV_filas As String()()) As Respuesta
        Dim l_dic As New Dictionary(Of String, String) From {{Navegador.f_str_nombre(p_obj.a_str_html, "drp_subtipoDocumento"), p_str_subtipo}}
        For Each l_strV In p_strVV_filas
            l_dic(Regex.Match(f_str_fila(p_obj.a_str_html, l_strV(0)), "name=""([^""]*\$" & l_strV(1) & ")""").Groups(1).Value) = "on"
        Next
        Return f_obj_ok(p_obj_nav.f_clic_boton(p_obj.a_str_html, p_obj.a_str_url, "btn_ejecutar", l_dic))
    End Function

    ' Pendientes y sugeridos: en la pestaña Pendientes del reporte de una OT se agregan cuatro elementos (una cantidad que no es
    ' número se avisa) y se quita uno; en el bloque de inicio, "Ver" en la fila del cliente abre sus pendientes
    ' (doc/pop_documentosSugeridos.ascx): uno se descarta y con los otros dos se crea una orden de trabajo, hija del origen,
    ' numerada como OT (el prefijo de la orden correctiva, el número siguiente); los dos salen de la lista.
    <Fact>
    Public Sub sugeridos_DescartaYCreaDocumento()
        Dim l_str = f_str_unico()
        Dim l_intV = f_intV_equipo(l_str)
        f_int_ejecutar("update ter_tercero set direccion = 'Calle 3', telefono = '555' where id = @t", "@t", l_intV(0))
        Dim l_dic_cat = {"Filtro", "Correa", "Banda", "Tapa"}.ToDictionary(Function(n) n, Function(n) CStr(f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, active) values (@n, '01', uuid(), 1)", "@n", n & " " & l_str)))
        Dim l_int_origen As Integer
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pendientes(l_obj_nav, l_intV, l_str, {({"Filtro", "x"}), ({"Filtro", "2"}), ({"Correa", "2"}), ({"Banda", "2"}), ({"Tapa", "1"})}.
                                         Select(Function(v) {v(0) & " " & l_str, l_dic_cat(v(0)), v(1), "2"}).ToArray, l_int_origen)
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, Regex.Match(f_str_fila(l_obj.a_str_html, "Tapa " & l_str), "name=""([^""]*imbEliminar)""").Groups(1).Value, New Dictionary(Of String, String)))
            Assert.Equal({"Filtro", "Correa", "Banda"}.Select(Function(n) n & " " & l_str & "|2.0000|2").ToArray, f_dtt_consulta("select concat(c.catalogo, '|', p.cantidad, '|', p.id_tipoDocumento) from doc_pendienteDocumento p join cat_catalogo c on c.id = p.id_catalogo where p.id_documento = @o and p.active = 1 order by p.id", "@o", l_int_origen).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
        End Using
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_sugeridos(l_obj_nav, "Cliente " & l_str)
            ' Sin nada marcado, Ejecutar no crea nada y la lista sigue.
            Assert.Contains("Correa " & l_str, f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_ejecutar", New Dictionary(Of String, String))).a_str_html)
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from doc_documento where id_documento = @o", "@o", l_int_origen)))
            Dim l_int_ultimo = CInt(f_obj_escalar("select max(documento_numero) from doc_documento where prefijo = 'OT'"))
            l_obj = f_obj_ejecutarSugeridos(l_obj_nav, l_obj, "2", {"Banda " & l_str, "chb_seleccionarElim"}, {"Filtro " & l_str, "chb_seleccionar"}, {"Correa " & l_str, "chb_seleccionar"})
            Dim l_int_nueva = CInt(f_obj_escalar("select id from doc_documento where id_documento = @o", "@o", l_int_origen))
            Assert.Equal("OT|" & (l_int_ultimo + 1), CStr(f_obj_escalar("select concat(prefijo, '|', documento_numero) from doc_documento where id = @d", "@d", l_int_nueva)))
            Assert.Equal(2, CInt(f_obj_escalar("select count(*) from doc_itemDocumento where id_documento = @d and cantidadPlaneado = 2", "@d", l_int_nueva)))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from doc_pendienteDocumento p join cat_catalogo c on c.id = p.id_catalogo where c.catalogo = @c and p.olvidar = 1", "@c", "Banda " & l_str)))
            Assert.Contains("doc_documento_ot.aspx?id=" & l_int_nueva, l_obj.a_str_html)
            Assert.DoesNotContain("Cliente " & l_str, f_obj_ok(l_obj_nav.f_get("/forms/general/inicio.aspx")).a_str_html)
        End Using
    End Sub

    ' Una salida desde los sugeridos: los dos repuestos que trae la sincronización con el ERP (su tipo afecta el inventario, así
    ' que se pueden agregar) pasan a una salida de almacén, con el proveedor creado en la página de terceros; nace numerada
    ' por su prefijo, con su prioridad y los dos ítems, y los dos salen de la lista.
    <Fact>
    Public Sub sugeridos_SalidaConRepuestosDelERP()
        Dim l_str = f_str_unico()
        Dim l_intV = f_intV_equipo(l_str)
        f_int_ejecutar("update ter_tercero set direccion = 'Calle 3', telefono = '555' where id = @t", "@t", l_intV(0))
        Dim l_int_origen As Integer
        Using l_obj_nav As New Navegador()
            f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/interfaces/telrezo/maestros.aspx")), "imbActualizarRepuestos")
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/ter/ter_tercero.aspx")), "imbNuevo")
            f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_tercero", "Proveedor " & l_str, "fld_tercero_nit", "NIT" & l_str, "fld_esProveedor", "1")
            ' Los repuestos del ERP (FIL-…): otras pruebas crean repuestos con el mismo nombre.
            f_obj_pendientes(l_obj_nav, l_intV, l_str, {"Filtro de aceite", "Filtro de aire"}.Select(Function(n, i) {n, CStr(f_obj_escalar("select min(id) from cat_catalogo where catalogo = @n and codigoInventario like 'FIL-%'", "@n", n)), CStr(i + 2), "7"}).ToArray, l_int_origen)
        End Using
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_sugeridos(l_obj_nav, "Cliente " & l_str)
            Dim l_int_ultimo = CInt(f_obj_escalar("select coalesce(max(documento_numero), 0) from doc_documento where prefijo = 'SAL'"))
            l_obj = f_obj_ejecutarSugeridos(l_obj_nav, l_obj, "3", {"Filtro de aceite", "chb_seleccionar"}, {"Filtro de aire", "chb_seleccionar"})
            Dim l_int_salida = CInt(f_obj_escalar("select id from doc_documento where id_documento = @o", "@o", l_int_origen))
            Assert.Equal("SAL|" & (l_int_ultimo + 1) & "|7", CStr(f_obj_escalar("select concat(d.prefijo, '|', d.documento_numero, '|', p.id_tipoDocumento) from doc_documento d join doc_prioridadDocumento p on p.id = d.id_prioridadDocumento where d.id = @d", "@d", l_int_salida)))
            Assert.Equal("Filtro de aceite 2.0000,Filtro de aire 3.0000", CStr(f_obj_escalar("select group_concat(itemDocumento, ' ', cantidadPlaneado order by id) from doc_itemDocumento where id_documento = @d", "@d", l_int_salida)))
            Assert.DoesNotContain("Cliente " & l_str, f_obj_ok(l_obj_nav.f_get("/forms/general/inicio.aspx")).a_str_html)
        End Using
    End Sub

    ' Una cotización desde los sugeridos: dos elementos pendientes para cotizar pasan a una cotización (el subtipo COT de la
    ' semilla), numerada por su prefijo, en su estado inicial y con los dos ítems.
    <Fact>
    Public Sub sugeridos_Cotizacion()
        Dim l_str = f_str_unico()
        Dim l_intV = f_intV_equipo(l_str)
        f_int_ejecutar("update ter_tercero set direccion = 'Calle 3', telefono = '555' where id = @t", "@t", l_intV(0))
        Dim l_strVV = {"Junta", "Sello"}.Select(Function(n) {n & " " & l_str, CStr(f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, active) values (@n, '01', uuid(), 1)", "@n", n & " " & l_str)), "2", "3"}).ToArray
        Dim l_int_origen As Integer
        Using l_obj_nav As New Navegador()
            f_obj_pendientes(l_obj_nav, l_intV, l_str, l_strVV, l_int_origen)
        End Using
        Using l_obj_nav As New Navegador()
            f_obj_ejecutarSugeridos(l_obj_nav, f_obj_sugeridos(l_obj_nav, "Cliente " & l_str), "4", {l_strVV(0)(0), "chb_seleccionar"}, {l_strVV(1)(0), "chb_seleccionar"})
            Assert.Equal("COT|COT_ABI|2", CStr(f_obj_escalar("select concat(d.prefijo, '|', e.estadoTipoDocumento_codigo, '|', (select count(*) from doc_itemDocumento i where i.id_documento = d.id)) " &
                                                             "from doc_documento d join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id_documento = @o", "@o", l_int_origen)))
        End Using
    End Sub

    ' Pendientes de dos OT del cliente marcados juntos para una cotización: con EnlazarSugeridosOTOrigen = 1 (la semilla) nace una
    ' cotización hija de cada OT, sólo con los elementos de ésta, y cada pendiente queda en un solo documento.
    <Fact>
    Public Sub sugeridos_DosOTCadaDocumentoConLosSuyos()
        Dim l_str = f_str_unico()
        Dim l_intV = f_intV_equipo(l_str)
        f_int_ejecutar("update ter_tercero set direccion = 'Calle 3', telefono = '555' where id = @t", "@t", l_intV(0))
        Dim l_intV_ots(1) As Integer
        Using l_obj_nav As New Navegador()
            For l_int_i = 0 To 1
                Dim l_str_nombre = "Empaque" & l_int_i & " " & l_str
                f_obj_pendientes(l_obj_nav, l_intV, l_str, {({l_str_nombre, CStr(f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, active) values (@n, '01', uuid(), 1)", "@n", l_str_nombre)), "2", "3"})}, l_intV_ots(l_int_i))
            Next
        End Using
        Using l_obj_nav As New Navegador()
            f_obj_ejecutarSugeridos(l_obj_nav, f_obj_sugeridos(l_obj_nav, "Cliente " & l_str), "4", {"Empaque0 " & l_str, "chb_seleccionar"}, {"Empaque1 " & l_str, "chb_seleccionar"})
        End Using
        For l_int_i = 0 To 1
            Assert.Equal("Empaque" & l_int_i & " " & l_str, CStr(f_obj_escalar("select group_concat(i.itemDocumento) from doc_documento d join doc_itemDocumento i on i.id_documento = d.id where d.id_documento = @o", "@o", l_intV_ots(l_int_i))))
        Next
        Assert.Equal(2, CInt(f_obj_escalar("select count(*) from doc_pendienteDocumento_doc_itemDocumento l join doc_pendienteDocumento p on p.id = l.id_pendienteDocumento where p.id_documento in (@a, @b)", "@a", l_intV_ots(0), "@b", l_intV_ots(1))))
    End Sub

    ' Los sugeridos de las dos OT de la semilla (orden correctiva, como toda OT del programa): un pendiente para requisición en
    ' cada una (se insertan: otra prueba cuenta los reportes de esas OT) y "Ver" en la fila de su cliente abre la ventana con
    ' los dos, cada uno con el enlace a su OT.
    <Fact>
    Public Sub sugeridos_DeLasOTDeLaSemilla()
        Dim l_str = f_str_unico()
        Using l_obj_nav As New Navegador()
            Dim l_intV_ots = {501, 502}.Select(Function(n) CInt(f_obj_escalar("select id from doc_documento where prefijo = 'OT' and documento_numero = @n and id_tipodocumento = 2", "@n", n))).ToArray
            For Each l_int_ot In l_intV_ots
                f_int_ejecutar("insert into doc_pendienteDocumento (id_documento, id_catalogo, cantidad, id_tipoDocumento, eid, uid, active) values (@o, @c, 1, 9, '01', uuid(), 1)", "@o", l_int_ot,
                               "@c", f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, active) values (@n, '01', uuid(), 1)", "@n", "Manguera " & l_int_ot & " " & l_str))
            Next
            Dim l_obj = f_obj_sugeridos(l_obj_nav, "Industrias del Valle</td><td>Requisici")
            For Each l_int_ot In l_intV_ots
                Assert.Contains("doc_documento_ot.aspx?id=" & l_int_ot & "'", f_str_fila(l_obj.a_str_html, "Manguera " & l_int_ot & " " & l_str))
            Next
        End Using
    End Sub

    ' Una cotización y una salida desde los sugeridos (un elemento para cotizar y un repuesto del ERP, con un proveedor): el
    ' enlace de la ventana abre cada una en su página, y su pestaña Ítems muestra su ítem.
    <Fact>
    Public Sub sugeridos_CotizacionYSalidaSeAbrenConSusItems()
        Dim l_str = f_str_unico()
        Dim l_intV = f_intV_equipo(l_str)
        f_int_ejecutar("update ter_tercero set direccion = 'Calle 3', telefono = '555' where id = @t", "@t", l_intV(0))
        f_int_ejecutar("insert into ter_tercero (tercero, tercero_codigo, esProveedor, eid, uid, active) values (@t, @t, 1, '01', uuid(), 1)", "@t", "Proveedor " & l_str)
        Dim l_int_origen As Integer
        Using l_obj_nav As New Navegador()
            f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/interfaces/telrezo/maestros.aspx")), "imbActualizarRepuestos")
            f_obj_pendientes(l_obj_nav, l_intV, l_str, {({"Junta " & l_str, CStr(f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, active) values (@n, '01', uuid(), 1)", "@n", "Junta " & l_str)), "2", "3"}),
                                                        ({"Filtro de aceite", CStr(f_obj_escalar("select min(id) from cat_catalogo where catalogo = 'Filtro de aceite' and codigoInventario like 'FIL-%'")), "2", "7"})}, l_int_origen)
            For Each l_strV In {({"Cotizaci", "4", "doc_documento_cotizacion", "Cotizaciones", "Junta " & l_str}), ({"Salida", "3", "doc_documento_salida", "Salidas", "Filtro de aceite"})}
                Dim l_obj = f_obj_ejecutarSugeridos(l_obj_nav, f_obj_sugeridos(l_obj_nav, "Cliente " & l_str & "</td><td>" & l_strV(0)), l_strV(1), {l_strV(4), "chb_seleccionar"})
                l_obj = f_obj_ok(l_obj_nav.f_get("/" & Regex.Match(l_obj.a_str_html, "href='\.\./\.\./(forms/doc/" & l_strV(2) & "\.aspx\?id=\d+)'").Groups(1).Value))
                Assert.Equal(l_strV(3), Navegador.f_str_texto(l_obj.a_str_html, "lbl_tituloPagina"))
                Assert.Contains(l_strV(4), EquiposGastosTests.f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_detalle").a_str_html)
            Next
        End Using
    End Sub

    ' La fila de una grilla que muestra p_str_texto.
    Private Shared Function f_str_fila(p_str_html As String, p_str_texto As String) As String
        Return Regex.Matches(p_str_html, "<tr\b(?:(?!<tr\b).)*?</tr>", RegexOptions.Singleline).Cast(Of Match).First(Function(m) m.Value.Contains(p_str_texto)).Value
    End Function

    ' Evaluaciones: la ventana de una pregunta nueva con su evaluación fija (formNuevo.aspx?nc=doc_pregunta&tid=) la guarda
    ' en ella; en la página de preguntas, buscar por evaluación trae sólo las suyas.
    <Fact>
    Public Sub evaluacion_PreguntasPorEvaluacion()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        f_int_ejecutar("insert into doc_evaluacion (evaluacion, eid, uid, active) values (@e, '01', uuid(), 1)", "@e", "Entrega " & l_str)
        Dim l_int_eval = CInt(f_obj_escalar("select max(id) from doc_evaluacion"))
        f_int_ejecutar("insert into doc_pregunta (pregunta, id_evaluacion, activa, orden, eid, uid, active) values (@p, 1, 1, 1, '01', uuid(), 1)", "@p", "¿Amable " & l_str & "?")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=doc_pregunta&tid=" & l_int_eval))
            Assert.Equal({"*" & l_int_eval}, f_strV_opciones(l_obj.a_str_html, "bus_evaluacion_drpListado").Where(Function(v) v.StartsWith("*")).ToArray)
            f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "txt_pregunta", "¿A tiempo " & l_str & "?", "txt_orden", "1", "txt_valor", "5", "rbl_activa_0", "1")
            Assert.Equal(l_int_eval, CInt(f_obj_escalar("select id_evaluacion from doc_pregunta where pregunta = @p", "@p", "¿A tiempo " & l_str & "?")))

            l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_pregunta.aspx")), "imbBuscar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bus_evaluacion_bti_busqueda", "bus_evaluacion_txt_busqueda", l_str)
            Dim l_str_lista = Navegador.f_str_texto(f_obj_clic(l_obj_nav, l_obj, "imbBuscar", "txt_pregunta", l_str, "bus_evaluacion_drpListado", CStr(l_int_eval)).a_str_html, "grvLista")
            Assert.Contains("¿A tiempo " & l_str, l_str_lista)
            Assert.DoesNotContain("¿Amable " & l_str, l_str_lista)
        End Using
    End Sub

    ' La solicitud impresa: el botón de la barra de una solicitud abre su formato (015); Imprimir con una fecha muestra las
    ' solicitudes hasta ese día y no las siguientes.
    <Fact>
    Public Sub solicitud_ImprimeHastaLaFecha()
        Dim l_str = f_str_unico()
        Dim l_int_id = 0
        For Each l_str_fecha In {"2031-03-01", "2031-03-05"}
            l_int_id = f_int_insertar("insert into doc_documento (prefijo, documento_numero, id_tipodocumento, id_subtipoDocumento, id_estadoTipoDocumento, fecha_fh, solicitante, eid, uid, active) values ('SOL', 0, 1, 1, 1, @f, @s, '01', uuid(), 1)", "@f", l_str_fecha, "@s", l_str & l_str_fecha)
            f_int_ejecutar("insert into [doc_documento.solicitud] (id, eid, uid, active) values (@i, '01', uuid(), 1)", "@i", l_int_id)
        Next
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_documento_solicitud.aspx?id=" & l_int_id))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imb_imprimirSolicitud")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_imbGuardar", "ctl_popup_fecDesde_txt_fecha", "03/03/2031")
            Dim l_str_informe = Regex.Match(l_obj.a_str_html, "class=""rpt_informe"".*?</table></div>", RegexOptions.Singleline).Value
            Assert.Contains(l_str & "2031-03-01", l_str_informe)
            Assert.DoesNotContain(l_str & "2031-03-05", l_str_informe)
        End Using
    End Sub

    ' Numeración en todo camino que crea un documento: dos salidas guardadas con el formulario genérico nacen con el prefijo
    ' de su subtipo, números seguidos, el estado inicial y la primera fila de su historia.
    <Fact>
    Public Sub numeracion_SalidasDelFormularioGenerico()
        Dim l_str = f_str_unico()
        Dim l_int_ultimo = CInt(f_obj_escalar("select coalesce(max(documento_numero), 0) from doc_documento where prefijo = 'SAL'"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_documento_salida.aspx"))
            For Each l_str_n In {"1", "2"}
                l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "imbNuevo"), "imbGuardar", "fld_documento", l_str & l_str_n, "fld_id_subtipoDocumento", "3")
            Next
            Dim l_dtt = f_dtt_consulta("select concat(prefijo, '|', documento_numero, '|', id_estadoTipoDocumento, '|', (select count(*) from doc_documento_estadoTipoDocumento h where h.id_documento = d.id)) from doc_documento d where documento like @d order by id", "@d", l_str & "%")
            Assert.Equal({"SAL|" & (l_int_ultimo + 1) & "|6|1", "SAL|" & (l_int_ultimo + 2) & "|6|1"}, l_dtt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
        End Using
    End Sub

    ' Cargue masivo (formNuevo t=com) de Salidas y de Documentos: la fila sin número nace numerada por el prefijo de su subtipo,
    ' la que lo trae lo conserva; cada una en su estado inicial con una sola fila de historia. Un subtipo que no existe no carga.
    <Fact>
    Public Sub cargue_SalidasYDocumentosConNumeroEstadoEHistoria()
        Dim l_str = f_str_unico()
        Dim l_int_n = 90000 + New Random().Next(9999)
        Dim l_int_cliente = f_intV_equipo(l_str)(0)
        For Each l_strV In {({"doc_documento_salida", "Salida de almacén", "SAL", "6"}), ({"doc_documento", "Orden correctiva", "OT", "3"})}
            Dim l_int_ultimo = CInt(f_obj_escalar("select coalesce(max(documento_numero), 0) from doc_documento where prefijo = @p", "@p", l_strV(2)))
            Dim l_str_url = "/forms/general/formNuevo.aspx?t=com&nc=" & l_strV(0)
            Dim l_str_csv = String.Join(vbLf, "documento_numero;id_subtipoDocumento;motivoServicio;id_tercero_cliente", ";" & l_strV(1) & ";" & l_str & l_strV(0) & "1;Cliente " & l_str,
                                        (l_int_n + l_strV(0).Length) & ";" & l_strV(1) & ";" & l_str & l_strV(0) & "2", ";Sin subtipo;" & l_str & l_strV(0) & "3")
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_ok(PaginasGeneralesTests.f_obj_subir(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, l_str_url)), "ful_archivo", "documentos.csv", l_str_csv, "imbAceptar"))
                ' El archivo trae los nombres de las columnas, no sus textos ("Cliente:", "Número", "Subtipo:" …): se eligen en la
                ' correspondencia (el cliente, por su nombre).
                Dim l_dic = {"id_tercero_cliente", "documento_numero", "id_subtipoDocumento", "motivoServicio"}.ToDictionary(Function(c) Regex.Match(l_obj.a_str_html, ">" & c & "</span></td><td><select name=""([^""]+)""").Groups(1).Value, Function(c) c.ToLower)
                f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbAceptarIniciar", l_dic))
            End Using
            Dim l_dtt = f_dtt_consulta("select concat(documento_numero, '|', id_estadoTipoDocumento, '|', (select count(*) from doc_documento_estadoTipoDocumento h where h.id_documento = d.id)) from doc_documento d where motivoServicio like @d order by id", "@d", l_str & l_strV(0) & "_")
            Assert.Equal({(l_int_ultimo + 1) & "|" & l_strV(3) & "|1", (l_int_n + l_strV(0).Length) & "|" & l_strV(3) & "|1"}, l_dtt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray)
            Assert.Equal(l_int_cliente, CInt(f_obj_escalar("select id_tercero_cliente from doc_documento where motivoServicio = @d", "@d", l_str & l_strV(0) & "1")))
            Assert.Contains("Sin subtipo no existe", File.ReadAllText(Path.Combine(a_str_sitio, "plantillas", "temp", "log" & l_strV(0).Substring(4) & "_1.txt")))
        Next
    End Sub

    ' Campos que pide gen_config CamposSolicitud: con el 12, el horómetro de un equipo que lo maneja es obligatorio; sin él
    ' no se guarda la solicitud, con él queda como lectura del equipo.
    <Fact>
    Public Sub solicitud_HorometroObligatorioPorConfiguracion()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_intV = f_intV_equipo(l_str)
        Dim l_int_modelo = 900000 + l_intV(2)
        f_int_ejecutar("insert into [cat_catalogo.equipo] (id, manejaHorometro, eid, uid, active) values (@m, 1, '01', uuid(), 1)", "@m", l_int_modelo)
        f_int_ejecutar("update equ_equipo set [id_catalogo.equipo] = @m, horometroActual = 100 where id = @e", "@m", l_int_modelo, "@e", l_intV(2))
        Dim l_str_campos = CStr(f_obj_escalar("select valor from gen_config where config = 'CamposSolicitud'"))
        f_int_ejecutar("update gen_config set valor = concat(valor, ',12') where config = 'CamposSolicitud'")
        Try
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_documento_solicitud.aspx")), "imbNuevo")
                l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_subtipoDocumento", 1)
                l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_prioridadDocumento", 1)
                l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_tercero_cliente", l_intV(0))
                l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_sucursal", l_intV(1))
                l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_equipo", l_intV(2))
                Dim l_strV = {"bus_medioSolicitud_drpListado", "1", "fec_fechasugerida_ff_txt_fecha", Now.AddDays(1).ToString("dd/MM/yyyy"), "txt_solicitante", "Eva " & l_str, "txt_telefono", "555", "txt_horometro", ""}
                Dim l_obj_sin = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", l_strV)
                Assert.Contains("Falta la lectura del horómetro.", l_obj_sin.a_str_html)
                Assert.Equal(0, CInt(f_obj_escalar("select count(*) from doc_documento where solicitante = @s", "@s", "Eva " & l_str)))
                l_strV(9) = "150"
                f_obj_clic(l_obj_nav, l_obj, "imbGuardar", l_strV)
                Assert.Equal(1, CInt(f_obj_escalar("select count(*) from doc_documento where solicitante = @s", "@s", "Eva " & l_str)))
                Assert.Equal(150, CInt(f_obj_escalar("select horometroActual from equ_equipo where id = @e", "@e", l_intV(2))))
            End Using
        Finally
            f_int_ejecutar("update gen_config set valor = @v where config = 'CamposSolicitud'", "@v", l_str_campos)
        End Try
    End Sub

End Class
