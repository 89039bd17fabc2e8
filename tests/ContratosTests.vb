' Contratos y disponibilidad: el contrato (forms/cnt/cnt_contrato.aspx) y su visita en tres pasos (estrategia, equipos,
' información) con las visitas que genera (027); el cronograma de mantenimiento y su versión ligera (semana, día, filtro,
' detalle y corrimiento de la visita, órdenes de trabajo de las visitas por el API); la carga de visitas; la
' disponibilidad (016): el turno del equipo, el detalle y el histórico de estados del evento y las cantidades y equipos
' de la obra.

Imports System.Net.Http

Public Class ContratosTests

    Private Const STR_CRONOGRAMA As String = "/forms/cnt/cnt_cronogramaMantenimiento.aspx"

    Private Shared Function f_int_registro(p_str_tabla As String, p_str_columnas As String, ParamArray p_objV As Object()) As Integer
        Dim l_strV = p_str_columnas.Split(","c)
        Return f_int_insertar("insert into [" & p_str_tabla & "] (" & p_str_columnas & ", eid, uid, id_usuario_creo, fecha_creo, fecha_modifico) values (" &
                              String.Join(", ", l_strV.Select(Function(c, i) "@p" & i)) & ", '01', uuid(), 1, now(), now())", p_objV.SelectMany(Function(o, i) New Object() {"@p" & i, o}).ToArray)
    End Function

    ' Un equipo (del tercero y la zona dados).
    Private Shared Function f_int_equipo(p_str_nombre As String, Optional p_int_tercero As Integer = 0, Optional p_int_zona As Integer = 0) As Integer
        Return f_int_registro("equ_equipo", "equipo,equipo_serial,id_tercero,id_zona,promedioHoras", p_str_nombre, "S" & p_str_nombre, p_int_tercero, p_int_zona, 8)
    End Function

    ' Un contrato con un equipo y una visita del equipo en la fecha; devuelve el id de la visita.
    Private Shared Function f_int_visita(p_str As String, p_int_equipo As Integer, p_dat As Date, Optional p_int_tipo As Integer = 0) As Integer
        Dim l_int_contrato = f_int_registro("cnt_contrato", "contrato,contrato_numero,id_tipoContrato", "Contrato " & p_str, "N" & p_str, p_int_tipo)
        Dim l_int_ce = f_int_registro("cnt_contratoEquipo", "id_contrato,id_equipo", l_int_contrato, p_int_equipo)
        Return f_int_registro("cnt_visitaFija", "id_contratoEquipo,fecha_ff", l_int_ce, p_dat)
    End Function

    Private Shared Function f_obj_pestana(p_obj_nav As Navegador, p_obj As Respuesta, p_str_pestana As String) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_enlace(p_obj.a_str_html, p_obj.a_str_url, "lnk_" & p_str_pestana))
    End Function

    ' Elige en una búsqueda avanzada (su botón y su lista) el registro p_int_id.
    Private Shared Function f_obj_elegir(p_obj_nav As Navegador, p_obj As Respuesta, p_str_busqueda As String, p_int_id As Integer) As Respuesta
        p_obj = f_obj_clic(p_obj_nav, p_obj, p_str_busqueda & "_bti_busqueda")
        Dim l_str_nombre = Navegador.f_str_nombre(p_obj.a_str_html, p_str_busqueda & "_drpListado")
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str_nombre, New Dictionary(Of String, String) From {{l_str_nombre, CStr(p_int_id)}}))
    End Function

    ' El name de la casilla o caja p_str_id de la fila de la grilla que muestra p_str_texto.
    Private Shared Function f_str_enFila(p_str_html As String, p_str_texto As String, p_str_id As String) As String
        Dim l_str_fila = Regex.Matches(p_str_html, "<tr\b.*?</tr>", RegexOptions.Singleline).Cast(Of Match).First(Function(m) m.Value.Contains(p_str_texto) AndAlso m.Value.Contains(p_str_id)).Value
        Return Regex.Match(l_str_fila, "name=""([^""]*\$" & p_str_id & "[^""]*)""").Groups(1).Value
    End Function

    ' Del menú al contrato nuevo y, desde su pestaña Visitas, la visita: una estrategia fuera de la vigencia del contrato se
    ' rechaza; la válida pasa a los equipos del cliente, el elegido recibe sus visitas (una cada 90 días en 2027) y la
    ' información las cuenta.
    <Fact>
    Public Sub contrato_VisitaConEstrategiaEquiposEInformacion()
        Dim l_str = f_str_unico()
        Dim l_int_tercero = f_int_registro("ter_tercero", "tercero,tercero_nit", "Cliente " & l_str, l_str)
        Dim l_int_equipo = f_int_equipo("Bomba " & l_str, l_int_tercero)
        f_int_equipo("Motor " & l_str, l_int_tercero)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            For Each l_str_url In {"cnt/cnt_contrato.aspx", "cnt/cnt_cronogramaMantenimiento.aspx", "cnt/cnt_cronogramaMantenimientoLight.aspx", "dis/evento.aspx", "dis/dis_evento.aspx", "dis/dis_obra.aspx", "formNuevo.aspx?t=cgv"}
                Assert.Contains(l_str_url, l_obj.a_str_html)
            Next
            l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/cnt/cnt_contrato.aspx")), "imbNuevo")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_contrato", "Contrato " & l_str, "fld_contrato_numero", l_str, "fld_id_tercero", CStr(l_int_tercero),
                               "fld_fechaInicio_ff", "01/01/2027", "fld_fechaFin_ff", "31/12/2027")
            Dim l_int_contrato = CInt(f_obj_escalar("select id from cnt_contrato where contrato_numero = @n", "@n", l_str))
            l_obj = f_obj_pestana(l_obj_nav, l_obj, "inc_detalleVisita")
            Assert.Contains("cnt_contratoDetalleVisita.aspx?c=" & l_int_contrato, Navegador.f_dic_elemento(l_obj.a_str_html, "hyp_nueva")("href"))

            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/cnt/cnt_contratoDetalleVisita.aspx?c=" & l_int_contrato))
            Assert.Contains("Cliente:</td><td>Cliente " & l_str, l_obj.a_str_html)
            Dim l_obj_mal = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar", "txt_nombre", "Preventiva", "txt_frecuencia", "90", "fec_inicio_txt_fecha", "01/12/2026", "fec_fin_txt_fecha", "31/12/2027")
            Assert.Equal("Las fechas de la visita deben estar dentro de la vigencia del contrato.", Navegador.f_str_texto(l_obj_mal.a_str_html, "inc_estrategia_lbl_mensaje"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar", "txt_nombre", "Preventiva", "txt_frecuencia", "90", "fec_inicio_txt_fecha", "01/01/2027", "fec_fin_txt_fecha", "31/12/2027")
            Assert.Contains("Motor " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "grd_equipos"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar", f_str_enFila(l_obj.a_str_html, "Bomba " & l_str, "chb_elegido"), "on")
            Assert.Equal(5, CInt(f_obj_escalar("select count(*) from cnt_visitaFija v join cnt_contratoEquipo c on c.id = v.id_contratoEquipo where c.id_contrato = @c and c.id_equipo = @e and v.active = 1", "@c", l_int_contrato, "@e", l_int_equipo)))
            Assert.Matches("Bomba " & l_str & "\s+SBomba " & l_str & "\s+5\s+01/01/2027", Navegador.f_str_texto(l_obj.a_str_html, "grd_equipos"))
        End Using
    End Sub

    ' Órdenes de las visitas elegidas en el día del cronograma: sin subtipo de orden de trabajo no se crean; con él, la
    ' visita queda con su orden, cuyo estado se cambia por el API de la aplicación (su sustituto, con urlAPI puesto);
    ' luego un técnico se programa en la orden y se le asigna. Elegida con ella la visita de otro equipo y contrato, cada
    ' una recibe su orden con su motivo de servicio (la fecha de la visita).
    <Fact>
    Public Sub cronograma_CreaLaOrdenDeLaVisitaPorElApi()
        Dim l_str = f_str_unico()
        Dim l_int_visita = f_int_visita(l_str, f_int_equipo("Caldera " & l_str), New Date(2027, 5, 4))
        Dim l_int_otraVisita = f_int_visita(l_str & "b", f_int_equipo("Horno " & l_str), New Date(2027, 5, 4))
        Dim l_str_subtipos = String.Join(",", f_dtt_consulta("select id from doc_subtipoDocumento where id_tipoDocumento = 2 and active = 1").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).Append("0"))
        f_int_ejecutar("update doc_subtipoDocumento set active = 0 where id in (" & l_str_subtipos & ")")
        Dim l_int_subtipo = 0, l_int_estado = 0
        Dim l_obj_api = f_obj_iniciarApi()
        Try
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_CRONOGRAMA))
                l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardarFiltro", "ff_fechaFiltroDesde_txt_fecha", "04/05/2027", "ff_fechaFiltroHasta_txt_fecha", "04/05/2027")
                Dim l_str_casilla = f_str_enFila(l_obj.a_str_html, "Caldera " & l_str, "chb_seleccionar")
                Dim l_obj_sin = f_obj_clic(l_obj_nav, l_obj, "bti_agregarOT", l_str_casilla, "on")
                Assert.Equal("El contrato no tiene subtipo de orden de trabajo.", Navegador.f_str_texto(l_obj_sin.a_str_html, "lbl_mensajeCrearOT"))

                l_int_subtipo = f_int_registro("doc_subtipoDocumento", "subtipoDocumento,prefijo,id_tipoDocumento", "Preventiva " & l_str, "P" & l_str.Substring(0, 4), 2)
                l_int_estado = f_int_registro("doc_estadoTipoDocumento", "estadoTipoDocumento,estadoTipoDocumento_codigo,id_tipoDocumento,orden", "Abierta", "ABI", 2, 1)
                l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_agregarOT", l_str_casilla, "on", f_str_enFila(l_obj.a_str_html, "Horno " & l_str, "chb_seleccionar"), "on")
                Dim l_int_ot = CInt(f_obj_escalar("select [id_documento.ot] from cnt_visitaFija where id = @v", "@v", l_int_visita))
                Assert.Equal("04/05/2027|04/05/2027", CStr(f_obj_escalar("select group_concat(d.motivoServicio order by v.id separator '|') from cnt_visitaFija v join doc_documento d on d.id = v.[id_documento.ot] where v.id in (@v, @w)", "@v", l_int_visita, "@w", l_int_otraVisita)))
                Assert.Equal("2|2|1", CStr(f_obj_escalar("select concat(d.id_tipodocumento, '|', e.id_tipoDocumento, '|', count(h.id)) from doc_documento d join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento join doc_documento_estadoTipoDocumento h on h.id_documento = d.id where d.id = @d", "@d", l_int_ot)))
                Assert.Equal("PATCH /api/doc/cambiarEstado", l_obj_api.StandardOutput.ReadLine())
                Assert.Contains("P" & l_str.Substring(0, 4) & "-1", Navegador.f_str_texto(l_obj.a_str_html, "grd_visitas_dia"))

                ' Con la orden, el técnico se programa en ella el día de la visita (de 08:00 a 17:00) y queda asignado.
                l_str_casilla = f_str_enFila(l_obj.a_str_html, "Caldera " & l_str, "chb_seleccionar")
                Dim l_int_cargo = f_int_registro("seg_cargo", "cargo,esTecnico", "Técnico", 1)
                Dim l_int_tecnico = f_int_registro("seg_usuario", "usuario,clave,nombre,id_perfil,id_cargo,habilitado", "tec" & l_str, "-", "Técnico " & l_str, 1, l_int_cargo, 1)
                l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get(STR_CRONOGRAMA)), "imbGuardarFiltro", "ff_fechaFiltroDesde_txt_fecha", "04/05/2027", "ff_fechaFiltroHasta_txt_fecha", "04/05/2027")
                Dim l_str_tecnico = Regex.Match(l_obj.a_str_html, "name=""([^""]*busTecnicos\$cbl_listado\$\d+)""[^>]*value=""" & l_int_tecnico & """").Groups(1).Value
                l_obj = f_obj_clic(l_obj_nav, l_obj, "imb_AceptarPro", l_str_casilla, "on", l_str_tecnico, CStr(l_int_tecnico), "fecFechaIni_txt_fecha", "04/05/2027", "fecFechaFin_txt_fecha", "04/05/2027",
                                   "fecHoraIni_txt_hora", "08:00", "fecHoraFin_txt_hora", "17:00")
                Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensajeProgramacion"))
                Assert.Equal("2027-05-04 08:00", CStr(f_obj_escalar("select date_format(desde_fh, '%Y-%m-%d %H:%i') from ort_programacion where [id_documento.ot] = @o and id_usuario = @u", "@o", l_int_ot, "@u", l_int_tecnico)))
                l_obj = f_obj_clic(l_obj_nav, l_obj, "imb_AceptarUsua", f_str_enFila(l_obj.a_str_html, "Caldera " & l_str, "chb_seleccionar"), "on", "busTecnicosUsuarios_drpListado", CStr(l_int_tecnico))
                Assert.Equal(l_int_tecnico, CInt(f_obj_escalar("select id_usuario_coordinador from [doc_documento.ot] where id = @o", "@o", l_int_ot)))
            End Using
        Finally
            s_detenerApi(l_obj_api)
            f_int_ejecutar("update doc_subtipoDocumento set active = 1 where id in (" & l_str_subtipos & ")")
            f_int_ejecutar("update doc_subtipoDocumento set active = 0 where id = @s", "@s", l_int_subtipo)
            f_int_ejecutar("update doc_estadoTipoDocumento set active = 0 where id = @e", "@e", l_int_estado)
        End Try
    End Sub

    ' Cargar visitas (menú, formNuevo t=cgv): de un CSV contrato_numero;equipo_serial;fecha carga la visita del equipo del
    ' contrato y dice qué fila no pudo (una fecha mal escrita).
    <Fact>
    Public Sub cargarVisitas_DesdeUnArchivo()
        Dim l_str = f_str_unico()
        Dim l_int_ce = CInt(f_obj_escalar("select id_contratoEquipo from cnt_visitaFija where id = @v", "@v", f_int_visita(l_str, f_int_equipo("Torno " & l_str), New Date(2027, 1, 5))))
        Using l_obj_nav As New Navegador(), l_obj_http As New HttpClient(New HttpClientHandler With {.CookieContainer = l_obj_nav.a_obj_cookies})
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?t=cgv"))
            Dim l_obj_datos As New MultipartFormDataContent()
            For Each l_par In Navegador.f_lst_campos_formulario(l_obj.a_str_html)
                l_obj_datos.Add(New StringContent(If(l_par.Value, "")), l_par.Key)
            Next
            Dim l_str_boton = Navegador.f_str_nombre(l_obj.a_str_html, "bti_cargar")
            l_obj_datos.Add(New StringContent("5"), l_str_boton & ".x")
            l_obj_datos.Add(New StringContent("5"), l_str_boton & ".y")
            l_obj_datos.Add(New ByteArrayContent(Encoding.UTF8.GetBytes("contrato_numero;equipo_serial;fecha" & vbLf & "N" & l_str & ";STorno " & l_str & ";20/08/2027" & vbLf & "N" & l_str & ";STorno " & l_str & ";32/08/2027")),
                            Navegador.f_str_nombre(l_obj.a_str_html, "fup_archivo"), "visitas.csv")
            Dim l_str_html = l_obj_http.PostAsync(l_obj.a_str_url, l_obj_datos).GetAwaiter().GetResult().Content.ReadAsStringAsync().GetAwaiter().GetResult()
            Assert.Equal("Visitas: 1 3: La fecha no es válida (dd/mm/aaaa).", Navegador.f_str_texto(l_str_html, "lbl_mensaje"))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from cnt_visitaFija where id_contratoEquipo = @c and fecha_ff = '2027-08-20' and active = 1", "@c", l_int_ce)))
        End Using
    End Sub

    ' Disponibilidad del equipo (?e=&fec=): el turno del día se guarda con sus horómetros (inicio y cierre en la
    ' trazabilidad); un cierre antes del inicio se rechaza.
    <Fact>
    Public Sub turno_GuardaYRechazaCierreAntesDelInicio()
        Dim l_int_equipo = f_int_equipo("Volqueta " & f_str_unico())
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/dis/evento.aspx?e=" & l_int_equipo & "&fec=10/03/2027"))
            Assert.Equal("10/03/2027", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "fecFecha_txt_fecha")))
            Dim l_obj_mal = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "chb_guardarTurno", "on", "txtNuevoHorometro", "100", "txtNuevoHorometro_f", "108", "fecFecha_f_txt_fecha", "09/03/2027")
            Assert.NotEmpty(Navegador.f_str_texto(l_obj_mal.a_str_html, "lblmensaje"))
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from equ_trazabilidad where id_equipo = @e", "@e", l_int_equipo)))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "chb_guardarTurno", "on", "txtNuevoHorometro", "100", "txtNuevoHorometro_f", "108")
            Assert.Equal("2027-03-10 06:00|100.0000,2027-03-11 06:00|108.0000", CStr(f_obj_escalar("select group_concat(concat(date_format(fecha_ff, '%Y-%m-%d %H:%i'), '|', horometro) order by id) from equ_trazabilidad where id_equipo = @e and active = 1", "@e", l_int_equipo)))
        End Using
    End Sub

    ' Evento de disponibilidad: la pestaña Detalle lista los elementos de la obra de su equipo y guarda las cantidades
    ' numéricas (una cantidad que no es número no se guarda); su histórico de estados (barra) guarda la observación
    ' editada y elimina el estado. Una línea de un elemento que no está en las obras del equipo no tiene límites de cantidad.
    <Fact>
    Public Sub evento_DetalleYHistoricoDeEstados()
        Dim l_str = f_str_unico()
        Dim l_int_equipo = f_int_equipo("Grua " & l_str)
        Dim l_int_obra = f_int_registro("dis_obra", "obra", "Obra " & l_str)
        f_int_registro("dis_obra_equipo", "id_obra,id_equipo", l_int_obra, l_int_equipo)
        Dim l_int_subtipo = f_int_insertar("insert into cat_tipoCatalogo (tipocatalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Insumos', '01', uuid(), 1, now()); " &
                                           "insert into cat_subtipoCatalogo (subtipoCatalogo, id_tipoCatalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Combustible', last_insert_id(), '01', uuid(), 1, now())")
        For Each l_str_elemento In {"ACPM ", "Aceite "}
            f_int_registro("dis_obra_catalogo", "id_obra,id_catalogo", l_int_obra, f_int_registro("cat_catalogo", "catalogo,id_subtipocatalogo", l_str_elemento & l_str, l_int_subtipo))
        Next
        Dim l_int_evento = f_int_registro("dis_evento", "evento,id_equipo,fechaHoraInicio_ff", "Parada " & l_str, l_int_equipo, New Date(2027, 3, 10, 8, 0, 0))
        Dim l_int_estado = f_int_registro("dis_evento_estadoEvento", "id_evento,evento_estadoEvento,fechaHoraRegistro_fh", l_int_evento, "Inicial", New Date(2027, 3, 10, 9, 0, 0))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/dis/dis_evento.aspx?id=" & l_int_evento)), "inc_detalle")
            Assert.Contains("Aceite " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "grd_catalogo"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_detalle_bti_aceptar", f_str_enFila(l_obj.a_str_html, "ACPM " & l_str, "txt_cantidad"), "12", f_str_enFila(l_obj.a_str_html, "Aceite " & l_str, "txt_cantidad"), "doce")
            Assert.Equal("ACPM " & l_str & "|12.0000", CStr(f_obj_escalar("select group_concat(concat(c.catalogo, '|', e.cantidad)) from dis_evento_catalogo e join cat_catalogo c on c.id = e.id_catalogo where e.id_evento = @e and e.active = 1", "@e", l_int_evento)))

            l_obj = f_obj_clic(l_obj_nav, l_obj, "imb_historicoEstatus")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_Aceptar", f_str_enFila(l_obj.a_str_html, "Inicial", "txt_obsevaciones"), "Revisada")
            Assert.Equal("Revisada", CStr(f_obj_escalar("select evento_estadoEvento from dis_evento_estadoEvento where id = @i", "@i", l_int_estado)))
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_eliminar_0"))
            Assert.False(CBool(f_obj_escalar("select active from dis_evento_estadoEvento where id = @i", "@i", l_int_estado)))

            ' Una línea del evento cuyo elemento no está en ninguna obra del equipo no lleva límites de cantidad, aunque otra
            ' obra tenga un elemento con límites y el mismo id que la línea.
            Dim l_int_linea = CInt(f_obj_escalar("select greatest((select ifnull(max(id), 0) from dis_evento_catalogo), (select ifnull(max(id), 0) from dis_obra_catalogo)) + 1"))
            f_int_registro("dis_evento_catalogo", "id,id_evento,id_catalogo,cantidad", l_int_linea, l_int_evento, f_int_registro("cat_catalogo", "catalogo,id_subtipocatalogo", "Grasa " & l_str, l_int_subtipo), 1)
            f_int_registro("dis_obra_catalogo", "id,id_obra,id_catalogo,valorMinimo,valorMaximo", l_int_linea, f_int_registro("dis_obra", "obra", "Otra obra " & l_str), 0, 5, 8)
            l_obj = f_obj_pestana(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/dis/dis_evento.aspx?id=" & l_int_evento)), "inc_detalle")
            Assert.Contains("aspNetDisabled", Regex.Matches(l_obj.a_str_html, "<tr\b.*?</tr>", RegexOptions.Singleline).Cast(Of Match).First(Function(m) m.Value.Contains("Grasa " & l_str)).Value)
        End Using
    End Sub

    ' Obra: en la pestaña Cantidades se agrega un elemento (con cantidad 1 y su precio) y se guarda su cantidad; en la
    ' pestaña Equipos se agrega un equipo y se guardan sus horas esperadas.
    <Fact>
    Public Sub obra_CantidadesYEquipos()
        Dim l_str = f_str_unico()
        Dim l_int_obra = f_int_registro("dis_obra", "obra", "Obra " & l_str)
        Dim l_int_catalogo = f_int_registro("cat_catalogo", "catalogo,precioVenta", "Cemento " & l_str, 25000)
        Dim l_int_equipo = f_int_equipo("Mezcladora " & l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/dis/dis_obra.aspx?id=" & l_int_obra)), "inc_cantidades")
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_catalogo", l_int_catalogo)
            Assert.Contains("Cemento " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "grd_catalogo"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_cantidades_bti_aceptar", f_str_enFila(l_obj.a_str_html, "Cemento " & l_str, "txt_cantidad"), "40")
            Assert.Equal("40.0000|25000.0000", CStr(f_obj_escalar("select concat(cantidad, '|', valorUnitario) from dis_obra_catalogo where id_obra = @o and id_catalogo = @c and active = 1", "@o", l_int_obra, "@c", l_int_catalogo)))

            l_obj = f_obj_elegir(l_obj_nav, f_obj_pestana(l_obj_nav, l_obj, "inc_equipos"), "bus_equipo", l_int_equipo)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_equipos_bti_aceptar", f_str_enFila(l_obj.a_str_html, "Mezcladora " & l_str, "txt_horas"), "7")
            Assert.Equal(7.0, CDbl(f_obj_escalar("select promedioEsperado from dis_obra_equipo where id_obra = @o and id_equipo = @e and active = 1", "@o", l_int_obra, "@e", l_int_equipo)))
        End Using
    End Sub

    ' Obra, pestaña Cantidades: el total de un elemento es su cantidad por su valor unitario (5 × 10).
    <Fact>
    Public Sub obra_TotalDeLasCantidades()
        Dim l_str = f_str_unico()
        Dim l_int_obra = f_int_registro("dis_obra", "obra", "Obra " & l_str)
        Dim l_int_catalogo = f_int_registro("cat_catalogo", "catalogo,precioVenta", "Arena " & l_str, 10)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/dis/dis_obra.aspx?id=" & l_int_obra)), "inc_cantidades")
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_catalogo", l_int_catalogo)
            f_obj_clic(l_obj_nav, l_obj, "inc_cantidades_bti_aceptar", f_str_enFila(l_obj.a_str_html, "Arena " & l_str, "txt_cantidad"), "5")
            l_obj = f_obj_pestana(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/dis/dis_obra.aspx?id=" & l_int_obra)), "inc_cantidades")
            Assert.Matches("Arena " & l_str & "\s*50[.,]0000", Navegador.f_str_texto(l_obj.a_str_html, "grd_catalogo"))
        End Using
    End Sub

    ' Ajustar el cronograma: las visitas pendientes por trabajo del equipo vuelven a generarse desde hoy con la estrategia de
    ' su visita (cada 30 días desde su inicio); la que se había movido a mano queda fuera.
    <Fact>
    Public Sub cronograma_AjustaLasVisitasPorTrabajo()
        Dim l_str = f_str_unico()
        Dim l_int_visita = f_int_visita(l_str, f_int_equipo("Planta " & l_str), Today.AddDays(5))
        Dim l_int_ce = CInt(f_obj_escalar("select id_contratoEquipo from cnt_visitaFija where id = @v", "@v", l_int_visita))
        Dim l_int_detalle = f_int_registro("cnt_contratoDetalleVisita", "id_contrato,frecuencia,fechaInicio_ff,fechaFin_ff,esPorTrabajo", CInt(f_obj_escalar("select id_contrato from cnt_contratoEquipo where id = @c", "@c", l_int_ce)), 30, Today.AddDays(-10), Today.AddDays(60), 1)
        f_int_ejecutar("update cnt_contratoEquipo set id_contratoDetalleVisita = @d where id = @c; update cnt_visitaFija set esPorTrabajo = 1 where id = @v", "@d", l_int_detalle, "@c", l_int_ce, "@v", l_int_visita)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_CRONOGRAMA))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardarFiltro", "ff_fechaFiltroDesde_txt_fecha", Today.ToString("dd/MM/yyyy"), "ff_fechaFiltroHasta_txt_fecha", Today.AddDays(60).ToString("dd/MM/yyyy"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_ajustarcronograma")
            Assert.Contains("Los datos se actualizaron correctamente.", l_obj.a_str_html)
        End Using
        Assert.Equal(Today.AddDays(20).ToString("yyyy-MM-dd") & "," & Today.AddDays(50).ToString("yyyy-MM-dd"),
                     CStr(f_obj_escalar("select group_concat(date_format(fecha_ff, '%Y-%m-%d') order by fecha_ff) from cnt_visitaFija where id_contratoEquipo = @c and active = 1", "@c", l_int_ce)))
    End Sub

    ' Cronograma: la semana de ?f= muestra la visita (también el ligero) y ?z=&tc=, ?t= la filtran por zona, tipo de contrato
    ' y cliente, ?v= abre la visita;
    ' el día del rango elegido la lista, su detalle se abre en el popup y la corre a otra fecha; un mes sin visitas no
    ' lista ninguna.
    <Fact>
    Public Sub cronograma_SemanaDiaFiltroYDetalleDeLaVisita()
        Dim l_str = f_str_unico()
        Dim l_int_zona = f_int_registro("gen_zona", "zona", "Sector " & l_str)
        Dim l_int_tipo = f_int_registro("cnt_tipoContrato", "tipoContrato", "Tipo " & l_str)
        Dim l_int_visita = f_int_visita(l_str, f_int_equipo("Compresor " & l_str, 0, l_int_zona), New Date(2027, 3, 10), l_int_tipo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_CRONOGRAMA & "?f=20270310"))
            Assert.Contains("Compresor " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "grd_visitas"))
            Assert.Contains("Compresor " & l_str, f_obj_ok(l_obj_nav.f_get("/forms/cnt/cnt_cronogramaMantenimientoLight.aspx?f=20270310")).a_str_html)
            Assert.Contains("Compresor " & l_str, f_obj_ok(l_obj_nav.f_get(STR_CRONOGRAMA & "?f=20270310&z=" & l_int_zona & "&tc=" & l_int_tipo)).a_str_html)
            Assert.DoesNotContain("Compresor " & l_str, f_obj_ok(l_obj_nav.f_get(STR_CRONOGRAMA & "?f=20270310&tc=" & l_int_tipo + 1000)).a_str_html)
            Dim l_int_tercero = f_int_registro("ter_tercero", "tercero,tercero_nit", "Dueño " & l_str, "D" & l_str)
            f_int_ejecutar("update cnt_contrato set id_tercero = @t where contrato_numero = @n", "@t", l_int_tercero, "@n", "N" & l_str)
            Assert.Contains("Compresor " & l_str, f_obj_ok(l_obj_nav.f_get(STR_CRONOGRAMA & "?t=" & l_int_tercero & "&f=20270310")).a_str_html)
            Assert.Contains("Contrato " & l_str, Navegador.f_str_texto(f_obj_ok(l_obj_nav.f_get(STR_CRONOGRAMA & "?v=" & l_int_visita)).a_str_html, "pnl_popup"))

            l_obj = f_obj_ok(l_obj_nav.f_get(STR_CRONOGRAMA))
            Dim l_obj_vacio = f_obj_clic(l_obj_nav, l_obj, "imbGuardarFiltro", "ff_fechaFiltroDesde_txt_fecha", "01/02/2030", "ff_fechaFiltroHasta_txt_fecha", "28/02/2030")
            Assert.DoesNotContain("lbl_id", l_obj_vacio.a_str_html)
            Assert.EndsWith("Visitas: 0", Navegador.f_str_texto(l_obj_vacio.a_str_html, "lbl_fechaSel"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardarFiltro", "ff_fechaFiltroDesde_txt_fecha", "10/03/2027", "ff_fechaFiltroHasta_txt_fecha", "10/03/2027")
            Assert.Contains("Compresor " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "grd_visitas_dia"))
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnkSeleccionarVisita", f_dic_campos(l_obj.a_str_html, "cph_general_hddIdVisita", CStr(l_int_visita))))
            Assert.Contains("Contrato " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "pnl_popup"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_correr", "fec_fecha_txt_fecha", "12/03/2027")
            Assert.Equal(New Date(2027, 3, 12), CDate(f_obj_escalar("select fecha_ff from cnt_visitaFija where id = @v", "@v", l_int_visita)))
        End Using
    End Sub

    ' Filtro del cronograma por comprador y por centro de costo del equipo: en la semana de sus visitas solo queda el equipo
    ' del comprador o del centro de costo elegido en su búsqueda.
    <Fact>
    Public Sub cronograma_FiltraPorCompradorYCentroDeCosto()
        Dim l_str = f_str_unico()
        Dim l_int_comprador = f_int_registro("ter_tercero", "tercero,tercero_nit", "Comprador " & l_str, "C" & l_str)
        Dim l_int_centro = f_int_registro("gen_centroCosto", "centroCosto", "Centro " & l_str)
        Dim l_int_bomba = f_int_equipo("Bomba " & l_str), l_int_motor = f_int_equipo("Motor " & l_str)
        f_int_ejecutar("update equ_equipo set id_tercero_comprador = @t where id = @e", "@t", l_int_comprador, "@e", l_int_bomba)
        f_int_ejecutar("update equ_equipo set id_centroCosto = @c where id = @e", "@c", l_int_centro, "@e", l_int_motor)
        f_int_visita(l_str & "a", l_int_bomba, New Date(2027, 6, 15))
        f_int_visita(l_str & "b", l_int_motor, New Date(2027, 6, 15))
        Using l_obj_nav As New Navegador()
            f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            For Each l_tpl In {("bus_terceroComprador", "Comprador " & l_str, l_int_comprador, "Bomba ", "Motor "), ("bus_centroCosto", "Centro " & l_str, l_int_centro, "Motor ", "Bomba ")}
                Dim l_obj = f_obj_ok(l_obj_nav.f_get(STR_CRONOGRAMA & "?f=20270615"))
                l_obj = f_obj_clic(l_obj_nav, l_obj, l_tpl.Item1 & "_bti_busqueda", l_tpl.Item1 & "_txt_busqueda", l_tpl.Item2)
                Dim l_str_casilla = Regex.Match(l_obj.a_str_html, "name=""([^""]*" & l_tpl.Item1 & "\$cbl_listado\$\d+)""[^>]*value=""" & l_tpl.Item3 & """").Groups(1).Value
                l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar", l_str_casilla, CStr(l_tpl.Item3))
                Dim l_str_grilla = Navegador.f_str_texto(l_obj.a_str_html, "grd_visitas")
                Assert.Contains(l_tpl.Item4 & l_str, l_str_grilla)
                Assert.DoesNotContain(l_tpl.Item5 & l_str, l_str_grilla)
            Next
        End Using
    End Sub

    ' Programar técnicos en el día elegido en el calendario (y en el ligero): quedan las horas elegidas (14:00 a 15:00), no
    ' sumadas a la hora con que abre el día, y el bocadillo de la orden nombra al técnico (con su apóstrofo). Sin esa hora
    ' configurada el día abre igual.
    <Fact>
    Public Sub cronograma_ProgramaLasHorasElegidas()
        Dim l_str = f_str_unico()
        Dim l_int_tecnico = f_int_registro("seg_usuario", "usuario,clave,nombre,id_perfil,id_cargo,habilitado", "tec" & l_str, "-", "Técnico O'Brien " & l_str, 1, f_int_registro("seg_cargo", "cargo,esTecnico", "Técnico", 1), 1)
        Dim l_dat = Today.AddDays(14 + (9 - CInt(Today.DayOfWeek)) Mod 7)
        For Each l_tpl In {(STR_CRONOGRAMA, l_dat), ("/forms/cnt/cnt_cronogramaMantenimientoLight.aspx", l_dat.AddDays(1))}
            Dim l_int_ot = f_int_registro("doc_documento", "documento,prefijo,documento_numero", "OT " & l_str, "OT", l_tpl.Item2.Day)
            f_int_registro("doc_documento.ot", "id", l_int_ot)
            f_int_ejecutar("update cnt_visitaFija set [id_documento.ot] = @o where id = @v", "@o", l_int_ot, "@v", f_int_visita(l_str & l_tpl.Item2.Day, f_int_equipo("Chiller " & l_str), l_tpl.Item2))
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, l_tpl.Item1))
                Dim l_str_dia = CStr((l_tpl.Item2 - New Date(2000, 1, 1)).Days)
                l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, Regex.Match(l_obj.a_str_html, "__doPostBack\((?:'|&#39;)([^'&]*cld_\d)(?:'|&#39;),(?:'|&#39;)" & l_str_dia).Groups(1).Value, Nothing, l_str_dia))
                Dim l_str_tecnico = Regex.Match(l_obj.a_str_html, "name=""([^""]*busTecnicos\$cbl_listado\$\d+)""[^>]*value=""" & l_int_tecnico & """").Groups(1).Value
                l_obj = f_obj_clic(l_obj_nav, l_obj, "imb_AceptarPro", f_str_enFila(l_obj.a_str_html, "Chiller " & l_str, "chb_seleccionar"), "on", l_str_tecnico, CStr(l_int_tecnico),
                                   "fecHoraIni_txt_hora", "14:00", "fecHoraFin_txt_hora", "15:00")
                Assert.Equal(l_tpl.Item2.ToString("yyyy-MM-dd") & " 14:00-15:00", CStr(f_obj_escalar("select concat(date_format(desde_fh, '%Y-%m-%d %H:%i'), '-', date_format(hasta_fh, '%H:%i')) from ort_programacion where [id_documento.ot] = @o and id_usuario = @u", "@o", l_int_ot, "@u", l_int_tecnico)))
                Dim l_str_fila = Regex.Matches(l_obj.a_str_html, "<tr\b.*?</tr>", RegexOptions.Singleline).Cast(Of Match).First(Function(m) m.Value.Contains("Chiller " & l_str) AndAlso m.Value.Contains("hyp_ot")).Value
                Dim l_str_bocadillo = Regex.Match(Navegador.f_dic_elemento(l_str_fila, Regex.Match(l_str_fila, "id=""([^""]*hyp_ot[^""]*)""").Groups(1).Value)("onmouseover"), "^javascript:s_mostrarBocadillo\(event, '([^'\\]*)'\) ;$").Groups(1).Value
                Assert.Contains("Técnico O'Brien " & l_str, WebUtility.HtmlDecode(l_str_bocadillo))

                ' Sin la hora inicial configurada (vacía), el día abre igual y lista la visita.
                Dim l_str_config = If(l_tpl.Item1 = STR_CRONOGRAMA, "cnt_hora_programacion_devolucion", "horaInicioJornada")
                Dim l_str_hora = CStr(f_obj_escalar("select valor from gen_config where config = @c", "@c", l_str_config))
                f_int_ejecutar("update gen_config set valor = '' where config = @c", "@c", l_str_config)
                Try
                    l_obj = f_obj_ok(l_obj_nav.f_get(l_tpl.Item1))
                    l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, Regex.Match(l_obj.a_str_html, "__doPostBack\((?:'|&#39;)([^'&]*cld_\d)(?:'|&#39;),(?:'|&#39;)" & l_str_dia).Groups(1).Value, Nothing, l_str_dia))
                    Assert.Contains("Chiller " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "grd_visitas_dia"))
                Finally
                    f_int_ejecutar("update gen_config set valor = @v where config = @c", "@v", l_str_hora, "@c", l_str_config)
                End Try
            End Using
        Next
    End Sub

    ' Correr una visita marcada en el día a otra fecha: queda en la fecha nueva y el día ya no la lista.
    <Fact>
    Public Sub cronograma_CorreLaVisitaMarcadaDelDia()
        Dim l_str = f_str_unico()
        Dim l_int_visita = f_int_visita(l_str, f_int_equipo("Turbina " & l_str), New Date(2027, 8, 10))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_CRONOGRAMA))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardarFiltro", "ff_fechaFiltroDesde_txt_fecha", "10/08/2027", "ff_fechaFiltroHasta_txt_fecha", "10/08/2027")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_corrimiento", f_str_enFila(l_obj.a_str_html, "Turbina " & l_str, "chb_seleccionar"), "on", "fec_fechaOT_txt_fecha", "12/08/2027")
            Assert.Equal(New Date(2027, 8, 12), CDate(f_obj_escalar("select fecha_ff from cnt_visitaFija where id = @v", "@v", l_int_visita)))
            Assert.DoesNotContain("Turbina " & l_str, If(Navegador.f_str_texto(l_obj.a_str_html, "grd_visitas_dia"), ""))
        End Using
    End Sub

    ' Obra: en las pestañas Cantidades y Equipos, un clic en la fila la elige y quitar la deja inactiva.
    <Fact>
    Public Sub obra_QuitarElementoYEquipoDeLaFila()
        Dim l_str = f_str_unico()
        Dim l_int_obra = f_int_registro("dis_obra", "obra", "Obra " & l_str)
        Dim l_int_cat = f_int_registro("dis_obra_catalogo", "id_obra,id_catalogo,cantidad", l_int_obra, f_int_registro("cat_catalogo", "catalogo", "Arena " & l_str), 3)
        Dim l_int_equ = f_int_registro("dis_obra_equipo", "id_obra,id_equipo", l_int_obra, f_int_equipo("Vibrador " & l_str))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/dis/dis_obra.aspx?id=" & l_int_obra))
            For Each l_tpl In {("inc_cantidades", "grd_catalogo", "dis_obra_catalogo", l_int_cat), ("inc_equipos", "grd_equipos", "dis_obra_equipo", l_int_equ)}
                l_obj = f_obj_pestana(l_obj_nav, l_obj, l_tpl.Item1)
                l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, Regex.Match(l_obj.a_str_html, "__doPostBack\((?:'|&#39;)([^'&]*" & l_tpl.Item2 & ")").Groups(1).Value, Nothing, "Select$0"))
                l_obj = f_obj_clic(l_obj_nav, l_obj, l_tpl.Item1 & "_bti_eliminar")
                Assert.False(CBool(f_obj_escalar("select active from " & l_tpl.Item3 & " where id = @i", "@i", l_tpl.Item4)))
            Next
        End Using
    End Sub

End Class
