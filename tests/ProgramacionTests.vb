' Programación de técnicos (forms/ort/asignarTurnos.aspx): el tablero de la semana desde el menú, la búsqueda de OT sin
' reportar, la selección de técnicos, el método EditarProgramacion que llama el arrastre de un bloque, la programación
' automática (ort/pop_progAuto.ascx) y el generador de disponibilidades (ort/pop_generaDisponibilidad.ascx).

Public Class ProgramacionTests

    Private Const STR_PAGINA As String = "/forms/ort/asignarTurnos.aspx"

    ' Lunes de la semana en curso (el que el tablero muestra al abrir).
    Private Shared ReadOnly Property a_dat_lunes As Date
        Get
            Return Date.Today.AddDays(-((CInt(Date.Today.DayOfWeek) + 6) Mod 7))
        End Get
    End Property

    ' Un técnico propio de la prueba (cargo técnico, habilitado); devuelve su id y su nombre en p_str_nombre.
    Private Shared Function f_int_tecnico(ByRef p_str_nombre As String) As Integer
        p_str_nombre = "Técnico " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Return f_int_insertar("insert into seg_usuario (usuario, clave, nombre, id_perfil, habilitado, id_cargo, eid, uid, id_usuario_creo, fecha_creo) " &
                              "select @u, '', @n, 2, 1, min(id), '01', uuid(), 1, now() from seg_cargo where cargo = 'Técnico de campo'", "@u", p_str_nombre.Replace(" ", ""), "@n", p_str_nombre)
    End Function

    Private Shared Function f_int_programacion(p_int_tecnico As Integer, p_int_tipo As Integer, p_dat_desde As Date, p_dbl_horas As Double, p_str_texto As String, Optional p_int_ot As Integer = 0) As Integer
        Return f_int_insertar("insert into ort_programacion (id_usuario, id_tipoProgramacion, desde_fh, duracion, hasta_fh, programacion, comentario, [id_documento.ot], eid, uid, id_usuario_creo, fecha_creo) " &
                              "values (@u, @t, @d, @h, date_add(@d, interval @h hour), @p, @p, @o, '01', uuid(), 1, now())", "@u", p_int_tecnico, "@t", p_int_tipo, "@d", p_dat_desde, "@h", p_dbl_horas, "@p", p_str_texto, "@o", p_int_ot)
    End Function

    ' Una OT nueva (estado NUE) por programar, de p_dbl_horas estimadas, sugerida para mañana con límite en tres días.
    Private Shared Function f_int_ot(p_int_numero As Integer, p_dbl_horas As Double) As Integer
        Dim l_int_ot = f_int_insertar("insert into doc_documento (documento, documento_numero, prefijo, fecha_fh, fechaSugerida_fh, fechaLimite_fh, motivoServicio, id_tipodocumento, id_estadoTipoDocumento, eid, uid, id_usuario_creo, fecha_creo) " &
                                      "select 'OT de prueba', @n, 'OTP', now(), date_add(curdate(), interval 1 day), date_add(curdate(), interval 3 day), 'Revisión', 2, id, '01', uuid(), 1, now() " &
                                      "from doc_estadoTipoDocumento where estadoTipoDocumento_codigo = 'NUE' and id_tipoDocumento = 2", "@n", p_int_numero)
        f_int_ejecutar("insert into [doc_documento.ot] (id, duracionEstimada, eid, uid, id_usuario_creo, fecha_creo) values (@o, @h, '01', uuid(), 1, now())", "@o", l_int_ot, "@h", p_dbl_horas)
        Return l_int_ot
    End Function

    ' Marca la casilla (nombre de la lista + "$i") cuya etiqueta es p_str_texto y hace el postback de esa casilla.
    Private Shared Function f_obj_marcar(p_obj_nav As Navegador, p_obj As Respuesta, p_str_lista As String, p_str_texto As String) As Respuesta
        Dim l_obj_m = f_obj_casilla(p_obj.a_str_html, p_str_lista, p_str_texto)
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_obj_m.Groups(1).Value, New Dictionary(Of String, String) From {{l_obj_m.Groups(1).Value, l_obj_m.Groups(2).Value}}))
    End Function

    ' La casilla de la lista (nombre que termina en p_str_lista + "$i") cuya etiqueta es p_str_texto: grupos nombre y valor.
    Private Shared Function f_obj_casilla(p_str_html As String, p_str_lista As String, p_str_texto As String) As Match
        Dim l_obj_m = Regex.Match(p_str_html, "name=""([^""]*" & Regex.Escape(p_str_lista) & "\$\d+)""[^>]*value=""([^""]*)""[^>]*/>\s*<label[^>]*>" & Regex.Escape(p_str_texto) & "</label>")
        Assert.True(l_obj_m.Success, "Sin la casilla " & p_str_texto)
        Return l_obj_m
    End Function

    ' El método de la página que llama el arrastre de un bloque, con la sesión del navegador; su respuesta "d".
    Private Shared Function f_str_editarProgramacion(p_obj_nav As Navegador, p_int_id As Integer, p_dat_fecha As Date, p_int_tecnico As Integer) As String
        Using l_obj_http As New HttpClient()
            Dim l_obj_pet As New HttpRequestMessage(HttpMethod.Post, f_str_url(STR_PAGINA & "/EditarProgramacion"))
            l_obj_pet.Headers.Add("Cookie", ".ASPXAUTH=" & p_obj_nav.f_str_cookie(".ASPXAUTH") & "; ASP.NET_SessionId=" & p_obj_nav.f_str_cookie("ASP.NET_SessionId"))
            l_obj_pet.Content = New StringContent("{""p_int_idProgramacion"":" & p_int_id & ",""p_str_Fecha"":""" & p_dat_fecha.ToString("yyyy-MM-dd HH:mm") & """,""p_int_tecnico"":" & p_int_tecnico & "}", Text.Encoding.UTF8, "application/json")
            Dim l_str = l_obj_http.Send(l_obj_pet).Content.ReadAsStringAsync().GetAwaiter().GetResult()
            Return Regex.Match(l_str, """d"":""(.*)""}").Groups(1).Value
        End Using
    End Function

    ' Desde el menú: la semana de los técnicos de la semilla con la capacitación no disponible; marcar las disponibles
    ' muestra también sus turnos.
    <Fact>
    Public Sub tablero_DesdeElMenuMuestraLaSemanaDeLosTecnicos()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("ort/asignarTurnos.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get(STR_PAGINA))
            Dim l_str = Navegador.f_str_texto(l_obj.a_str_html, "grvSemana")
            Assert.Contains("Ana Gómez - agomez (Técnico de campo)", l_str)
            Assert.Contains("08:00 - 12:00 Capacitación", l_str)
            Assert.DoesNotContain("Turno diurno", l_str)
            Dim l_str_chk = Navegador.f_str_nombre(l_obj.a_str_html, "chkDisponibles")
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_chk, New Dictionary(Of String, String) From {{l_str_chk, "on"}}))
            Assert.Contains("Turno diurno", Navegador.f_str_texto(l_obj.a_str_html, "grvSemana"))
        End Using
    End Sub

    ' La búsqueda de OT "sin reportar" deja en la selección de OT las que no tienen tiempos reportados.
    <Fact>
    Public Sub busquedaOt_ListaLasOtSinReportar()
        Dim l_int_numero = 7000 + New Random().Next(2000)
        f_int_ot(l_int_numero, 1)
        Dim l_int_reportada = f_int_ot(l_int_numero + 1, 1)
        Dim l_str_nombre As String = ""
        f_int_programacion(f_int_tecnico(l_str_nombre), 6, a_dat_lunes.AddHours(9), 1, "Reportada", l_int_reportada)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA))
            Dim l_str_rbl = Navegador.f_str_nombre(l_obj.a_str_html, "rbl_reporte_2")
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_rbl & "$2", New Dictionary(Of String, String) From {{l_str_rbl, "0"}}))
            Dim l_str = Navegador.f_str_texto(l_obj.a_str_html, "bus_ot_drpListado")
            Assert.Contains(CStr(l_int_numero), l_str)
            Assert.DoesNotContain(CStr(l_int_numero + 1), l_str)
        End Using
    End Sub

    ' Elegir un técnico deja en el tablero sólo a él.
    <Fact>
    Public Sub seleccionarTecnico_FiltraElTablero()
        Dim l_str_nombre As String = ""
        f_int_programacion(f_int_tecnico(l_str_nombre), 2, a_dat_lunes.AddHours(10), 2, "Permiso")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA))
            Assert.Contains(l_str_nombre, Navegador.f_str_texto(l_obj.a_str_html, "grvSemana"))
            l_obj = f_obj_marcar(l_obj_nav, l_obj, "busTecnicos$cbl_listado", "Carlos Pérez")
            Dim l_str = Navegador.f_str_texto(l_obj.a_str_html, "grvSemana")
            Assert.Contains("Carlos Pérez", l_str)
            Assert.DoesNotContain(l_str_nombre, l_str)
        End Using
    End Sub

    ' El arrastre mueve el bloque a otra hora del técnico; sobre una hora ocupada (no disponible) avisa el cruce y no
    ' lo mueve.
    <Fact>
    Public Sub editarProgramacion_MueveElBloqueYRechazaUnTecnicoOcupado()
        Dim l_str_nombre As String = ""
        Dim l_int_tecnico = f_int_tecnico(l_str_nombre)
        Dim l_int_prog = f_int_programacion(l_int_tecnico, 3, a_dat_lunes.AddHours(9), 2, "Visita")
        f_int_programacion(l_int_tecnico, 2, a_dat_lunes.AddHours(14), 2, "Médico")
        Using l_obj_nav As New Navegador()
            f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA))
            Assert.Equal("ok", f_str_editarProgramacion(l_obj_nav, l_int_prog, a_dat_lunes.AddHours(11), l_int_tecnico))
            Assert.Equal(a_dat_lunes.AddHours(11), CDate(f_obj_escalar("select desde_fh from ort_programacion where id = @i", "@i", l_int_prog)))
            Assert.Contains(l_str_nombre, f_str_editarProgramacion(l_obj_nav, l_int_prog, a_dat_lunes.AddHours(13.5), l_int_tecnico))
            Assert.Equal(a_dat_lunes.AddHours(11), CDate(f_obj_escalar("select desde_fh from ort_programacion where id = @i", "@i", l_int_prog)))
        End Using
    End Sub

    ' Programación automática de la OT abierta: sin OT elegida avisa, y con una duración que no es número también; con el
    ' técnico la programa a las 8:00 del día sugerido y la OT pasa a programada.
    <Fact>
    Public Sub programacionAutomatica_ProgramaLaOtYAvisaSinOt()
        Dim l_str_nombre As String = ""
        Dim l_int_tecnico = f_int_tecnico(l_str_nombre)
        Dim l_int_ot = f_int_ot(9500 + New Random().Next(400), 2)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA & "?ot=" & l_int_ot))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiProgramacionAutomatica")
            Assert.Equal("2", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "txtDuracion")))
            Dim l_str_ot = Regex.Match(l_obj.a_str_html, "name=""([^""]*busOts\$cbl_listado\$\d+)""[^>]*checked").Groups(1).Value
            Dim l_dic = f_dic_campos(l_obj.a_str_html, "busTecnico_drpListado", CStr(l_int_tecnico))
            l_dic(l_str_ot) = Nothing
            Dim l_obj_sin = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "ctl_popup_imbAceptar", l_dic))
            Assert.Equal("Seleccione las OT que se van a programar.", Navegador.f_str_texto(l_obj_sin.a_str_html, "ctl_popup_lbl_mensaje"))
            Dim l_obj_duracion = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_imbAceptar", "busTecnico_drpListado", CStr(l_int_tecnico), "txtDuracion", ",")
            Assert.Equal("La duración no es válida", Navegador.f_str_texto(l_obj_duracion.a_str_html, "ctl_popup_lbl_mensaje"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_imbAceptar", "busTecnico_drpListado", CStr(l_int_tecnico))
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
        End Using
        Assert.Equal(Date.Today.AddDays(1).AddHours(8), CDate(f_obj_escalar("select desde_fh from ort_programacion where [id_documento.ot] = @o and id_usuario = @u and id_tipoProgramacion = 3", "@o", l_int_ot, "@u", l_int_tecnico)))
        Assert.Equal("PRO", CStr(f_obj_escalar("select e.estadoTipoDocumento_codigo from doc_documento d join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id = @o", "@o", l_int_ot)))
    End Sub

    ' El generador crea el grupo no disponible de lunes a miércoles de la semana siguiente; repetirlo lista el cruce y
    ' una fecha final anterior a la inicial no crea nada. Editar el grupo con la fecha final anterior no lo quita. Editar
    ' la programación de una OT con otras horas la deja de la OT, a las horas nuevas; la de un tipo que no genera (reportada)
    ' no se acepta y queda como estaba.
    <Fact>
    Public Sub disponibilidad_GeneraElGrupoYRechazaCruceYFinAnterior()
        Dim l_str_nombre As String = ""
        Dim l_int_tecnico = f_int_tecnico(l_str_nombre)
        Dim l_dat_lunes = a_dat_lunes.AddDays(7)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA))
            Dim l_obj_pop = f_obj_clic(l_obj_nav, l_obj, "btiDisponibilidades")
            Dim l_obj_chk = f_obj_casilla(l_obj_pop.a_str_html, "ctl_popup$busTecnicos$cbl_listado", l_str_nombre)
            Dim l_str_tipo = Navegador.f_str_nombre(l_obj_pop.a_str_html, "rblTipo_1")
            Dim lf_dic = Function(p_dat_fin As Date)
                             Dim l_dic = f_dic_campos(l_obj_pop.a_str_html, "fecFechaIni_txt_fecha", l_dat_lunes.ToString("dd/MM/yyyy"), "fecFechaFin_txt_fecha", p_dat_fin.ToString("dd/MM/yyyy"),
                                                      "fecHoraIni_txt_hora", "13:00", "fecHoraFin_txt_hora", "15:00", "txt_motivo", "Permiso " & l_str_nombre)
                             l_dic(l_str_tipo) = "2"
                             l_dic(l_obj_chk.Groups(1).Value) = l_obj_chk.Groups(2).Value
                             Return l_dic
                         End Function
            Dim l_obj_fin = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj_pop.a_str_html, l_obj_pop.a_str_url, "ctl_popup_imbAceptar", lf_dic(l_dat_lunes.AddDays(-1))))
            Assert.Equal("La fecha inicial es posterior a la final.", Navegador.f_str_texto(l_obj_fin.a_str_html, "lblMensaje"))
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from ort_programacion where id_usuario = @u", "@u", l_int_tecnico)))
            f_obj_ok(l_obj_nav.f_clic_imagen(l_obj_pop.a_str_html, l_obj_pop.a_str_url, "ctl_popup_imbAceptar", lf_dic(l_dat_lunes.AddDays(2))))
            Dim l_dtt = f_dtt_consulta("select desde_fh, duracion, id_tipoProgramacion, id_programacion from ort_programacion where id_usuario = @u order by desde_fh", "@u", l_int_tecnico)
            Assert.Equal(3, l_dtt.Rows.Count)
            Assert.Equal(l_dat_lunes.AddDays(2).AddHours(13), CDate(l_dtt.Rows(2)("desde_fh")))
            Assert.Equal({"2", "2", "0"}, {CStr(CDbl(l_dtt.Rows(0)("duracion"))), CStr(l_dtt.Rows(0)("id_tipoProgramacion")), CStr(l_dtt.Rows(0)("id_programacion"))})
            Dim l_obj_cruce = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj_pop.a_str_html, l_obj_pop.a_str_url, "ctl_popup_imbAceptar", lf_dic(l_dat_lunes.AddDays(2))))
            Assert.Equal("Hay horarios cruzados:", Navegador.f_str_texto(l_obj_cruce.a_str_html, "lblMensaje"))
            Assert.Contains(l_str_nombre, Navegador.f_str_texto(l_obj_cruce.a_str_html, "grd_cruces"))
            Assert.Equal(3, CInt(f_obj_escalar("select count(*) from ort_programacion where id_usuario = @u", "@u", l_int_tecnico)))
            Dim l_str_grupo = CStr(f_obj_escalar("select id from ort_programacion where id_usuario = @u and id_programacion = 0", "@u", l_int_tecnico))
            Dim l_obj_editar = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnkSeleccionarProgramacion", f_dic_campos(l_obj.a_str_html, "hddIdProgramacion", l_str_grupo)))
            l_obj_fin = f_obj_clic(l_obj_nav, l_obj_editar, "imbAceptar", "fecFechaFin_txt_fecha", l_dat_lunes.AddDays(-1).ToString("dd/MM/yyyy"))
            Assert.Equal("La fecha inicial es posterior a la final.", Navegador.f_str_texto(l_obj_fin.a_str_html, "lblMensaje"))
            Assert.Equal(3, CInt(f_obj_escalar("select count(*) from ort_programacion where id_usuario = @u and active = 1", "@u", l_int_tecnico)))

            Dim l_int_ot = f_int_ot(6000 + New Random().Next(1000), 2)
            Dim l_str_ot = CStr(f_int_programacion(l_int_tecnico, 3, l_dat_lunes.AddDays(4).AddHours(9), 2, "Visita", l_int_ot))
            l_obj_editar = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnkSeleccionarProgramacion", f_dic_campos(l_obj.a_str_html, "hddIdProgramacion", l_str_ot)))
            f_obj_clic(l_obj_nav, l_obj_editar, "imbAceptar", "fecHoraIni_txt_hora", "10:00", "fecHoraFin_txt_hora", "12:00")
            Assert.Equal("3|" & l_int_ot & "|10:00", CStr(f_obj_escalar("select group_concat(concat(id_tipoProgramacion, '|', [id_documento.ot], '|', date_format(desde_fh, '%H:%i'))) from ort_programacion where id_usuario = @u and active = 1 and date(desde_fh) = @d", "@u", l_int_tecnico, "@d", l_dat_lunes.AddDays(4))))
            Dim l_str_reportada = CStr(f_int_programacion(l_int_tecnico, 6, l_dat_lunes.AddDays(3).AddHours(9), 2, "Reportada", l_int_ot))
            l_obj_editar = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnkSeleccionarProgramacion", f_dic_campos(l_obj.a_str_html, "hddIdProgramacion", l_str_reportada)))
            f_obj_clic(l_obj_nav, l_obj_editar, "imbAceptar", "fecHoraIni_txt_hora", "10:00", "fecHoraFin_txt_hora", "12:00")
            Assert.Equal("1|6|09:00", CStr(f_obj_escalar("select concat(active, '|', id_tipoProgramacion, '|', date_format(desde_fh, '%H:%i')) from ort_programacion where id = @i", "@i", l_str_reportada)))
        End Using
    End Sub

End Class
