' Sitio móvil (041, 042, 045, 046) para el técnico de la semilla (usuario 2), detrás de la licencia: el menú, la programación
' del día, la OT desde la solicitud, el reporte paso a paso, programar técnicos, buscar y crear equipos, la cotización con sus
' ítems y su correo, el cliente nuevo, imprimir la solicitud y la OT, el reporte de una OT sin equipo y el cambio de
' estado; luego las reglas: reportar sin técnico, ítem sin cantidad, serial desconocido y el estado que sus reglas niegan.

Public Class MovilTests

    Private Const INT_TECNICO As Integer = 2

    Private Shared Function f_int_estado(p_int_tipo As Integer, p_str_codigo As String) As Integer
        Return CInt(f_obj_escalar("select id from doc_estadoTipoDocumento where id_tipoDocumento = @t and estadoTipoDocumento_codigo = @c", "@t", p_int_tipo, "@c", p_str_codigo))
    End Function

    Private Shared Function f_int_subtipo(p_int_tipo As Integer) As Integer
        Return CInt(f_obj_escalar("select min(id) from doc_subtipoDocumento where id_tipoDocumento = @t", "@t", p_int_tipo))
    End Function

    ' Un cliente (con correo) y su sucursal; devuelve {tercero, sucursal}.
    Private Shared Function f_intV_cliente(p_str_nombre As String) As Integer()
        Dim l_int_ter = f_int_insertar("insert into ter_tercero (tercero, tercero_nit, email, esCliente, eid, uid, id_usuario_creo, fecha_creo) values (@n, @n, 'cliente@ejemplo.com', 1, '01', uuid(), 1, now())", "@n", p_str_nombre)
        Return {l_int_ter, f_int_insertar("insert into ter_sucursal (sucursal, id_tercero, Direccion, eid, uid, id_usuario_creo, fecha_creo) values (@n, @t, 'Calle 1', '01', uuid(), 1, now())", "@n", "Sede " & p_str_nombre, "@t", l_int_ter)}
    End Function

    ' Un documento del subtipo del tipo dado en el estado dado, del cliente y equipo dados, hijo de p_int_padre.
    Private Shared Function f_int_documento(p_int_tipo As Integer, p_str_estado As String, p_intV_cliente As Integer(), p_int_equipo As Integer, Optional p_int_padre As Integer = 0) As Integer
        Dim l_int = f_int_insertar("insert into doc_documento (prefijo, documento_numero, id_documento, id_subtipoDocumento, id_estadoTipoDocumento, id_tercero_cliente, id_sucursal, id_equipo, fecha_fh, eid, uid, id_usuario_creo, fecha_creo, active) " &
                                   "values ('T', @n, @p, @s, @e, @c, @u, @q, now(), '01', uuid(), 1, now(), 1)", "@n", New Random().Next(1000, 99999), "@p", p_int_padre, "@s", f_int_subtipo(p_int_tipo),
                                   "@e", f_int_estado(p_int_tipo, p_str_estado), "@c", p_intV_cliente(0), "@u", p_intV_cliente(1), "@q", p_int_equipo)
        Dim l_str_tabla = If(p_int_tipo = 1, "[doc_documento.solicitud]", "[doc_documento.ot]")
        f_int_ejecutar("insert into " & l_str_tabla & " (id, " & If(p_int_tipo = 1, "", "id_equipo, ") & "eid, uid, id_usuario_creo, fecha_creo) values (@i, " & If(p_int_tipo = 1, "", "@q, ") & "'01', uuid(), 1, now())", "@i", l_int, "@q", p_int_equipo)
        Return l_int
    End Function

    ' Un equipo de un modelo con horómetro, del cliente.
    Private Shared Function f_int_equipo(p_intV_cliente As Integer(), p_str_serial As String) As Integer
        Dim l_int_modelo = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Compresor', '01', uuid(), 1, now())")
        f_int_ejecutar("insert into [cat_catalogo.equipo] (id, manejaHorometro, eid, uid, id_usuario_creo, fecha_creo) values (@i, 1, '01', uuid(), 1, now())", "@i", l_int_modelo)
        Return f_int_insertar("insert into equ_equipo (equipo, equipo_serial, [id_catalogo.equipo], id_tercero, id_sucursal, eid, uid, id_usuario_creo, fecha_creo) values (@s, @s, @m, @t, @u, '01', uuid(), 1, now())",
                              "@s", p_str_serial, "@m", l_int_modelo, "@t", p_intV_cliente(0), "@u", p_intV_cliente(1))
    End Function

    ' Una OT en estado programada de una solicitud; con técnico: programada al técnico de la semilla desde hace tres horas, por dos.
    Private Shared Function f_int_ot(Optional p_bln_tecnico As Boolean = True) As Integer
        Dim l_intV = f_intV_cliente("Cliente " & Guid.NewGuid.ToString("N").Substring(0, 6))
        Dim l_int_equipo = f_int_equipo(l_intV, "S-" & Guid.NewGuid.ToString("N").Substring(0, 6))
        Dim l_int_ot = f_int_documento(2, "PRO", l_intV, l_int_equipo, f_int_documento(1, "NUE", l_intV, l_int_equipo))
        If p_bln_tecnico Then
            f_int_ejecutar("insert into ort_programacion ([id_documento.ot], id_usuario, id_tipoProgramacion, desde_fh, duracion, eid, uid, id_usuario_creo, fecha_creo, active) " &
                           "values (@o, @u, 3, date_add(now(), interval -3 hour), 2, '01', uuid(), 1, now(), 1)", "@o", l_int_ot, "@u", INT_TECNICO)
        End If
        Return l_int_ot
    End Function

    ' Una actividad del catálogo (tipo 3); devuelve su id.
    Private Shared Function f_int_actividad(p_str_nombre As String) As Integer
        f_int_ejecutar("insert into cat_tipoCatalogo (id, tipocatalogo, eid, uid, id_usuario_creo, fecha_creo) select 3, 'Actividades', '01', uuid(), 1, now() from dual where not exists (select 1 from cat_tipoCatalogo where id = 3)")
        Dim l_int_sub = f_int_insertar("insert into cat_subtipoCatalogo (subtipoCatalogo, id_tipoCatalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Mano de obra', 3, '01', uuid(), 1, now())")
        Dim l_int = f_int_insertar("insert into cat_catalogo (catalogo, id_subtipocatalogo, precioVenta, eid, uid, id_usuario_creo, fecha_creo) values (@n, @s, 1000, '01', uuid(), 1, now())", "@n", p_str_nombre, "@s", l_int_sub)
        f_int_ejecutar("insert into [cat_catalogo.actividad] (id, eid, uid, id_usuario_creo, fecha_creo) values (@i, '01', uuid(), 1, now())", "@i", l_int)
        Return l_int
    End Function

    Private Shared Function f_obj_boton(p_obj_nav As Navegador, p_obj As Respuesta, p_str_boton As String, ParamArray p_str_pares As String()) As Respuesta
        Return f_obj_ok(p_obj_nav.f_seguir(p_obj_nav.f_clic_boton(p_obj.a_str_html, p_obj.a_str_url, p_str_boton, f_dic_campos(p_obj.a_str_html, p_str_pares))))
    End Function

    ' Elige en una lista que hace postback.
    Private Shared Function f_obj_elegir(p_obj_nav As Navegador, p_obj As Respuesta, p_str_lista As String, p_str_valor As String) As Respuesta
        Dim l_str = Navegador.f_str_nombre(p_obj.a_str_html, p_str_lista)
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str, New Dictionary(Of String, String) From {{l_str, p_str_valor}}))
    End Function

    ' El menú móvil abre desde la entrada de prueba y lleva a la programación, las solicitudes (abiertas y la nueva), las OT, las
    ' requisiciones y el menú comercial con la cotización, mis cotizaciones y los clientes.
    <Fact>
    Public Sub menu_LlevaALasPaginas()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/app/menu.aspx", INT_TECNICO))
            For Each l_str In {"../srv/programacion.aspx", "../srv/sols.aspx", "../srv/ots.aspx", "menuComercial.aspx", "../inv/rq_confirm.aspx"}
                Assert.Contains("href=""" & l_str & """", l_obj.a_str_html)
                f_obj_ok(l_obj_nav.f_get("/mob/app/" & l_str))
            Next
            ' La solicitud nueva se crea en la página de solicitudes (documentos), donde el técnico tiene el botón de nuevo.
            Assert.Contains("href=""../../forms/doc/doc_documento_solicitud.aspx""", l_obj.a_str_html)
            Assert.Contains("imbNuevo", f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_solicitud.aspx")).a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/app/menuComercial.aspx"))
            For Each l_str In {"../com/nuevaCotizacion.aspx", "../com/misCots.aspx", "../com/cliente.aspx"}
                Assert.Contains("href=""" & l_str & """", l_obj.a_str_html)
                f_obj_ok(l_obj_nav.f_get("/mob/app/" & l_str))
            Next
        End Using
    End Sub

    ' El calendario lleva al día, que lista la programación del técnico con su OT y el enlace para reportarla; la lista de sus OT
    ' también la tiene.
    <Fact>
    Public Sub programacion_VerElDia()
        Dim l_int_ot = f_int_ot()
        Dim l_dat = CDate(f_obj_escalar("select desde_fh from ort_programacion where [id_documento.ot] = @o", "@o", l_int_ot))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/srv/programacion.aspx", INT_TECNICO))
            Dim l_int_dia = (l_dat.Date - New Date(2000, 1, 1)).Days
            l_obj = f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, "cld", Nothing, CStr(l_int_dia))))
            Assert.Contains("programacionXdia.aspx", l_obj.a_str_url)
            Assert.Contains("OT.aspx?id=" & l_int_ot, l_obj.a_str_html)
            Assert.Contains("rep_1.aspx?ot=" & l_int_ot, l_obj.a_str_html)
            ' Sus OT (las programadas al técnico) también la listan.
            Assert.Contains("OT.aspx?id=" & l_int_ot & """", f_obj_ok(l_obj_nav.f_get("/mob/srv/ots.aspx")).a_str_html)
        End Using
    End Sub
    ' La página a la que se llegó debe ser p_str_url (si no, la prueba falla con el texto de la página).
    Private Shared Sub s_en(p_obj As Respuesta, p_str_url As String)
        Assert.True(p_obj.a_str_url.Contains(p_str_url), p_obj.ToString() & vbLf & Navegador.f_str_sin_etiquetas(p_obj.a_str_html))
    End Sub

    ' El nombre de la casilla de una CheckBoxList cuyo valor es p_str_valor.
    Private Shared Function f_str_casilla(p_str_html As String, p_str_lista As String, p_str_valor As String) As String
        Return Regex.Match(p_str_html, "name=""([^""]*" & p_str_lista & "\$\d+)"" value=""" & p_str_valor & """").Groups(1).Value
    End Function

    ' Paso 1 del reporte de la OT: ayer de 8:00 a 10:00, la actividad y los trabajos.
    Private Shared Function f_obj_paso1(p_obj_nav As Navegador, p_int_ot As Integer, p_int_actividad As Integer) As Respuesta
        Dim l_obj = f_obj_ok(f_obj_entrar(p_obj_nav, "/mob/srv/rep_1.aspx?ot=" & p_int_ot, INT_TECNICO))
        Dim l_dat = Date.Today.AddDays(-1)
        Dim l_dic = f_dic_campos(l_obj.a_str_html, "drpDia", CStr(l_dat.Day), "drpMes", CStr(l_dat.Month), "drpAno", CStr(l_dat.Year), "drpHora", "8", "drpMinuto", "0", "drpHora2", "10", "drpMinuto2", "0", "txt_trabajos", "Cambio de filtro")
        l_dic(f_str_casilla(l_obj.a_str_html, "cblActividades", CStr(p_int_actividad))) = CStr(p_int_actividad)
        Return p_obj_nav.f_seguir(p_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", l_dic))
    End Function

    ' El reporte paso a paso: actividades y horas, el fin de cada actividad, las fallas, el horómetro, el gasto, la lista de
    ' chequeo y el estado de la OT.
    <Fact>
    Public Sub reporte_PasoAPaso()
        Dim l_int_ot = f_int_ot()
        Dim l_int_actividad = f_int_actividad("Revisión " & l_int_ot)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_paso1(l_obj_nav, l_int_ot, l_int_actividad))
            s_en(l_obj, "rep_2.aspx?r=")
            Dim l_int_r = CInt(f_obj_escalar("select id from ort_reporteTecnico where [id_documento.ot] = @o", "@o", l_int_ot))
            Assert.Equal("Cambio de filtro", CStr(f_obj_escalar("select trabajos from ort_reporteTecnico where id = @r", "@r", l_int_r)))
            Assert.Equal(2D, CDec(f_obj_escalar("select duracion from ort_programacion where id_reporteTecnico = @r and [id_catalogo.actividad] = @a and id_usuario = @u", "@r", l_int_r, "@a", l_int_actividad, "@u", INT_TECNICO)))
            ' Paso 2: la actividad termina a las 9:30.
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAceptar", "grvTiempos$ctl02$txtCantidad", "09:30")
            s_en(l_obj, "rep_3.aspx?r=" & l_int_r)
            Assert.Equal(1.5D, CDec(f_obj_escalar("select duracion from ort_programacion where id_reporteTecnico = @r", "@r", l_int_r)))
            ' Paso 3: la falla encontrada queda en la trazabilidad del equipo; sigue el horómetro (la OT tiene equipo).
            Dim l_int_falla = f_int_insertar("insert into equ_falla (falla, equ_tipofalla_tipofalla, eid, uid, id_usuario_creo, fecha_creo) values ('Fuga', 'Mecánica', '01', uuid(), 1, now())")
            f_int_ejecutar("insert into equ_estadoEquipo (estadoequipo, eid, uid, id_usuario_creo, fecha_creo) select 'Operativo', '01', uuid(), 1, now() from dual where not exists (select 1 from equ_estadoEquipo)")
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/srv/rep_3.aspx?r=" & l_int_r))
            Dim l_dic = f_dic_campos(l_obj.a_str_html)
            l_dic(f_str_casilla(l_obj.a_str_html, "cblFallas", CStr(l_int_falla))) = CStr(l_int_falla)
            l_obj = f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", l_dic)))
            s_en(l_obj, "rep_5.aspx?r=" & l_int_r)
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from equ_trazabilidad t join dis_evento e on e.id = t.id_evento where t.id_reporteTecnico = @r and e.id_falla = @f and t.active = 1", "@r", l_int_r, "@f", l_int_falla)))
            ' Horómetro del equipo.
            Dim l_dat = Date.Today.AddDays(-1)
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAceptar", "txthorometro", "1234", "drp_estado", CStr(f_obj_escalar("select min(id) from equ_estadoEquipo")),
                                "drpDia", CStr(l_dat.Day), "drpMes", CStr(l_dat.Month), "drpAno", CStr(l_dat.Year), "drpHora", "10", "drpMinuto", "0")
            s_en(l_obj, "rep_4.aspx?r=" & l_int_r)
            Assert.Equal(1234D, CDec(f_obj_escalar("select horometroActual from equ_equipo e join doc_documento d on d.id_equipo = e.id where d.id = @o", "@o", l_int_ot)))
            ' Paso de gastos: un insumo con su valor, y legalizar lleva a la lista de chequeo.
            f_int_ejecutar("insert into cat_tipoCatalogo (id, tipocatalogo, eid, uid, id_usuario_creo, fecha_creo) select 6, 'Otros insumos', '01', uuid(), 1, now() from dual where not exists (select 1 from cat_tipoCatalogo where id = 6)")
            Dim l_int_otro = f_int_insertar("insert into cat_subtipoCatalogo (subtipoCatalogo, id_tipoCatalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Viáticos', 6, '01', uuid(), 1, now()); " &
                                            "insert into cat_catalogo (catalogo, id_subtipocatalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Viáticos', last_insert_id(), '01', uuid(), 1, now())")
            f_int_ejecutar("insert into [cat_catalogo.otro] (id, eid, uid, id_usuario_creo, fecha_creo) values (@i, '01', uuid(), 1, now())", "@i", l_int_otro)
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/srv/rep_4.aspx?r=" & l_int_r))
            f_obj_elegir(l_obj_nav, l_obj, "drp_otro", CStr(l_int_otro))
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/srv/rep_4.aspx?r=" & l_int_r))
            Dim l_int_gasto = CInt(f_obj_escalar("select id_gasto from ort_reporteTecnico where id = @r", "@r", l_int_r))
            Assert.True(l_int_gasto > 0, Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAceptar", "grd_detalleGasto$ctl02$txt_valor", "50000", "grd_detalleGasto$ctl02$txt_cantidad", "2")
            l_obj = f_obj_boton(l_obj_nav, l_obj, "bti_aprobar")
            s_en(l_obj, "rep_6.aspx?r=" & l_int_r)
            Assert.Equal(100000D, CDec(f_obj_escalar("select valor from gas_gasto where id = @g", "@g", l_int_gasto)))
            ' Estado: cerrar la OT con notas.
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/srv/estado.aspx?r=" & l_int_r))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAceptar", "drpEstado", CStr(f_int_estado(2, "CER")), "txt_notas", "Equipo operando")
            Assert.Equal(f_int_estado(2, "CER"), CInt(f_obj_escalar("select id_estadoTipoDocumento from doc_documento where id = @o", "@o", l_int_ot)))
            Assert.Equal("Equipo operando", CStr(f_obj_escalar("select notas from doc_documento_estadoTipoDocumento where id_documento = @o order by id desc limit 1", "@o", l_int_ot)))
        End Using
    End Sub
    ' Desde la solicitud se crea la OT (subtipo y tipo de servicio) y se avisa su estado por correo al cliente.
    <Fact>
    Public Sub ot_CrearDesdeLaSolicitud()
        Dim l_int_ot = f_int_ot(False)
        Dim l_int_sol = CInt(f_obj_escalar("select id_documento from doc_documento where id = @o", "@o", l_int_ot))
        s_borrar_correos()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/srv/sol.aspx?id=" & l_int_sol, INT_TECNICO))
            Assert.Contains("OT.aspx?sol=" & l_int_sol, l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/srv/OT.aspx?sol=" & l_int_sol))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "txtDiagnostico", "No enciende")
            Dim l_dtt = f_dtt_consulta("select id, id_tipodocumento, id_estadoTipoDocumento from doc_documento where id_documento = @s and id <> @o", "@s", l_int_sol, "@o", l_int_ot)
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal(2, CInt(l_dtt.Rows(0)("id_tipodocumento")))
            Assert.Equal(CInt(f_obj_escalar("select id from doc_estadoTipoDocumento where id_tipoDocumento = 2 and active = 1 order by orden, id limit 1")), CInt(l_dtt.Rows(0)("id_estadoTipoDocumento")))
            Assert.Equal("No enciende", CStr(f_obj_escalar("select diagnosticoInicial from [doc_documento.ot] where id = @i", "@i", l_dtt.Rows(0)("id"))))
            Assert.Equal("OT - " & CStr(f_obj_escalar("select documento_numero from doc_documento where id = @i and documento_numero > 0 and (select count(*) from doc_documento_estadoTipoDocumento h where h.id_documento = @i) = 1", "@i", l_dtt.Rows(0)("id"))),
                         Navegador.f_str_texto(l_obj.a_str_html, "lbl_nuevaOT"))
            Assert.Contains(f_lst_esperar_correos(), Function(c) c.a_str_para.Contains("cliente@ejemplo.com"))
        End Using
    End Sub

    ' Las dos OT de la semilla tienen cliente y sucursal: desde su página, Programar (con su cliente) programa al técnico y
    ' Reportar (con su cliente) lleva al paso 1, que crea el reporte.
    <Fact>
    Public Sub ot_DeLaSemillaSeProgramaYSeReporta()
        Dim l_int_actividad = f_int_actividad("Revisión de la semilla")
        Dim l_dat = Date.Today.AddDays(4)
        Using l_obj_nav As New Navegador()
            For Each l_int_numero In {501, 502}
                Dim l_dtt = f_dtt_consulta("select d.id, t.tercero from doc_documento d join ter_tercero t on t.id = d.id_tercero_cliente join ter_sucursal s on s.id = d.id_sucursal and s.id_tercero = t.id " &
                                           "where d.prefijo = 'OT' and d.documento_numero = @n and d.id_tipodocumento = 2", "@n", l_int_numero)
                Dim l_int_ot = CInt(l_dtt.Rows(0)("id"))
                Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/srv/OT.aspx?id=" & l_int_ot, INT_TECNICO))
                Assert.Contains("/interfaces/servicio/reporte.aspx?idot=" & l_int_ot & "&amp;type=mob""", l_obj.a_str_html)
                Assert.Contains("href=""programarOT.aspx?ot=" & l_int_ot & """", l_obj.a_str_html)
                l_obj = f_obj_ok(l_obj_nav.f_get("/mob/srv/programarOT.aspx?ot=" & l_int_ot))
                Assert.Equal(CStr(l_dtt.Rows(0)("tercero")), Navegador.f_str_texto(l_obj.a_str_html, "lblCliente"))
                Dim l_dic = f_dic_campos(l_obj.a_str_html, "drpDia", CStr(l_dat.Day), "drpMes", CStr(l_dat.Month), "drpAno", CStr(l_dat.Year), "drpHora", CStr(l_int_numero - 487), "drpMinuto", "0",
                                         "drpHora2", CStr(l_int_numero - 486), "drpMinuto2", "0")
                l_dic(f_str_casilla(l_obj.a_str_html, "cbl_tecnicos", CStr(INT_TECNICO))) = CStr(INT_TECNICO)
                f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", l_dic)))
                Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from ort_programacion where [id_documento.ot] = @o and id_usuario = @u and desde_fh = @d", "@o", l_int_ot, "@u", INT_TECNICO, "@d", l_dat.AddHours(l_int_numero - 487))))
                l_obj = f_obj_ok(l_obj_nav.f_get_siguiendo("/interfaces/servicio/reporte.aspx?idot=" & l_int_ot & "&type=mob"))
                s_en(l_obj, "rep_1.aspx?ot=" & l_int_ot)
                Assert.Equal(CStr(l_dtt.Rows(0)("tercero")), Navegador.f_str_texto(l_obj.a_str_html, "lblCliente"))
                s_en(f_obj_ok(f_obj_paso1(l_obj_nav, l_int_ot, l_int_actividad)), "rep_2.aspx?r=")
                Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from ort_reporteTecnico where [id_documento.ot] = @o", "@o", l_int_ot)))
            Next
        End Using
    End Sub

    ' Reportar de la OT lleva al paso 1 en la dirección que el técnico abrió: en 127.0.0.1 y en localhost.
    <Fact>
    Public Sub ot_ReportarEnElHostAbierto()
        Dim l_int_ot = f_int_ot()
        For Each l_str_sitio In {Sitio.a_str_url, Sitio.a_str_url.Replace("127.0.0.1", "localhost")}
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_ok(l_obj_nav.f_get_siguiendo(l_str_sitio & "/pruebas/entrar.aspx?u=" & INT_TECNICO & "&url=" & Uri.EscapeDataString("/mob/srv/OT.aspx?id=" & l_int_ot)))
                Dim l_str_reportar = WebUtility.HtmlDecode(Regex.Match(l_obj.a_str_html, "href=""([^""]*/interfaces/servicio/reporte\.aspx[^""]*)""").Groups(1).Value)
                Assert.StartsWith(l_str_sitio & "/", l_str_reportar)
                s_en(f_obj_ok(l_obj_nav.f_get_siguiendo(l_str_reportar)), l_str_sitio & "/mob/srv/rep_1.aspx?ot=" & l_int_ot)
            End Using
        Next
    End Sub

    ' Programar técnicos en la OT deja su programación y su cita en archivos/temp; otra que se cruza se explica y no se guarda.
    <Fact>
    Public Sub ot_ProgramarTecnicos()
        Dim l_int_ot = f_int_ot(False)
        Dim l_dat = Date.Today.AddDays(2)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/srv/programarOT.aspx?ot=" & l_int_ot, INT_TECNICO))
            Dim l_str_fecha = {"drpDia", CStr(l_dat.Day), "drpMes", CStr(l_dat.Month), "drpAno", CStr(l_dat.Year), "drpHora", "8", "drpMinuto", "0", "drpHora2", "10", "drpMinuto2", "0"}
            Dim l_dic = f_dic_campos(l_obj.a_str_html, l_str_fecha)
            l_dic(f_str_casilla(l_obj.a_str_html, "cbl_tecnicos", CStr(INT_TECNICO))) = CStr(INT_TECNICO)
            Dim l_obj2 = f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", l_dic)))
            Dim l_int_prog = CInt(f_obj_escalar("select id from ort_programacion where [id_documento.ot] = @o and id_usuario = @u and desde_fh = @d and duracion = 2", "@o", l_int_ot, "@u", INT_TECNICO, "@d", l_dat.AddHours(8)))
            Assert.True(File.Exists(Path.Combine(a_str_sitio, "archivos", "temp", "programacion_" & l_int_prog & ".ics")))
            ' La misma hora en otra OT se cruza.
            Dim l_int_ot2 = f_int_ot(False)
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/srv/programarOT.aspx?ot=" & l_int_ot2))
            l_dic = f_dic_campos(l_obj.a_str_html, l_str_fecha)
            l_dic(f_str_casilla(l_obj.a_str_html, "cbl_tecnicos", CStr(INT_TECNICO))) = CStr(INT_TECNICO)
            l_obj = f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", l_dic)))
            Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from ort_programacion where [id_documento.ot] = @o", "@o", l_int_ot2)))
            Assert.Contains("cnico de pruebas", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            ' El 31 de febrero no existe: queda el aviso de la fecha y nada se programa.
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/srv/programarOT.aspx?ot=" & l_int_ot2))
            l_dic = f_dic_campos(l_obj.a_str_html, "drpDia", "31", "drpMes", "2", "drpAno", CStr(l_dat.Year), "drpHora", "8", "drpMinuto", "0", "drpHora2", "10", "drpMinuto2", "0")
            l_dic(f_str_casilla(l_obj.a_str_html, "cbl_tecnicos", CStr(INT_TECNICO))) = CStr(INT_TECNICO)
            l_obj = f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", l_dic)))
            Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from ort_programacion where [id_documento.ot] = @o", "@o", l_int_ot2)))
            Assert.NotEqual("", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
        End Using
    End Sub

    ' Editar una programación del día la mueve de hora con su comentario y rehace su cita en archivos/temp.
    <Fact>
    Public Sub programacion_Editar()
        Dim l_int_ot = f_int_ot(False)
        Dim l_dat = Date.Today.AddDays(3)
        Dim l_int_prog = f_int_insertar("insert into ort_programacion ([id_documento.ot], id_usuario, id_tipoProgramacion, desde_fh, duracion, eid, uid, id_usuario_creo, fecha_creo, active) values (@o, @u, 3, @d, 1, '01', uuid(), 1, now(), 1)",
                                        "@o", l_int_ot, "@u", INT_TECNICO, "@d", l_dat.AddHours(7))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/srv/programacionID.aspx?id=" & l_int_prog, INT_TECNICO))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAceptar", "drpDia", CStr(l_dat.Day), "drpMes", CStr(l_dat.Month), "drpAno", CStr(l_dat.Year), "drpHora", "14", "drpMinuto", "0",
                                "drpHora2", "16", "drpMinuto2", "30", "txt_comentario", "Cliente pide la tarde")
            s_en(l_obj, "/mob/srv/programacion.aspx")
            Dim l_dtt = f_dtt_consulta("select desde_fh, duracion, comentario from ort_programacion where id = @p", "@p", l_int_prog)
            Assert.Equal(l_dat.AddHours(14), CDate(l_dtt.Rows(0)("desde_fh")))
            Assert.Equal(2.5D, CDec(l_dtt.Rows(0)("duracion")))
            Assert.Equal("Cliente pide la tarde", CStr(l_dtt.Rows(0)("comentario")))
            Assert.True(File.Exists(Path.Combine(a_str_sitio, "archivos", "temp", "programacion_" & l_int_prog & ".ics")))
        End Using
    End Sub

    ' Reportar una OT sin técnico programado no crea el reporte y lo dice.
    <Fact>
    Public Sub reporte_SinTecnico()
        Dim l_int_ot = f_int_ot(False)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_paso1(l_obj_nav, l_int_ot, f_int_actividad("Revisión " & l_int_ot)))
            s_en(l_obj, "rep_1.aspx")
            Assert.Contains("no tiene técnico programado", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from ort_reporteTecnico where [id_documento.ot] = @o", "@o", l_int_ot)))
        End Using
    End Sub
    ' Imprimir la solicitud y la OT: sus enlaces llevan el formato de documentos de la semilla (formatoOT) y dan el PDF con
    ' los datos de cada documento (su id, número y cliente).
    <Fact>
    Public Sub imprimir_SolicitudYOTConElFormato()
        Dim l_int_ot = f_int_ot(False)
        Dim l_int_sol = CInt(f_obj_escalar("select id_documento from doc_documento where id = @o", "@o", l_int_ot))
        Dim l_str_r = CStr(f_obj_escalar("select id from rep_reporte where reporte_codigo = 'formatos/documento'"))
        Using l_obj_nav As New Navegador()
            For Each l_int_doc In {l_int_sol, l_int_ot}
                Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, If(l_int_doc = l_int_sol, "/mob/srv/sol.aspx?id=", "/mob/srv/OT.aspx?id=") & l_int_doc, INT_TECNICO))
                Dim l_grp = Regex.Match(l_obj.a_str_html, "href=""\.\./\.\./(forms/rep/exportarReporte\.aspx\?r=(\w*)&amp;[^""]*)""").Groups
                Assert.Equal(l_str_r, l_grp(2).Value)
                Dim l_str_pdf = f_obj_ok(l_obj_nav.f_get("/" & l_grp(1).Value.Replace("&amp;", "&"))).a_str_html
                Assert.StartsWith("%PDF", l_str_pdf)
                Assert.Contains("(" & l_int_doc & " | 01 | " & CStr(f_obj_escalar("select concat(prefijo, '-', documento_numero, ' | ', t.tercero) from doc_documento d join ter_tercero t on t.id = d.id_tercero_cliente where d.id = @d", "@d", l_int_doc)), l_str_pdf)
            Next
        End Using
    End Sub

    ' El reporte paso a paso de una OT sin equipo creada en el móvil: rep_1 la abre, los pasos siguen hasta la lista de chequeo
    ' (rep_6) y el estado la cierra.
    <Fact>
    Public Sub reporte_OTSinEquipo()
        Dim l_intV = f_intV_cliente("Cliente " & f_str_unico())
        Dim l_int_sol = f_int_documento(1, "NUE", l_intV, 0)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_boton(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/srv/OT.aspx?sol=" & l_int_sol, INT_TECNICO)), "btnCrear", "txtDiagnostico", "Sin equipo")
            Dim l_int_ot = CInt(f_obj_escalar("select id from doc_documento where id_documento = @s", "@s", l_int_sol))
            f_int_ejecutar("insert into ort_programacion ([id_documento.ot], id_usuario, id_tipoProgramacion, desde_fh, duracion, eid, uid, id_usuario_creo, fecha_creo, active) " &
                           "values (@o, @u, 3, date_add(now(), interval -3 hour), 2, '01', uuid(), 1, now(), 1)", "@o", l_int_ot, "@u", INT_TECNICO)
            l_obj = f_obj_ok(f_obj_paso1(l_obj_nav, l_int_ot, f_int_actividad("Visita " & l_int_ot)))
            Dim l_int_r = CInt(f_obj_escalar("select id from ort_reporteTecnico where [id_documento.ot] = @o", "@o", l_int_ot))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAceptar", "grvTiempos$ctl02$txtCantidad", "09:30")
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAceptar")
            s_en(l_obj, "rep_4.aspx?r=" & l_int_r)
            Assert.Contains("rep_6.aspx?r=" & l_int_r, l_obj.a_str_html)
            Dim l_int_lista = f_int_insertar("insert into cat_pruebaCheckList (pruebaCheckList, eid, uid, id_usuario_creo, fecha_creo) values ('Visita', '01', uuid(), 1, now())")
            f_int_ejecutar("insert into cat_pruebaCheckList_atributo (id_atributo, id_pruebaCheckList, eid, uid, id_usuario_creo, fecha_creo) values (@a, @l, '01', uuid(), 1, now())", "@l", l_int_lista,
                           "@a", f_int_insertar("insert into cat_atributo (atributo, id_tipoAtributo, id_seccionAtributo, eid, uid, id_usuario_creo, fecha_creo) values ('Aseo', 1, 1, '01', uuid(), 1, now())"))
            l_obj = f_obj_elegir(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/mob/srv/rep_6.aspx?r=" & l_int_r)), "drp_checkList", CStr(l_int_lista))
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, "gri_check", Nothing, "Select$0"))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAceptar", "dtlDatos$ctl01$txtValor", "Bien")
            s_en(l_obj, "estado.aspx?r=" & l_int_r)
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAceptar", "drpEstado", CStr(f_int_estado(2, "CER")), "txt_notas", "Atendida")
            Assert.Equal(f_int_estado(2, "CER"), CInt(f_obj_escalar("select id_estadoTipoDocumento from doc_documento where id = @o", "@o", l_int_ot)))
        End Using
    End Sub

    ' Buscar un serial que no está ofrece crear el equipo; el equipo nuevo (sucursal y modelo de sus búsquedas, horómetro y fecha
    ' de lectura) queda en la OT y en su trazabilidad.
    <Fact>
    Public Sub equipo_BuscarYCrear()
        Dim l_int_ot = f_int_ot()
        Dim l_int_suc = CInt(f_obj_escalar("select id_sucursal from doc_documento where id = @o", "@o", l_int_ot))
        Dim l_int_modelo = CInt(f_obj_escalar("select e.[id_catalogo.equipo] from equ_equipo e join doc_documento d on d.id_equipo = e.id where d.id = @o", "@o", l_int_ot))
        Dim l_str_serial = "N-" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/equ/buscarEquipo.aspx?id=" & l_int_ot, INT_TECNICO))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "bti_aceptar", "txt_serial", l_str_serial)
            Assert.DoesNotContain("bti_okSeleccionar", l_obj.a_str_html)
            Assert.Contains("nuevoEquipo.aspx?id=" & l_int_ot, l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/equ/nuevoEquipo.aspx?id=" & l_int_ot))
            ' La búsqueda de sucursales lista las del cliente de la OT que contienen lo escrito.
            l_obj = f_obj_boton(l_obj_nav, l_obj, "bus_sucursal$bti", "bus_sucursal$txt", "Sede")
            Assert.Matches("<option[^>]*value=""" & l_int_suc & """>Sede ", l_obj.a_str_html)
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "bus_sucursal$drp", CStr(l_int_suc), "bus_modelo$drp", CStr(l_int_modelo), "txt_serial", l_str_serial, "txt_direccion", "Planta 2",
                                "txt_horometro", "150", "fecha_mobile1$drpDia", "5", "fecha_mobile1$drpMes", "6", "fecha_mobile1$drpAno", CStr(Date.Today.Year), "fecha_mobile1$drpHora", "10", "fecha_mobile1$drpMinuto", "15", "chb_uptot", "on")
            s_en(l_obj, "/mob/srv/OT.aspx?id=" & l_int_ot)
            Dim l_dtt = f_dtt_consulta("select id, horometroActual, ultimaLectura_fh, id_sucursal from equ_equipo where equipo_serial = @s", "@s", l_str_serial)
            Assert.Equal(1, l_dtt.Rows.Count)
            Assert.Equal(150D, CDec(l_dtt.Rows(0)("horometroActual")))
            Assert.Equal(New Date(Date.Today.Year, 6, 5, 10, 15, 0), CDate(l_dtt.Rows(0)("ultimaLectura_fh")))
            Assert.Equal(CInt(l_dtt.Rows(0)("id")), CInt(f_obj_escalar("select id_equipo from view_doc_documento_ot where id = @o", "@o", l_int_ot)))
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from equ_trazabilidad where id_equipo = @e and horometro = 150", "@e", l_dtt.Rows(0)("id"))))
        End Using
    End Sub
    ' La cotización: se crea para el cliente y su sucursal y avisa su estado por correo; se le agrega un elemento del catálogo,
    ' se guardan cantidad, valor y descuento con sus totales, y una línea sin cantidad no se guarda. Si el correo falla, la
    ' cotización queda creada una sola vez y el error se muestra.
    <Fact>
    Public Sub cotizacion_CrearConItemsYCorreo()
        Dim l_intV = f_intV_cliente("Cliente " & Guid.NewGuid.ToString("N").Substring(0, 6))
        Dim l_str_codigo = "R" & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim l_int_cat = f_int_insertar("insert into cat_catalogo (catalogo, codigoInventario, precioVenta, eid, uid, id_usuario_creo, fecha_creo) values ('Filtro de aire', @c, 1000, '01', uuid(), 1, now())", "@c", l_str_codigo)
        s_borrar_correos()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/com/nuevaCotizacion.aspx?ter=" & l_intV(0), INT_TECNICO))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "drpSucursal", CStr(l_intV(1)), "txt_asunto", "Cambio de filtros", "txt_contacto", "Ana", "txt_email", "ana@ejemplo.com",
                                "txt_encabezado", "Según su solicitud", "txt_notas", "Validez 30 días")
            Dim l_int_cot = CInt(f_obj_escalar("select id from doc_documento where id_tercero_cliente = @t", "@t", l_intV(0)))
            s_en(l_obj, "nuevoItem.aspx?doc=" & l_int_cot)
            Assert.Equal("4|1", CStr(f_obj_escalar("select concat(id_tipodocumento, '|', documento_numero > 0) from doc_documento where id = @d", "@d", l_int_cot)))
            Assert.Equal("Según su solicitud", CStr(f_obj_escalar("select encabezado from [doc_documento.cotizacion] where id = @d", "@d", l_int_cot)))
            Assert.Contains(f_lst_esperar_correos(), Function(c) c.a_str_para.Contains("cliente@ejemplo.com"))
            ' Agregar el elemento buscado.
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btn_buscarCatalogo", "txt_buscarCatalogo", l_str_codigo)
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAgregar", "drpCatalogo", CStr(l_int_cat))
            s_en(l_obj, "itemCot.aspx?doc=" & l_int_cot)
            Dim l_int_item = CInt(f_obj_escalar("select id from doc_itemDocumento where id_documento = @d and id_catalogo = @c and active = 1", "@d", l_int_cot, "@c", l_int_cat))
            ' Cantidad 3, valor 1000 y 10 % de descuento: subtotal planeado 2700.
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "grv_items$ctl02$txt_cantidad", "3", "grv_items$ctl02$txt_valor", "1000", "grv_items$ctl02$txt_descuento", "10")
            Assert.Equal(3D, CDec(f_obj_escalar("select cantidadPlaneado from doc_itemDocumento where id = @i", "@i", l_int_item)))
            Assert.Equal(2700D, CDec(f_obj_escalar("select subtotalPlaneado from doc_documento where id = @d", "@d", l_int_cot)))
            ' Sin cantidad la línea no se guarda.
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "grv_items$ctl02$txt_cantidad", "0", "grv_items$ctl02$txt_valor", "1000", "grv_items$ctl02$txt_descuento", "10")
            Assert.Equal(3D, CDec(f_obj_escalar("select cantidadPlaneado from doc_itemDocumento where id = @i", "@i", l_int_item)))
            Assert.Equal(2700D, CDec(f_obj_escalar("select subtotalPlaneado from doc_documento where id = @d", "@d", l_int_cot)))
            ' Mis cotizaciones la lista.
            Assert.Contains("itemCot.aspx?doc=" & l_int_cot, f_obj_ok(l_obj_nav.f_get("/mob/com/misCots.aspx")).a_str_html)
            ' Un cliente con el correo mal escrito: la cotización se crea una vez, el botón queda inhabilitado y el error del correo se ve.
            Dim l_intV2 = f_intV_cliente("Cliente " & Guid.NewGuid.ToString("N").Substring(0, 6))
            f_int_ejecutar("update ter_tercero set email = 'ventas sin arroba' where id = @t", "@t", l_intV2(0))
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/com/nuevaCotizacion.aspx?ter=" & l_intV2(0)))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "drpSucursal", CStr(l_intV2(1)), "txt_asunto", "Cambio de filtros", "txt_contacto", "Ana",
                                "txt_encabezado", "Según su solicitud", "txt_notas", "Validez 30 días")
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from doc_documento where id_tercero_cliente = @t", "@t", l_intV2(0))))
            Assert.Contains("disabled", Navegador.f_dic_elemento(l_obj.a_str_html, "btnCrear").Keys)
            Assert.NotEqual("", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
        End Using
    End Sub
    ' El cliente nuevo queda con su sucursal y con el técnico como contacto, y abre su cotización; su ficha lo muestra. Un NIT
    ' que ya existe no se repite.
    <Fact>
    Public Sub cliente_CrearYVer()
        Dim l_str_nit = "NIT" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim l_str_zona = CStr(f_obj_escalar("select min(id) from gen_zona"))
        Dim l_str_nat = CStr(f_obj_escalar("select min(id) from ter_naturalezaTercero"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/com/cliente.aspx", INT_TECNICO))
            Dim l_strV = {"txt_cliente", "Talleres " & l_str_nit, "txt_nit", l_str_nit, "drp_zona", l_str_zona, "drp_naturaleza", l_str_nat, "txt_telefono", "3001234567", "txt_email", "t@ejemplo.com"}
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", l_strV)
            Dim l_int_ter = CInt(f_obj_escalar("select id from ter_tercero where tercero_nit = @n", "@n", l_str_nit))
            s_en(l_obj, "nuevaCotizacion.aspx?ter=" & l_int_ter)
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from ter_sucursal where id_tercero = @t", "@t", l_int_ter)))
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from ter_contacto where id_tercero = @t and id_usuario = @u", "@t", l_int_ter, "@u", INT_TECNICO)))
            Assert.Contains(l_str_nit, Navegador.f_str_sin_etiquetas(f_obj_ok(l_obj_nav.f_get("/mob/com/detalleCliente.aspx?id=" & l_int_ter)).a_str_html))
            ' El mismo NIT otra vez.
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/com/cliente.aspx"))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", l_strV)
            Assert.Contains("Talleres " & l_str_nit, Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from ter_tercero where tercero_nit = @n", "@n", l_str_nit)))
        End Using
    End Sub
    ' Cambio de estado de una cotización con notas y su aprobación (aprobarCot); guardarla antes (versión 2) no le cambia la
    ' versión.
    <Fact>
    Public Sub estado_CambiarYAprobarCotizacion()
        Dim l_intV = f_intV_cliente("Cliente " & Guid.NewGuid.ToString("N").Substring(0, 6))
        Dim l_int_cot = f_int_insertar("insert into doc_documento (prefijo, documento_numero, id_subtipoDocumento, id_estadoTipoDocumento, id_tercero_cliente, id_sucursal, eid, uid, id_usuario_creo, fecha_creo, active) " &
                                       "values ('COT', 7, @s, @e, @c, @u, '01', uuid(), 1, now(), 1)", "@s", f_int_subtipo(4), "@e", f_int_estado(4, "NUE"), "@c", l_intV(0), "@u", l_intV(1))
        f_int_ejecutar("insert into [doc_documento.cotizacion] (id, version, eid, uid, id_usuario_creo, fecha_creo) values (@i, 2, '01', uuid(), 1, now())", "@i", l_int_cot)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/com/nuevaCotizacion.aspx?id=" & l_int_cot, INT_TECNICO))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "txt_asunto", "Cambio de filtros", "txt_encabezado", "Según su solicitud")
            Assert.Equal("2|Según su solicitud", CStr(f_obj_escalar("select concat(version, '|', encabezado) from [doc_documento.cotizacion] where id = @d", "@d", l_int_cot)))
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/app/cambiarEstado.aspx?doc=" & l_int_cot))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "drp_estados", CStr(f_int_estado(4, "ENV")), "txtNotas", "Enviada al cliente")
            s_en(l_obj, "nuevaCotizacion.aspx?id=" & l_int_cot)
            Assert.Equal(f_int_estado(4, "ENV"), CInt(f_obj_escalar("select id_estadoTipoDocumento from doc_documento where id = @d", "@d", l_int_cot)))
            Assert.Equal("Enviada al cliente", CStr(f_obj_escalar("select notas from doc_documento_estadoTipoDocumento where id_documento = @d", "@d", l_int_cot)))
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/app/cambiarEstado.aspx?doc=" & l_int_cot))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "drp_estados", CStr(f_int_estado(4, "APR")), "txtNotas", "Acepta")
            s_en(l_obj, "aprobarCot.aspx?doc=" & l_int_cot)
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btn_aprobar")
            Assert.Equal(f_int_estado(4, "APR"), CInt(f_obj_escalar("select id_estadoTipoDocumento from doc_documento where id = @d", "@d", l_int_cot)))
        End Using
    End Sub

    ' Las reglas de los estados en la OT: cerrarla sin reporte técnico y cancelarla sin notas se niegan y la dejan como está.
    <Fact>
    Public Sub estado_ReglasQueLoNiegan()
        Dim l_int_ot = f_int_ot()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/srv/OT.aspx?id=" & l_int_ot, INT_TECNICO))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "drpEstado", CStr(f_int_estado(2, "CER")))
            Assert.Contains("no tiene reportes técnicos", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/srv/OT.aspx?id=" & l_int_ot))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnCrear", "drpEstado", CStr(f_int_estado(2, "CAN")))
            Assert.Contains("El estado pide observaciones", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            Assert.Equal(f_int_estado(2, "PRO"), CInt(f_obj_escalar("select id_estadoTipoDocumento from doc_documento where id = @o", "@o", l_int_ot)))
        End Using
    End Sub

    ' Desde la OT se confirma una requisición: nace con los ítems de la OT y la lista de documentos hijos la muestra.
    <Fact>
    Public Sub documento_ConfirmarRequisicion()
        Dim l_int_ot = f_int_ot()
        Dim l_int_cat = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Empaque', '01', uuid(), 1, now())")
        f_int_ejecutar("insert into doc_itemDocumento (id_documento, id_catalogo, itemDocumento, cantidadPlaneado, eid, uid, id_usuario_creo, fecha_creo) values (@o, @c, 'Empaque', 2, '01', uuid(), 1, now())", "@o", l_int_ot, "@c", l_int_cat)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/srv/OT.aspx?id=" & l_int_ot, INT_TECNICO))
            Dim l_str_rq = "../app/doc_confirm.aspx?t=" & 9 & "&amp;ot=" & l_int_ot
            Assert.Contains(l_str_rq, l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/mob/app/doc_confirm.aspx?t=" & 9 & "&ot=" & l_int_ot))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btn_aceptar", "drp_subtipo", CStr(f_int_subtipo(9)))
            Dim l_int_rq = CInt(f_obj_escalar("select id from doc_documento where id_documento = @o and id_tipodocumento = 9", "@o", l_int_ot))
            s_en(l_obj, "/mob/inv/item.aspx?doc=" & l_int_rq)
            Assert.Equal(2D, CDec(f_obj_escalar("select cantidadPlaneado from doc_itemDocumento where id_documento = @r and id_catalogo = @c", "@r", l_int_rq, "@c", l_int_cat)))
            Assert.Contains("item.aspx?doc=" & l_int_rq, f_obj_ok(l_obj_nav.f_get("/mob/app/docsHijos.aspx?id=" & l_int_ot)).a_str_html)
        End Using
    End Sub
    ' Lista de chequeo del reporte: se agrega la lista a la OT, se elige en su grilla y el valor escrito (atributo de texto) queda
    ' en equ_equipoAtributo del equipo con la OT y la lista; guardar sigue al estado.
    <Fact>
    Public Sub reporte_ListaDeChequeo()
        Dim l_int_ot = f_int_ot()
        Dim l_int_lista = f_int_insertar("insert into cat_pruebaCheckList (pruebaCheckList, eid, uid, id_usuario_creo, fecha_creo) values ('Arranque', '01', uuid(), 1, now())")
        Dim l_int_atributo = f_int_insertar("insert into cat_atributo (atributo, id_tipoAtributo, id_seccionAtributo, eid, uid, id_usuario_creo, fecha_creo) values ('Ruido', 1, 1, '01', uuid(), 1, now())")
        f_int_ejecutar("insert into cat_pruebaCheckList_atributo (id_atributo, id_pruebaCheckList, eid, uid, id_usuario_creo, fecha_creo) values (@a, @l, '01', uuid(), 1, now())", "@a", l_int_atributo, "@l", l_int_lista)
        Using l_obj_nav As New Navegador()
            f_obj_ok(f_obj_paso1(l_obj_nav, l_int_ot, f_int_actividad("Arranque " & l_int_ot)))
            Dim l_int_r = CInt(f_obj_escalar("select id from ort_reporteTecnico where [id_documento.ot] = @o", "@o", l_int_ot))
            Dim l_obj = f_obj_elegir(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/mob/srv/rep_6.aspx?r=" & l_int_r)), "drp_checkList", CStr(l_int_lista))
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, "gri_check", Nothing, "Select$0"))
            l_obj = f_obj_boton(l_obj_nav, l_obj, "btnAceptar", "dtlDatos$ctl01$txtValor", "Normal")
            s_en(l_obj, "estado.aspx?r=" & l_int_r)
            Assert.Equal("Normal", CStr(f_obj_escalar("select v.equipoAtributo from equ_equipoAtributo v join doc_documento d on d.id = v.[id_documento.ot] and d.id_equipo = v.id_equipo " &
                                                      "where d.id = @o and v.id_atributo = @a and v.id_pruebaCheckList = @l and v.active = 1", "@o", l_int_ot, "@a", l_int_atributo, "@l", l_int_lista)))
        End Using
    End Sub
End Class
