' Órdenes de trabajo: la página del reporte técnico (forms/ort/ort_reporteTecnico.aspx) con su grilla, barra, formulario,
' pestañas (equipos con tiempos, variables y fallas; técnicos; gastos) y búsquedas de OT; las páginas de motivos de
' cancelación y departamentos de solicitud, y la firma del reporte (forms/ort/rep_indicador.aspx), también desde el sitio móvil.

Public Class OrdenesTrabajoTests

    Private Const STR_PAGINA As String = "/forms/ort/ort_reporteTecnico.aspx"

    Private Shared Function f_obj_enlace(p_obj_nav As Navegador, p_obj As Respuesta, p_str_enlace As String) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_enlace(p_obj.a_str_html, p_obj.a_str_url, p_str_enlace))
    End Function

    ' Un cliente, un equipo y una OT en curso de ese equipo y cliente, propios de la prueba. Devuelve (OT, equipo).
    Private Shared Function f_intV_ot(p_str As String) As Integer()
        Dim l_int_cliente = f_int_insertar("insert into ter_tercero (tercero, eid, uid, id_usuario_creo, fecha_creo) values (@t, '01', uuid(), 1, now())", "@t", "Cliente " & p_str)
        Dim l_int_equipo = f_int_insertar("insert into equ_equipo (equipo, equipo_serial, eid, uid, id_usuario_creo, fecha_creo) values (@e, @e, '01', uuid(), 1, now())", "@e", "Equipo " & p_str)
        Dim l_int_ot = f_int_insertar("insert into doc_documento (documento, documento_numero, prefijo, fecha_fh, id_tipodocumento, id_estadoTipoDocumento, id_equipo, id_tercero_cliente, eid, uid, id_usuario_creo, fecha_creo) " &
                                      "select @d, 100 + count(*), 'OT', now(), 2, (select id from doc_estadoTipoDocumento where id_tipoDocumento = 2 and estadoTipoDocumento_codigo = 'CUR'), @e, @c, '01', uuid(), 1, now() from doc_documento", "@d", "OT " & p_str, "@e", l_int_equipo, "@c", l_int_cliente)
        f_int_ejecutar("insert into [doc_documento.ot] (id, id_equipo, eid, uid, id_usuario_creo, fecha_creo) values (@o, @e, '01', uuid(), 1, now())", "@o", l_int_ot, "@e", l_int_equipo)
        Return {l_int_ot, l_int_equipo}
    End Function

    ' Nuevo (el ?prog= del bloque ya lo abre en nuevo) y Guardar en la página abierta en p_str_url, con el nombre p_str;
    ' devuelve el id del reporte guardado.
    Private Shared Function f_int_guardarNuevo(p_obj_nav As Navegador, p_str_url As String, p_str As String) As Integer
        Dim l_obj = f_obj_ok(f_obj_entrar(p_obj_nav, p_str_url))
        If Not p_str_url.Contains("prog=") Then l_obj = f_obj_clic(p_obj_nav, l_obj, "imbNuevo")
        f_obj_ok(p_obj_nav.f_seguir(p_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbGuardar", f_dic_campos(l_obj.a_str_html, "fld_reporteTecnico", p_str))))
        Return CInt(f_obj_escalar("select id from ort_reporteTecnico where reporteTecnico = @r", "@r", p_str))
    End Function

    ' Un reporte técnico hecho en su página desde el bloque del tablero (?prog=) que programa al administrador 2 h desde el
    ' 1/12/2026 8:00 en una OT propia (f_intV_ot) con una actividad. Devuelve (reporte, OT, equipo, actividad, fila del reporte).
    Private Shared Function f_intV_reporte() As Integer()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_intV = f_intV_ot(l_str)
        Dim l_int_act = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values (@c, '01', uuid(), 1, now())", "@c", "Actividad " & l_str)
        f_int_ejecutar("insert into [cat_catalogo.actividad] (id, duracionEstimada, eid, uid, id_usuario_creo, fecha_creo) values (@a, 1, '01', uuid(), 1, now())", "@a", l_int_act)
        Dim l_int_prog = f_int_insertar("insert into ort_programacion ([id_documento.ot], id_usuario, [id_catalogo.actividad], desde_fh, duracion, hasta_fh, id_tipoProgramacion, eid, uid, id_usuario_creo, fecha_creo) " &
                                        "values (@o, 1, @a, '2026-12-01 08:00', 2, '2026-12-01 10:00', 3, '01', uuid(), 1, now())", "@o", l_intV(0), "@a", l_int_act)
        Dim l_int_rep As Integer
        Using l_obj_nav As New Navegador()
            l_int_rep = f_int_guardarNuevo(l_obj_nav, STR_PAGINA & "?prog=" & l_int_prog, "Reporte " & l_str)
        End Using
        Return {l_int_rep, l_intV(0), l_intV(1), l_int_act, CInt(f_obj_escalar("select id from ort_programacion where id_reporteTecnico = @r", "@r", l_int_rep))}
    End Function

    ' Abre el reporte y su pestaña de equipos; p_str_subpestana (tiempos, variables, fallas …) si se da.
    Private Shared Function f_obj_equipos(p_obj_nav As Navegador, p_int_reporte As Integer, Optional p_str_subpestana As String = "") As Respuesta
        Dim l_obj = f_obj_ok(f_obj_entrar(p_obj_nav, STR_PAGINA & "?id=" & p_int_reporte))
        l_obj = f_obj_enlace(p_obj_nav, l_obj, "lnk_inc_equipo")
        If p_str_subpestana <> "" Then l_obj = f_obj_enlace(p_obj_nav, l_obj, "lnk_" & p_str_subpestana)
        Return l_obj
    End Function

    ' Desde el menú: la página lista el reporte, su barra abre las búsquedas de OT y la pestaña de equipos muestra la OT del
    ' reporte con sus pestañas, que abren observaciones y pendientes.
    <Fact>
    Public Sub reporteTecnico_DesdeElMenuConPestanaDeEquipos()
        Dim l_intV = f_intV_reporte()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("ort/ort_reporteTecnico.aspx", l_obj.a_str_html)
            l_obj = f_obj_equipos(l_obj_nav, l_intV(0))
            Dim l_str = Navegador.f_str_sin_etiquetas(l_obj.a_str_html)
            Assert.Contains("Buscar OT", l_str)
            Assert.Contains("OT-" & CStr(f_obj_escalar("select documento_numero from doc_documento where id = @o", "@o", l_intV(1))), Navegador.f_str_texto(l_obj.a_str_html, "grs_otsEquipos"))
            For Each l_str_tab In {"lnk_tiempos", "lnk_variables", "lnk_fallas", "lnk_observaciones", "lnk_pendientes"}
                Assert.Contains(l_str_tab, l_obj.a_str_html)
            Next
            f_obj_enlace(l_obj_nav, f_obj_enlace(l_obj_nav, l_obj, "lnk_observaciones"), "lnk_pendientes")
        End Using
    End Sub

    ' Nuevo en la página, sin OT: el reporte guardado se abre (con su firma) con una fila sin OT, y en la pestaña de equipos la
    ' OT buscada la reemplaza; sin OT elegida lo avisa.
    <Fact>
    Public Sub reporteNuevo_SinOTLaEligeEnEquipos()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_int_ot = f_intV_ot(l_str)(0)
        Using l_obj_nav As New Navegador()
            Dim l_int_rep = f_int_guardarNuevo(l_obj_nav, STR_PAGINA, "Rep " & l_str)
            Assert.Equal("0|6", CStr(f_obj_escalar("select concat([id_documento.ot], '|', id_tipoProgramacion) from ort_programacion where id_reporteTecnico = @r", "@r", l_int_rep)))
            f_obj_ok(l_obj_nav.f_get("/forms/ort/rep_indicador.aspx?t=ort_reporteTecnico&key=f&r=1&id=" & l_int_rep & "&acep=1"))
            Dim l_obj = f_obj_enlace(l_obj_nav, f_obj_ok(l_obj_nav.f_get(STR_PAGINA & "?n=1&id=" & l_int_rep)), "lnk_inc_equipo")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_crearOT")
            Assert.Contains("Seleccione las OT", Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "busOts_bti_busqueda", "busOts_txt_busqueda", CStr(f_obj_escalar("select documento_numero from doc_documento where id = @o", "@o", l_int_ot)))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_crearOT", "busOts_drpListado", CStr(l_int_ot))
            Assert.Equal(l_int_ot, CInt(f_obj_escalar("select [id_documento.ot] from ort_programacion where id_reporteTecnico = @r", "@r", l_int_rep)))
        End Using
    End Sub

    ' Información del reporte: la fecha y la OT se rotulan "Fecha:" y "Orden de trabajo:", con un solo dos puntos.
    <Fact>
    Public Sub reporteTecnico_InformacionRotulaFechaYOT()
        Dim l_intV = f_intV_reporte()
        Using l_obj_nav As New Navegador()
            Dim l_str_html = f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA & "?id=" & l_intV(0))).a_str_html
            Dim l_lst = Regex.Matches(l_str_html, "class=""lbl_etiquetaInformacion""[^>]*>([^<]*)<").Select(Function(m) m.Groups(1).Value.Trim).ToList
            Assert.Contains("Fecha:", l_lst)
            Assert.Contains("Orden de trabajo:", l_lst)
            Assert.DoesNotContain(l_lst, Function(l_str) l_str.Contains("::"))
        End Using
    End Sub

    ' Busca el equipo de nombre p_str en la pestaña de equipos y lo elige (la lista de sus OT abiertas más "crear OT").
    Private Shared Function f_obj_elegirEquipo(p_obj_nav As Navegador, p_obj As Respuesta, p_str As String, p_int_equipo As Integer) As Respuesta
        Dim l_obj = f_obj_clic(p_obj_nav, p_obj, "bus_equipo_bti_busqueda", "bus_equipo_txt_busqueda", p_str)
        Dim l_str_lista = Navegador.f_str_nombre(l_obj.a_str_html, "bus_equipo_drpListado")
        Return f_obj_ok(p_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_lista, New Dictionary(Of String, String) From {{l_str_lista, CStr(p_int_equipo)}}))
    End Function

    ' Pestaña de equipos: a la OT del reporte se le suma la OT abierta de otro equipo y una OT nueva para un tercero; la grilla
    ' lista las tres, y elegida la segunda, quitarla la deja fuera del reporte.
    <Fact>
    Public Sub equipos_AsignaCreaYQuitaOT()
        Dim l_intV = f_intV_reporte()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_intV_otAbierta = f_intV_ot(l_str & "b")
        Dim l_intV_otOtroEquipo = f_intV_ot(l_str & "c")
        Dim l_str_ots = "select count(distinct [id_documento.ot]) from ort_programacion where id_reporteTecnico = @r and active = 1"
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_elegirEquipo(l_obj_nav, f_obj_equipos(l_obj_nav, l_intV(0)), "Equipo " & l_str & "b", l_intV_otAbierta(1))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_crearOT", "drp_ots", CStr(l_intV_otAbierta(0)))
            Assert.Equal(2L, CLng(f_obj_escalar(l_str_ots, "@r", l_intV(0))))
            l_obj = f_obj_clic(l_obj_nav, f_obj_elegirEquipo(l_obj_nav, l_obj, "Equipo " & l_str & "c", l_intV_otOtroEquipo(1)), "bti_crearOT", "drp_ots", "0")
            Assert.Equal(3L, CLng(f_obj_escalar(l_str_ots, "@r", l_intV(0))))
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from ort_programacion p join doc_documento d on d.id = p.[id_documento.ot] where p.id_reporteTecnico = @r and d.id_equipo = @e and d.id <> @o", "@r", l_intV(0), "@e", l_intV_otOtroEquipo(1), "@o", l_intV_otOtroEquipo(0))))
            Dim l_str_numero = "OT-" & CStr(f_obj_escalar("select documento_numero from doc_documento where id = @o", "@o", l_intV_otAbierta(0)))
            Assert.Equal(3, f_int_contar(Navegador.f_str_texto(l_obj.a_str_html, "grs_otsEquipos"), "OT-"))
            Dim l_str_destino = Regex.Match(l_obj.a_str_html, "__doPostBack\((?:'|&#39;)([^'&]*lnk_documento)[^>]*>" & l_str_numero & "<").Groups(1).Value
            l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_destino)), "bti_eliminar")
            Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from ort_programacion where id_reporteTecnico = @r and [id_documento.ot] = @o and active = 1", "@r", l_intV(0), "@o", l_intV_otAbierta(0))))
            Assert.Equal(2L, CLng(f_obj_escalar(l_str_ots, "@r", l_intV(0))))
            Assert.DoesNotContain(l_str_numero & "<", Navegador.f_str_texto(l_obj.a_str_html, "grs_otsEquipos") & "<")
            Assert.Equal(2, f_int_contar(Navegador.f_str_texto(f_obj_equipos(l_obj_nav, l_intV(0)).a_str_html, "grs_otsEquipos"), "OT-"))
        End Using
    End Sub

    ' Crear OT en la pestaña de equipos: la lista de OT del equipo en la pestaña de otro reporte (las de la empresa) ofrece la nueva.
    <Fact>
    Public Sub equipos_OTCreadaSeOfreceEnOtroReporte()
        Dim l_intV = f_intV_reporte()
        Dim l_intV_otroReporte = f_intV_reporte()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_intV_ot = f_intV_ot(l_str)
        Using l_obj_nav As New Navegador()
            f_obj_clic(l_obj_nav, f_obj_elegirEquipo(l_obj_nav, f_obj_equipos(l_obj_nav, l_intV(0)), "Equipo " & l_str, l_intV_ot(1)), "bti_crearOT", "drp_ots", "0")
            Dim l_str_numero = CStr(f_obj_escalar("select documento_numero from doc_documento where id_equipo = @e and id <> @o", "@e", l_intV_ot(1), "@o", l_intV_ot(0)))
            Dim l_obj = f_obj_elegirEquipo(l_obj_nav, f_obj_equipos(l_obj_nav, l_intV_otroReporte(0)), "Equipo " & l_str, l_intV_ot(1))
            Assert.Contains("OT-" & l_str_numero, Navegador.f_str_texto(l_obj.a_str_html, "drp_ots"))
        End Using
    End Sub

    ' interfaces/servicio/reporte.aspx: "Reportar" de la OT móvil (type=mob) lleva al reporte paso a paso de la OT; sin él, a un
    ' reporte nuevo de la página para la OT, que al guardarse queda con ella.
    <Fact>
    Public Sub reporteInterfaz_LlevaAlMovilOAlReporteDeLaOT()
        Dim l_int_ot = f_intV_ot(Guid.NewGuid().ToString("N").Substring(0, 6))(0)
        Dim l_str = "Rep " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using l_obj_nav As New Navegador()
            Assert.Contains("/mob/srv/rep_1.aspx?ot=" & l_int_ot, f_obj_ok(f_obj_entrar(l_obj_nav, "/interfaces/servicio/reporte.aspx?idot=" & l_int_ot & "&type=mob")).a_str_url)
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/interfaces/servicio/reporte.aspx?idot=" & l_int_ot))
            f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbGuardar", f_dic_campos(l_obj.a_str_html, "fld_reporteTecnico", l_str))))
            Assert.Equal(l_int_ot, CInt(f_obj_escalar("select p.[id_documento.ot] from ort_programacion p join ort_reporteTecnico r on r.id = p.id_reporteTecnico where r.reporteTecnico = @r", "@r", l_str)))
        End Using
    End Sub

    ' Eliminar programación del tablero (ort/pop_eliminarProgramacion.ascx): sin bloque marcado lo avisa; marcados dos bloques
    ' de la semana, los quita.
    <Fact>
    Public Sub eliminarProgramacion_QuitaDosBloques()
        Dim l_dat = Date.Today.AddDays(-((CInt(Date.Today.DayOfWeek) + 6) Mod 7)).AddHours(7)
        Dim l_str = "Bloque " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_intV = {1, 2}.Select(Function(i) f_int_insertar("insert into ort_programacion (id_usuario, id_tipoProgramacion, desde_fh, duracion, hasta_fh, programacion, eid, uid, id_usuario_creo, fecha_creo) " &
                                                              "values (1, 2, @d, 1, date_add(@d, interval 1 hour), @p, '01', uuid(), 1, now())", "@d", l_dat.AddHours(i), "@p", l_str & i)).ToArray
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/ort/asignarTurnos.aspx")), "btnEliminar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_eliminar")
            Assert.Contains("No hay un registro seleccionado", Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            Dim l_lst = l_intV.Select(Function(i) Regex.Match(l_obj.a_str_html, "name=""([^""]*cbl_programaciones\$\d+)""[^>]*value=""" & i & """").Groups(1).Value).ToArray
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_eliminar", l_lst(0), CStr(l_intV(0)), l_lst(1), CStr(l_intV(1)))
            Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from ort_programacion where programacion like @p and active = 1", "@p", l_str & "%")))
        End Using
    End Sub

    ' Tiempos: la pestaña lista la actividad del reporte y guarda la duración que da su nueva hora final; una hora final
    ' anterior al inicio no cambia nada.
    <Fact>
    Public Sub tiempos_GuardaLaDuracionYRechazaFinAnterior()
        Dim l_intV = f_intV_reporte()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_equipos(l_obj_nav, l_intV(0), "tiempos")
            Assert.Contains("Actividad", Navegador.f_str_texto(l_obj.a_str_html, "grvTiempos"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardarTiempos", "txtHasta_0_txt_hora_0", "07:00")
            Assert.Equal(2D, CDec(f_obj_escalar("select duracion from ort_programacion where id = @i", "@i", l_intV(4))))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardarTiempos", "txtHasta_0_txt_hora_0", "11:30")
            Assert.Equal("3.5000|11:30", CStr(f_obj_escalar("select concat(duracion, '|', date_format(hasta_fh, '%H:%i')) from ort_programacion where id = @i", "@i", l_intV(4))))
        End Using
    End Sub

    ' Variables: la pestaña muestra la variable del equipo con su rango (la comprobación validarIntervaloAtributo) y guarda
    ' su valor en el equipo, la OT y la fecha dadas.
    <Fact>
    Public Sub variables_RangoYGuardaValor()
        Dim l_intV = f_intV_reporte()
        Dim l_str = "Presión " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_int_atr = f_int_insertar("insert into cat_atributo (atributo, esVariable, valorMinimo, valorMaximo, id_seccionAtributo, eid, uid, id_usuario_creo, fecha_creo) values (@a, 1, '10', '20', 0, '01', uuid(), 1, now())", "@a", l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_equipos(l_obj_nav, l_intV(0), "variables")
            Assert.Contains(l_str, Navegador.f_str_texto(l_obj.a_str_html, "grvAtributos"))
            Assert.Contains("validarIntervaloAtributo(", l_obj.a_str_html)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "txt_valor_0", "15", "fec_fecha_txt_fecha", "02/12/2026")
            Assert.Equal("15", CStr(f_obj_escalar("select equipoAtributo from equ_equipoAtributo where id_atributo = @a and id_equipo = @e", "@a", l_int_atr, "@e", l_intV(2))))
        End Using
        f_int_ejecutar("update cat_atributo set active = 0 where id = @a", "@a", l_int_atr)
    End Sub

    ' Fallas: marcada una falla y guardada, queda como evento del equipo en el reporte y se avisa que se guardó.
    <Fact>
    Public Sub fallas_GuardaLaFallaMarcada()
        Dim l_intV = f_intV_reporte()
        Dim l_str = "Fuga " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_int_falla = f_int_insertar("insert into equ_falla (falla, equ_tipofalla_tipofalla, eid, uid, id_usuario_creo, fecha_creo) values (@f, 'Mecánica', '01', uuid(), 1, now())", "@f", l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_equipos(l_obj_nav, l_intV(0), "fallas")
            Dim l_str_chb = Navegador.f_str_nombre(l_obj.a_str_html, "chb_fallas")
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_chb, New Dictionary(Of String, String) From {{l_str_chb, "on"}}))
            Dim l_str_nodo = Regex.Match(l_obj.a_str_html, "name=""([^""]*trv_fallas_cs_\d+)"" type=""checkbox"" /><a [^>]*>" & l_str).Groups(1).Value
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar", l_str_nodo, "on")
            Assert.Equal(l_intV(2), CInt(f_obj_escalar("select e.id_equipo from dis_evento e join equ_trazabilidad t on t.id_evento = e.id where e.id_falla = @f and t.id_reporteTecnico = @r and e.active = 1", "@f", l_int_falla, "@r", l_intV(0))))
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "ort_fallas1_lbl_mensaje"))
        End Using
    End Sub

    ' Un reporte (f_intV_reporte) y, en su pestaña de técnicos, un técnico nuevo (de cargo técnico, de nombre p_str) buscado y
    ' agregado; devuelve la respuesta, con p_intV = (reporte, técnico).
    Private Shared Function f_obj_agregarTecnico(p_obj_nav As Navegador, ByRef p_intV As Integer(), ByRef p_str As String) As Respuesta
        p_str = "tec" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_int_cargo = f_int_insertar("insert into seg_cargo (cargo, estecnico, eid, uid, id_usuario_creo, fecha_creo) values ('Técnico de campo', 1, '01', uuid(), 1, now())")
        p_intV = {f_intV_reporte()(0), f_int_insertar("insert into seg_usuario (usuario, clave, nombre, email, id_perfil, id_cargo, habilitado, cambiarClave, eid, uid, id_usuario_creo, fecha_creo) values (@u, '', @u, '', 2, @c, 1, 0, '01', uuid(), 1, now())", "@u", p_str, "@c", l_int_cargo)}
        Dim l_obj = f_obj_enlace(p_obj_nav, f_obj_ok(f_obj_entrar(p_obj_nav, STR_PAGINA & "?id=" & p_intV(0))), "lnk_inc_tecnicos")
        l_obj = f_obj_clic(p_obj_nav, l_obj, "busTecnicos_bti_busqueda", "busTecnicos_txt_busqueda", p_str)
        Dim l_str_casilla = Navegador.f_str_nombre(l_obj.a_str_html, "busTecnicos_cbl_listado_0")
        Return f_obj_clic(p_obj_nav, l_obj, "bti_agregar", l_str_casilla, Navegador.f_str_valor(l_obj.a_str_html, l_str_casilla))
    End Function

    ' Técnicos: uno buscado y agregado queda en el reporte con las mismas OT, actividades y horas del primero; la búsqueda no
    ' ofrece a quien ya está en el reporte ni a quien no es técnico (el administrador).
    <Fact>
    Public Sub tecnicos_AgregaTecnicoBuscado()
        Dim l_intV As Integer() = Nothing, l_str As String = Nothing
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_agregarTecnico(l_obj_nav, l_intV, l_str)
            Assert.Equal("08:00|2.0000", CStr(f_obj_escalar("select concat(date_format(desde_fh, '%H:%i'), '|', duracion) from ort_programacion where id_reporteTecnico = @r and id_usuario = @u and active = 1", "@r", l_intV(0), "@u", l_intV(1))))
            Assert.Contains(l_str, Navegador.f_str_texto(l_obj.a_str_html, "gri_tecnicos_grvLista"))
            Dim l_str_lista = Navegador.f_str_texto(f_obj_clic(l_obj_nav, l_obj, "busTecnicos_bti_busqueda").a_str_html, "busTecnicos_cbl_listado")
            Assert.DoesNotContain(l_str, l_str_lista)
            Assert.DoesNotContain("Superadministrador", l_str_lista)
        End Using
    End Sub

    ' Técnicos: de los dos del reporte, el elegido en la grilla y quitado deja de listarse, también al reabrir el reporte.
    <Fact>
    Public Sub tecnicos_QuitaTecnico()
        Dim l_intV As Integer() = Nothing, l_str As String = Nothing
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_agregarTecnico(l_obj_nav, l_intV, l_str)
            Dim l_str_destino = Regex.Match(l_obj.a_str_html, "__doPostBack\((?:'|&#39;)([^'&]*gri_tecnicos\$grvLista)(?:'|&#39;),(?:'|&#39;)(Select\$\d+)(?:'|&#39;)\)"">[^<]*</a></td><td>" & l_intV(1) & "<")
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_destino.Groups(1).Value, Nothing, l_str_destino.Groups(2).Value))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_eliminar")
            Assert.DoesNotContain(l_str, Navegador.f_str_texto(l_obj.a_str_html, "gri_tecnicos_grvLista"))
            l_obj = f_obj_enlace(l_obj_nav, f_obj_ok(l_obj_nav.f_get(STR_PAGINA & "?id=" & l_intV(0))), "lnk_inc_tecnicos")
            Assert.DoesNotContain(l_str, Navegador.f_str_texto(l_obj.a_str_html, "gri_tecnicos_grvLista"))
            Assert.Contains("Superadministrador", Navegador.f_str_texto(l_obj.a_str_html, "gri_tecnicos_grvLista"))
        End Using
    End Sub

    ' Técnicos: dos técnicos con su turno de disponibilidad a la hora del reporte se agregan; uno con una programada que se
    ' cruza no, y el aviso lo dice.
    <Fact>
    Public Sub tecnicos_AgregaTecnicosConTurno()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_int_rep = f_intV_reporte()(0)
        Dim l_int_cargo = f_int_insertar("insert into seg_cargo (cargo, estecnico, eid, uid, id_usuario_creo, fecha_creo) values ('Técnico de campo', 1, '01', uuid(), 1, now())")
        Dim l_intV = {1, 2, 3}.Select(Function(i) f_int_insertar("insert into seg_usuario (usuario, clave, nombre, email, id_perfil, id_cargo, habilitado, cambiarClave, eid, uid, id_usuario_creo, fecha_creo) values (@u, '', @u, '', 2, @c, 1, 0, '01', uuid(), 1, now())", "@u", "turno" & i & l_str, "@c", l_int_cargo)).ToArray
        For Each l_int_tecnico In l_intV
            f_int_ejecutar("insert into ort_programacion (id_usuario, id_tipoProgramacion, desde_fh, duracion, hasta_fh, programacion, eid, uid, id_usuario_creo, fecha_creo) values (@u, 1, '2026-12-01 08:00', 9, '2026-12-01 17:00', 'Turno diurno', '01', uuid(), 1, now())", "@u", l_int_tecnico)
        Next
        f_int_ejecutar("insert into ort_programacion (id_usuario, id_tipoProgramacion, desde_fh, duracion, hasta_fh, eid, uid, id_usuario_creo, fecha_creo) values (@u, 3, '2026-12-01 09:00', 2, '2026-12-01 11:00', '01', uuid(), 1, now())", "@u", l_intV(2))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_enlace(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA & "?id=" & l_int_rep)), "lnk_inc_tecnicos")
            For Each l_intV_marcados In {l_intV.Take(2).ToArray, l_intV.Skip(2).ToArray}
                l_obj = f_obj_clic(l_obj_nav, l_obj, "busTecnicos_bti_busqueda", "busTecnicos_txt_busqueda", l_str)
                Dim l_dic = f_dic_campos(l_obj.a_str_html)
                For Each l_int_tecnico In l_intV_marcados
                    l_dic(Regex.Match(l_obj.a_str_html, "name=""([^""]*busTecnicos\$cbl_listado\$\d+)""[^>]*value=""" & l_int_tecnico & """").Groups(1).Value) = CStr(l_int_tecnico)
                Next
                l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bti_agregar", l_dic))
            Next
            Assert.Equal("08:00|2.0000|2", CStr(f_obj_escalar("select concat(min(date_format(desde_fh, '%H:%i')), '|', min(duracion), '|', count(*)) from ort_programacion where id_reporteTecnico = @r and id_usuario in (@a, @b) and active = 1", "@r", l_int_rep, "@a", l_intV(0), "@b", l_intV(1))))
            Assert.Contains("Se cruza con la programación de turno3" & l_str, l_obj.a_str_html)
        End Using
        Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from ort_programacion where id_reporteTecnico = @r and id_usuario = @u", "@r", l_int_rep, "@u", l_intV(2))))
    End Sub

    ' Abre la pestaña de gastos del reporte y elige el elemento "otro" p_str (de costo 5000), que crea el gasto con su línea.
    Private Shared Function f_obj_gastoConLinea(p_obj_nav As Navegador, p_int_reporte As Integer, p_str As String) As Respuesta
        Dim l_int_otro = f_int_insertar("insert into cat_catalogo (catalogo, id_tipoCatalogo, eid, uid, id_usuario_creo, fecha_creo) values (@c, 6, '01', uuid(), 1, now())", "@c", p_str)
        f_int_ejecutar("insert into [cat_catalogo.otro] (id, costo, eid, uid, id_usuario_creo, fecha_creo) values (@i, 5000, '01', uuid(), 1, now())", "@i", l_int_otro)
        Dim l_obj = f_obj_enlace(p_obj_nav, f_obj_ok(f_obj_entrar(p_obj_nav, STR_PAGINA & "?id=" & p_int_reporte)), "lnk_inc_gastos")
        l_obj = f_obj_clic(p_obj_nav, l_obj, "bus_otro_bti_busqueda", "bus_otro_txt_busqueda", p_str)
        Dim l_str_lista = Navegador.f_str_nombre(l_obj.a_str_html, "bus_otro_drpListado")
        Return f_obj_ok(p_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_lista, New Dictionary(Of String, String) From {{l_str_lista, CStr(l_int_otro)}}))
    End Function

    ' Gastos: un elemento "otro" elegido crea el gasto del reporte con su línea, enlazada a la OT del reporte.
    <Fact>
    Public Sub gastos_AgregaLineaYCreaGasto()
        Dim l_intV = f_intV_reporte()
        Dim l_str = "Peaje " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_gastoConLinea(l_obj_nav, l_intV(0), l_str)
            Dim l_int_gasto = CInt(f_obj_escalar("select id_gasto from ort_reporteTecnico where id = @r", "@r", l_intV(0)))
            Assert.Equal(l_str, CStr(f_obj_escalar("select c.catalogo from gas_detalleGasto d join cat_catalogo c on c.id = d.id_catalogo where d.id_gasto = @g and d.active = 1", "@g", l_int_gasto)))
            Assert.Contains(l_str, Navegador.f_str_texto(l_obj.a_str_html, "grd_detalleGasto"))
        End Using
    End Sub

    ' Gastos: la línea eliminada deja de listarse en la pestaña.
    <Fact>
    Public Sub gastos_EliminaLinea()
        Dim l_intV = f_intV_reporte()
        Dim l_str = "Peaje " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_gastoConLinea(l_obj_nav, l_intV(0), l_str), "grd_detalleGasto_ctl02_imbEliminar_0")
            Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from gas_detalleGasto d join ort_reporteTecnico r on r.id_gasto = d.id_gasto where r.id = @r and d.active = 1", "@r", l_intV(0))))
            Assert.DoesNotContain(l_str, If(Navegador.f_str_texto(l_obj.a_str_html, "grd_detalleGasto"), ""))
        End Using
    End Sub

    ' Legalizar desde la pestaña de gastos: la ventana (gas/pop_legalizar) muestra el total y, aceptada, cierra el gasto y
    ' deja su línea como ítem ejecutado de la OT del reporte.
    <Fact>
    Public Sub gastos_LegalizaElGastoDelReporte()
        Dim l_intV = f_intV_reporte()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_gastoConLinea(l_obj_nav, l_intV(0), "Peaje " & Guid.NewGuid().ToString("N").Substring(0, 6))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aprobar")
            Assert.Contains("$5000", Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "popupInterno1_ctl_popup_bti_aceptar")
            Assert.Equal("CER", CStr(f_obj_escalar("select e.estadoTipoDocumento_codigo from ort_reporteTecnico r join gas_gasto g on g.id = r.id_gasto join doc_estadoTipoDocumento e on e.id = g.id_estadoTipoDocumento where r.id = @r", "@r", l_intV(0))))
            Assert.DoesNotContain("bti_aprobar", l_obj.a_str_html)
            Assert.Equal(5000D, CDec(f_obj_escalar("select totalEjecutado from doc_itemDocumento where id_documento = @o and active = 1", "@o", l_intV(1))))
        End Using
    End Sub

    ' Botón buscar de la barra (búsqueda de OT a reportar): buscadas las OT de un cliente, la grilla lista sólo sus reportes.
    <Fact>
    Public Sub buscar_FiltraLosReportesPorCliente()
        Dim l_intV = f_intV_reporte()
        Dim l_intV_otroReporte = f_intV_reporte()
        Dim l_int_cliente = CInt(f_obj_escalar("select id_tercero_cliente from doc_documento where id = @o", "@o", l_intV(1)))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_enlace(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA)), "lnk_buscar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bus_tercero_cliente_bti_busqueda", "bus_tercero_cliente_txt_busqueda", CStr(f_obj_escalar("select tercero from ter_tercero where id = @t", "@t", l_int_cliente)))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "bus_tercero_cliente_drpListado", CStr(l_int_cliente))
            Dim l_str_grilla = Navegador.f_str_texto(l_obj.a_str_html, "griPrincipal_grvLista")
            Assert.Contains(CStr(f_obj_escalar("select reporteTecnico from ort_reporteTecnico where id = @r", "@r", l_intV(0))), l_str_grilla)
            Assert.DoesNotContain(CStr(f_obj_escalar("select reporteTecnico from ort_reporteTecnico where id = @r", "@r", l_intV_otroReporte(0))), l_str_grilla)
        End Using
    End Sub

    ' Selección de OT del tablero de programación y su búsqueda de OT a reportar: el filtro por cliente deja en la lista la
    ' OT abierta de ese cliente; con fechas sin OT la lista queda vacía, y con el día de la OT como fecha final la OT está.
    ' La búsqueda de OT a programar filtra igual por las fechas.
    <Fact>
    Public Sub seleccionOT_BuscaPorClienteYSinResultado()
        Dim l_intV = f_intV_reporte()
        Dim l_int_cliente = CInt(f_obj_escalar("select id_tercero_cliente from doc_documento where id = @o", "@o", l_intV(1)))
        Dim l_str = CStr(f_obj_escalar("select tercero from ter_tercero where id = @t", "@t", l_int_cliente))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/ort/asignarTurnos.aspx")), "bti_buscarOT")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bus_tercero_cliente_bti_busqueda", "bus_tercero_cliente_txt_busqueda", l_str)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "bus_tercero_cliente_drpListado", CStr(l_int_cliente))
            Dim l_str_numero = CStr(f_obj_escalar("select documento_numero from doc_documento where id = @o", "@o", l_intV(1)))
            Assert.Equal(l_str_numero, Navegador.f_str_texto(l_obj.a_str_html, "bus_ot_drpListado").Trim)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "bus_tercero_cliente_drpListado", "-1", "fec_fecha_fh_txt_fecha", "01/01/2001", "fec_fecha_fh_bus_txt_fecha", "02/01/2001")
            Assert.Equal("", Navegador.f_str_texto(l_obj.a_str_html, "bus_ot_drpListado").Trim)
            ' Con el día de la OT como fecha final, la OT de ese día a media mañana sí está.
            f_int_ejecutar("update doc_documento set fecha_fh = concat(curdate(), ' 10:00') where id = @o", "@o", l_intV(1))
            Dim l_str_hoy = Today.ToString("dd/MM/yyyy")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "bus_tercero_cliente_drpListado", CStr(l_int_cliente), "fec_fecha_fh_txt_fecha", l_str_hoy, "fec_fecha_fh_bus_txt_fecha", l_str_hoy)
            Assert.Equal(l_str_numero, Navegador.f_str_texto(l_obj.a_str_html, "bus_ot_drpListado").Trim)
            ' La búsqueda de OT a programar (por el equipo de la OT) filtra igual por las fechas.
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "imb_busquedaOT"), "ctl_popup_bus_equipo_bti_busqueda", "ctl_popup_bus_equipo_txt_busqueda", CStr(f_obj_escalar("select equipo from equ_equipo where id = @e", "@e", l_intV(2))))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_btiAceptar", "ctl_popup_bus_equipo_drpListado", CStr(l_intV(2)), "ctl_popup_fec_fecha_fh_txt_fecha", "01/01/2001", "ctl_popup_fec_fecha_fh_bus_txt_fecha", "02/01/2001")
            Assert.Equal("", Navegador.f_str_texto(l_obj.a_str_html, "bus_ot_drpListado").Trim)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_btiAceptar", "ctl_popup_bus_equipo_drpListado", CStr(l_intV(2)), "ctl_popup_fec_fecha_fh_txt_fecha", l_str_hoy, "ctl_popup_fec_fecha_fh_bus_txt_fecha", l_str_hoy)
            Assert.Equal(l_str_numero, Navegador.f_str_texto(l_obj.a_str_html, "bus_ot_drpListado").Trim)
        End Using
    End Sub

    ' Motivos de cancelación y departamentos de solicitud: cada página, desde el menú, guarda un registro nuevo de su tabla y
    ' lo elimina tras confirmar.
    <Fact>
    Public Sub motivosYDepartamentos_GuardanYEliminan()
        For Each l_str_tabla In {"ort_motivoCancelacion", "ort_departamentoSolicitud"}
            Dim l_str_campo = l_str_tabla.Substring(4)
            Dim l_str = "Registro " & Guid.NewGuid().ToString("N").Substring(0, 8)
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
                Assert.Contains("ort/" & l_str_tabla & ".aspx", l_obj.a_str_html)
                l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/ort/" & l_str_tabla & ".aspx")), "imbNuevo")
                l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_" & l_str_campo, l_str, "fld_" & l_str_campo & "_codigo", "C1")
                Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from " & l_str_tabla & " where " & l_str_campo & " = @n and active = 1", "@n", l_str)))
                l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/ort/" & l_str_tabla & ".aspx?id=" & CStr(f_obj_escalar("select id from " & l_str_tabla & " where " & l_str_campo & " = @n", "@n", l_str)))), "imbEliminar")
                f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar"))
                Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from " & l_str_tabla & " where " & l_str_campo & " = @n and active = 1", "@n", l_str)))
            End Using
        Next
    End Sub

    ' Una imagen PNG de 1x1 como firma dibujada.
    Private Const STR_FIRMA As String = "data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNkYPhfDwAChwGA60e6kgAAAABJRU5ErkJggg=="

    ' Firma del reporte (formNuevo t=firma, como la abre la barra, que lleva a forms/ort/rep_indicador.aspx): muestra el reporte y su enlace público; la
    ' firma dibujada queda en gen_firma y el PDF firmado en archivos/; la ventana de correo sin destinatarios lo dice y
    ' con uno envía el reporte.
    <Fact>
    Public Sub firma_FirmaYEnviaPorCorreo()
        Dim l_intV = f_intV_reporte()
        Dim l_int_r = CInt(f_obj_escalar("select id from rep_reporte where reporte_codigo = 'formatos/reporteTecnico'"))
        s_borrar_correos()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=ort_reporteTecnico&t=firma&qry=r=" & l_int_r & "|id=" & l_intV(0) & "|acep=1"))
            Assert.Contains("servicios/reporte/rep_indicador.aspx?qry=", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "bti_guardar", f_dic_campos(l_obj.a_str_html, "hdd_image", STR_FIRMA, "txt_nombre", "Cliente", "chk_envioCorreo", "on")))
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from gen_firma where idObjeto = @i and tabla = 'ort_reporteTecnico'", "@i", l_intV(0))))
            Assert.NotEmpty(Directory.GetFiles(Path.Combine(a_str_sitio, "archivos", "ort_reporteTecnico", CStr(l_intV(0))), "*.pdf"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "popup1_ctl_popup_bti_aceptar")
            Assert.Equal("No hay destinatarios para el correo", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "popup1_ctl_popup_bti_aceptar", "txt_correosAlternativos", "cliente@mantenimiento.local")
            Assert.Contains("cliente@mantenimiento.local", f_lst_esperar_correos(1)(0).f_str_encabezado("To"))
            ' Firmar otra vez el reporte ya firmado muestra su PDF.
            Assert.Contains("exportPDF=1", f_obj_ok(l_obj_nav.f_get(l_obj.a_str_url)).a_str_html)
        End Using
    End Sub

    ' Sitio móvil: el técnico (usuario 2) sigue "Firmar" del estado del reporte (mob/srv/estado.aspx) y firma el reporte.
    <Fact>
    Public Sub firmaMovil_ElTecnicoFirma()
        Dim l_intV = f_intV_reporte()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/mob/srv/estado.aspx?r=" & l_intV(0), 2))
            l_obj = f_obj_ok(l_obj_nav.f_get_siguiendo("/" & WebUtility.HtmlDecode(Regex.Match(l_obj.a_str_html, "forms/ort/rep_indicador\.aspx\?[^""]+").Value)))
            f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "bti_guardar", f_dic_campos(l_obj.a_str_html, "hdd_image", STR_FIRMA, "txt_nombre", "Cliente"))))
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from gen_firma where idObjeto = @i and tabla = 'ort_reporteTecnico'", "@i", l_intV(0))))
        End Using
    End Sub

    ' Enlace público (servicios/reporte/rep_indicador.aspx, el que arma la firma con los parámetros cifrados): sin sesión
    ' muestra el PDF del reporte y guarda el firmado; con el parámetro alterado (no se descifra) no se generan los parámetros y no hay reporte.
    <Fact>
    Public Sub enlacePublico_MuestraElReporteYRechazaParametroAlterado()
        Dim l_intV = f_intV_reporte()
        Dim l_int_r = CInt(f_obj_escalar("select id from rep_reporte where reporte_codigo = 'formatos/reporteTecnico'"))
        Dim l_str_enlace As String
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/ort/rep_indicador.aspx?t=ort_reporteTecnico&key=f&r=" & l_int_r & "&id=" & l_intV(0) & "&acep=1"))
            l_str_enlace = Regex.Match(l_obj.a_str_html, "servicios/reporte/rep_indicador\.aspx\?qry=[0-9a-f]+").Value
        End Using
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(l_obj_nav.f_get("/" & l_str_enlace))
            Dim l_str_pdf = Regex.Match(l_obj.a_str_html, "<object data=""\.\./\.\./(archivos/temp/publica/[^""]+\.pdf)""").Groups(1).Value
            Assert.StartsWith("%PDF", f_obj_ok(l_obj_nav.f_get("/" & l_str_pdf)).a_str_html)
            f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "bti_guardar", f_dic_campos(l_obj.a_str_html, "hdd_image", STR_FIRMA, "txt_nombre", "Cliente"))))
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from gen_firma where idObjeto = @i and tabla = 'ort_reporteTecnico'", "@i", l_intV(0))))
            Assert.NotEmpty(Directory.GetFiles(Path.Combine(a_str_sitio, "archivos", "ort_reporteTecnico", CStr(l_intV(0))), "*.pdf"))
            l_obj = l_obj_nav.f_get("/" & l_str_enlace.Substring(0, l_str_enlace.Length - 2))
            Assert.NotEqual(200, l_obj.a_int_estado)
            Assert.DoesNotContain("<object", l_obj.a_str_html)
        End Using
    End Sub

    ' "Planear nueva" de las actividades programadas (../doc/itemDocumento.aspx?d=<OT>) abre los ítems de la OT.
    <Fact>
    Public Sub itemDocumento_EnlaceMuestraLosItemsDeLaOT()
        Dim l_intV = f_intV_reporte()
        f_int_ejecutar("insert into doc_itemDocumento (itemDocumento, id_documento, cantidadPlaneado, eid, uid, id_usuario_creo, fecha_creo) values ('Cambio de filtro', @o, 1, '01', uuid(), 1, now())", "@o", l_intV(1))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/itemDocumento.aspx?d=" & l_intV(1)))
            Assert.Contains("Cambio de filtro", Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
        End Using
    End Sub
End Class
