Imports System.IO
Imports capadatos

Namespace samm_logica

    ''' <summary>Reglas de la programación de los técnicos (ort_programacion).</summary>
    Partial Public Class Programacion

        ''' <summary>Tipos de programación que el código nombra así (ver enu_tipoProgramacion); la parada técnica es la fila del reporte.</summary>
        Public Enum enumTipoProgramacion
            ot = enu_tipoProgramacion.ot
            reemplazada = enu_tipoProgramacion.reemplazada
            Parada_Tecnica = enu_tipoProgramacion.Reportada
        End Enum

        ''' <summary>
        ''' Programa a cada técnico (un id o ids separados por coma) en la OT desde p_dat_inicio por p_dbl_duracion horas. Si
        ''' alguno ya tiene una programación que se cruza, no programa a nadie y devuelve el id de esa programación; si no,
        ''' devuelve 0, lleva la OT al estado de código p_str_estado (si su flujo lo permite) y deja la cita de cada técnico
        ''' (programacion_&lt;id&gt;.ics) en la carpeta p_str_rutaTemporal.
        ''' </summary>
        Public Shared Function f_bln_agregarProgramacionUnitaria(ByVal p_int_idOT As Integer, ByVal p_obj_tecnicos As Object, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double, ByVal p_str_comentario As String, ByVal p_str_estado As String,
                                                                 ByVal p_int_idUsuario As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_str_rutaTemporal As String, ByVal p_str_otro As String) As Integer
            Dim l_lst_tecnicos As List(Of Integer) = Regex.Matches(Convert.ToString(p_obj_tecnicos), "\d+").Cast(Of Match).Select(Function(m) CInt(m.Value)).Where(Function(i) i > 0).ToList
            For Each l_int_tecnico As Integer In l_lst_tecnicos
                Dim l_int_cruce As Integer = f_int_cruce(0, l_int_tecnico, p_dat_inicio, p_dbl_duracion, p_str_eid)
                If l_int_cruce > 0 Then Return l_int_cruce
            Next
            Dim l_obj_ot As New samm_datos.doc_documento(p_int_idOT, p_int_idUsuario)
            For Each l_int_tecnico As Integer In l_lst_tecnicos
                s_escribirCita(f_int_insertar(l_int_tecnico, enu_tipoProgramacion.ot, p_dat_inicio, p_dbl_duracion, p_int_idOT, 0, l_obj_ot.a_str_prefijo & "-" & l_obj_ot.a_int_documento_numero, p_str_comentario, 0, p_str_eid, p_int_idUsuario), p_str_rutaTemporal)
            Next
            Dim l_int_estado As Integer = Documento.f_int_estadoDocumento(p_str_estado, l_obj_ot.a_int_id_tipodocumento, p_str_eid)
            If l_int_estado > 0 AndAlso l_int_estado <> l_obj_ot.a_int_id_estadoTipoDocumento Then
                Call New Documento().f_str_cambiarEstadoDocumento(l_obj_ot, l_int_estado, p_str_eid, p_str_licencia, p_int_idUsuario, p_str_eid, p_str_eid)
            End If
            Return 0
        End Function

        ''' <summary>Cambia técnico, inicio, duración y comentario de la programación. 0, o el id de la programación con que se cruza.</summary>
        Public Shared Function f_str_editarProgramacion(ByVal p_int_id As Integer, ByVal p_int_idTecnico As Integer, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double, ByVal p_str_comentario As String,
                                                        ByVal p_int_idUsuario As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_str_rutaTemporal As String, ByVal p_str_otro As String) As Integer
            Dim l_int_cruce As Integer = f_int_cruce(p_int_id, p_int_idTecnico, p_dat_inicio, p_dbl_duracion, p_str_eid)
            If l_int_cruce > 0 Then Return l_int_cruce
            Idae.f_str_ejecutarComandoSQL("update ort_programacion set id_usuario = @p1, desde_fh = @p2, duracion = @p3, hasta_fh = @p4, comentario = @p5, id_usuario_modifico = @p6, fecha_modifico = now() where id = @p0",
                                          p_int_id, p_int_idTecnico, p_dat_inicio, p_dbl_duracion, p_dat_inicio.AddHours(p_dbl_duracion), If(p_str_comentario, ""), p_int_idUsuario)
            s_escribirCita(p_int_id, p_str_rutaTemporal)
            Return 0
        End Function

        ''' <summary>La programación p_int_id (0: una nueva) del técnico en ese horario se cruza con otra (f_int_validarHorario); su id, o 0.</summary>
        Private Shared Function f_int_cruce(ByVal p_int_id As Integer, ByVal p_int_idTecnico As Integer, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double, ByVal p_str_eid As String) As Integer
            Dim l_obj_prog As New samm_datos.ort_programacion(p_int_id, -1)
            l_obj_prog.a_int_id_usuario = p_int_idTecnico
            l_obj_prog.a_dat_desde_fh = p_dat_inicio
            l_obj_prog.a_dbl_duracion = p_dbl_duracion
            Return f_int_validarHorario(l_obj_prog, STR_TIPOS_CRUCE, p_str_eid, False)
        End Function

        ''' <summary>La cita (iCalendar) de la programación, para el calendario del técnico.</summary>
        Private Shared Sub s_escribirCita(ByVal p_int_id As Integer, ByVal p_str_ruta As String)
            If String.IsNullOrEmpty(p_str_ruta) Then Exit Sub
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select p.desde_fh, p.duracion, coalesce(p.comentario, '') as comentario, coalesce(concat(d.prefijo, '-', d.documento_numero), '') as ot, coalesce(u.email, '') as email " &
                "from ort_programacion p left join doc_documento d on d.id = p.[id_documento.ot] left join seg_usuario u on u.id = p.id_usuario where p.id = @p0", p_int_id)
            If l_dtt.Rows.Count = 0 Then Exit Sub
            Dim l_row As DataRow = l_dtt.Rows(0)
            Dim l_dat As Date = CDate(l_row("desde_fh"))
            Dim l_str_formato As String = "yyyyMMdd\THHmmss"
            Directory.CreateDirectory(p_str_ruta)
            File.WriteAllText(Path.Combine(p_str_ruta, "programacion_" & p_int_id & ".ics"),
                "BEGIN:VCALENDAR" & vbCrLf & "VERSION:2.0" & vbCrLf & "PRODID:-//Gestion de mantenimiento//ES" & vbCrLf & "BEGIN:VEVENT" & vbCrLf &
                "UID:programacion-" & p_int_id & vbCrLf & "DTSTART:" & l_dat.ToString(l_str_formato) & vbCrLf & "DTEND:" & l_dat.AddHours(CDbl(l_row("duracion"))).ToString(l_str_formato) & vbCrLf &
                "SUMMARY:" & CStr(l_row("ot")) & vbCrLf & "DESCRIPTION:" & CStr(l_row("comentario")).Replace(vbCr, "").Replace(vbLf, " ") & vbCrLf &
                If(CStr(l_row("email")) = "", "", "ATTENDEE:mailto:" & CStr(l_row("email")) & vbCrLf) & "END:VEVENT" & vbCrLf & "END:VCALENDAR" & vbCrLf)
        End Sub

        ''' <summary>Horas del reporte de la programación: la suma de las duraciones de las programaciones de su reporte técnico.</summary>
        Public Shared Function f_dbl_duracionRealDelReporte(ByVal p_int_idProgramacion As Integer, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As Double
            Return CDbl(Idae.f_dtt_consultar("select coalesce(sum(p.duracion), 0) from ort_programacion p join ort_programacion q on q.id_reporteTecnico = p.id_reporteTecnico and q.id_reporteTecnico > 0 where q.id = @p0 and p.active = 1", p_int_idProgramacion).Rows(0)(0))
        End Function

        ''' <summary>Fecha del reporte técnico: el primer inicio de sus tiempos; hoy si no tiene.</summary>
        Public Shared Function f_dat_fechaReporte(ByVal p_int_idReporte As Integer) As Date
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select min(desde_fh) from ort_programacion where id_reporteTecnico = @p0 and active = 1", p_int_idReporte)
            Return If(l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)), Date.Today, CDate(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Tipos de programación que cruzan con otra (no disponible y programada).</summary>
        Private Const STR_TIPOS_CRUCE As String = "2,3"

        ''' <summary>
        ''' La programación de otro registro del mismo técnico que se cruza con el horario de p_obj_prog (desde_fh más su
        ''' duración) entre los tipos p_str_tipos ("2,3"); su id, o 0 si no hay cruce. p_bol_incluirPropia: cuenta también
        ''' el mismo registro.
        ''' </summary>
        Public Shared Function f_int_validarHorario(ByVal p_obj_prog As samm_datos.ort_programacion, ByVal p_str_tipos As String, ByVal p_str_eid As String, ByVal p_bol_incluirPropia As Boolean) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from ort_programacion where active = 1 and id_usuario = @p0 and (@p1 = 1 or id <> @p2) " &
                "and find_in_set(id_tipoProgramacion, @p3) > 0 and desde_fh < @p4 and date_add(desde_fh, interval round(duracion * 60) minute) > @p5 order by desde_fh limit 1",
                p_obj_prog.a_int_id_usuario, If(p_bol_incluirPropia, 1, 0), p_obj_prog.a_int_id, Replace(If(p_str_tipos, ""), " ", ""),
                p_obj_prog.a_dat_desde_fh.AddMinutes(Math.Round(p_obj_prog.a_dbl_duracion * 60)), p_obj_prog.a_dat_desde_fh)
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Agrega a p_dtt (técnico, hora de cruce, motivo) la fila de la programación p_int_idProgramacion que cruza.</summary>
        Public Shared Function f_dtt_programacionesCruzadasMsg(ByVal p_int_idProgramacion As Integer, ByVal p_dtt As DataTable) As DataTable
            For Each l_row As DataRow In Idae.f_dtt_consultar("select p.desde_fh, p.duracion, ifnull(u.nombre, '') as nombre, " &
                    "case when d.id is null then ifnull(p.programacion, '') else concat(d.prefijo, '-', d.documento_numero) end as motivo " &
                    "from ort_programacion p left join seg_usuario u on u.id = p.id_usuario left join doc_documento d on d.id = p.[id_documento.ot] where p.id = @p0", p_int_idProgramacion).Rows
                Dim l_dat As Date = CDate(l_row("desde_fh"))
                p_dtt.Rows.Add(l_row("nombre"), l_dat.ToString("g") & " - " & l_dat.AddMinutes(Math.Round(CDbl(l_row("duracion")) * 60)).ToString("t"), l_row("motivo"))
            Next
            Return p_dtt
        End Function

        ''' <summary>
        ''' Agrega a los técnicos (columna id) la columna peso: 2 si tienen la competencia del catálogo del equipo de la OT en
        ''' su tipo de servicio (seg_usuario_catalogo.equipo), más 1 si son de la zona de la OT; los ordena por peso.
        ''' </summary>
        Public Shared Sub s_priorizarTecnicos(ByRef p_dtt As DataTable, ByVal p_obj_ot As samm_datos.doc_documento_ot, ByVal p_str_eid As String)
            If Not p_dtt.Columns.Contains("peso") Then p_dtt.Columns.Add("peso", GetType(Integer))
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select u.id, (case when exists (select 1 from [seg_usuario_catalogo.equipo] c join equ_equipo e on e.[id_catalogo.equipo] = c.[id_catalogo.equipo] " &
                "where c.id_usuario = u.id and c.active = 1 and e.id = @p0 and c.id_tiposervicio = @p1) then 2 else 0 end) + (case when u.id_zona > 0 and u.id_zona = @p2 then 1 else 0 end) as peso from seg_usuario u",
                p_obj_ot.a_int_id_equipo, p_obj_ot.a_int_id_tipoServicio, p_obj_ot.a_int_id_zona)
            For Each l_row As DataRow In p_dtt.Rows
                Dim l_rowsPeso As DataRow() = l_dtt.Select("id = " & CInt(l_row("id")))
                l_row("peso") = If(l_rowsPeso.Length = 0, 0, CInt(l_rowsPeso(0)("peso")))
            Next
            p_dtt = New DataView(p_dtt, "", "peso desc", DataViewRowState.CurrentRows).ToTable
        End Sub

        ''' <summary>Hora de un parámetro de gen_config ("08:00"); p_dbl_defecto horas si no está.</summary>
        Private Shared Function f_dbl_horaConfig(ByVal p_str_config As String, ByVal p_dbl_defecto As Double) As Double
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select valor from gen_config where config = @p0 and active = 1 order by id limit 1", p_str_config)
            Dim l_dat As Date
            If l_dtt.Rows.Count > 0 AndAlso Date.TryParse(Convert.ToString(l_dtt.Rows(0)(0)), l_dat) Then Return l_dat.TimeOfDay.TotalHours
            Return p_dbl_defecto
        End Function

        ''' <summary>Inserta una programación; su id.</summary>
        Private Shared Function f_int_insertar(ByVal p_int_idTecnico As Integer, ByVal p_int_tipo As Integer, ByVal p_dat_desde As Date, ByVal p_dbl_duracion As Double, ByVal p_int_idOt As Integer, ByVal p_int_idGrupo As Integer, ByVal p_str_programacion As String, ByVal p_str_comentario As String, ByVal p_int_idActividad As Integer, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As Integer
            Return CInt(Idae.f_lng_ejecutar(Nothing, "insert into ort_programacion (id_usuario, id_tipoProgramacion, desde_fh, duracion, hasta_fh, [id_documento.ot], id_programacion, programacion, comentario, [id_catalogo.actividad], eid, uid, id_usuario_creo, fecha_creo, active) " &
                "values (@p0, @p1, @p2, @p3, date_add(@p2, interval round(@p3 * 60) minute), @p4, @p5, @p6, @p7, @p8, @p9, uuid(), @p10, now(), 1)",
                p_int_idTecnico, p_int_tipo, p_dat_desde, p_dbl_duracion, p_int_idOt, p_int_idGrupo, Left(If(p_str_programacion, ""), 200), If(p_str_comentario, ""), p_int_idActividad, p_str_eid, p_int_idUsuario))
        End Function

        ''' <summary>
        ''' Programa la OT para el técnico en el primer hueco de su jornada (horaInicioLaboral … horaFinalLaboral) entre
        ''' p_dat_desde y p_dat_hasta (la fecha límite de la OT si p_bol_fechaLimitePorOt) que no cruce con sus programaciones
        ''' no disponibles o programadas (salvo p_bol_permitirCruce). "" o la clave del mensaje (res_mensajes).
        ''' </summary>
        Public Shared Function f_str_programacionAutomatica(ByVal p_int_idTecnico As Integer, ByVal p_int_idOt As Integer, ByVal p_dbl_duracion As Double, ByVal p_dat_desde As Date, ByVal p_dat_hasta As Date, ByVal p_bol_permitirCruce As Boolean, ByVal p_bol_duracionPorOt As Boolean, ByVal p_bol_fechaLimitePorOt As Boolean, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_obj_ot As New samm_datos.doc_documento_ot(p_int_idOt, -1)
            If p_int_idTecnico <= 0 Then Return "seleccioneTecnico"
            If p_bol_duracionPorOt AndAlso l_obj_ot.a_dbl_duracionEstimada > 0 Then p_dbl_duracion = l_obj_ot.a_dbl_duracionEstimada
            If p_bol_fechaLimitePorOt AndAlso l_obj_ot.a_dat_fechaLimite_fh > #1/1/1900# Then p_dat_hasta = l_obj_ot.a_dat_fechaLimite_fh
            If p_dbl_duracion <= 0 Then Return "duracionNoValida"
            Dim l_dbl_inicio As Double = f_dbl_horaConfig(enu_config.horaInicioLaboral.ToString, 8)
            Dim l_dbl_fin As Double = f_dbl_horaConfig(enu_config.horaFinalLaboral.ToString, 17)
            Dim l_obj_prog As New samm_datos.ort_programacion(p_int_idUsuario)
            l_obj_prog.a_int_id_usuario = p_int_idTecnico
            l_obj_prog.a_dbl_duracion = p_dbl_duracion
            Dim l_dat_dia As Date = p_dat_desde.Date
            While l_dat_dia <= p_dat_hasta.Date
                Dim l_dat As Date = l_dat_dia.AddHours(l_dbl_inicio)
                If l_dat < p_dat_desde Then l_dat = p_dat_desde
                While l_dat.AddHours(p_dbl_duracion) <= l_dat_dia.AddHours(l_dbl_fin)
                    l_obj_prog.a_dat_desde_fh = l_dat
                    Dim l_int_cruce As Integer = If(p_bol_permitirCruce, 0, f_int_validarHorario(l_obj_prog, STR_TIPOS_CRUCE, p_str_eid, False))
                    If l_int_cruce = 0 Then
                        f_int_insertar(p_int_idTecnico, enu_tipoProgramacion.Programada, l_dat, p_dbl_duracion, p_int_idOt, 0, l_obj_ot.a_str_prefijo & "-" & l_obj_ot.a_int_documento_numero, l_obj_ot.a_str_motivoServicio, 0, p_str_eid, p_int_idUsuario)
                        Return ""
                    End If
                    ' Sigue al final de la programación que cruza
                    Dim l_obj_cruce As New samm_datos.ort_programacion(l_int_cruce, -1)
                    l_dat = l_obj_cruce.a_dat_desde_fh.AddMinutes(Math.Round(l_obj_cruce.a_dbl_duracion * 60))
                End While
                l_dat_dia = l_dat_dia.AddDays(1)
            End While
            Return "sinHorarioProgramacion"
        End Function

        ''' <summary>
        ''' Crea el grupo de programaciones: para cada técnico (ids "1,2") y cada día de p_dat_fechaIni a p_dat_fechaFin que
        ''' caiga en p_objV_dias (DayOfWeek) y en las semanas del período (cada p_int_periodo semanas), una programación del
        ''' tipo desde la hora inicial por p_dbl_duracion horas. La primera es la cabeza del grupo (id_programacion de las
        ''' demás). Si alguna cruza (no disponibles y programadas, salvo que el tipo sea disponible) no crea ninguna y
        ''' devuelve las que cruzan (técnico, hora de cruce, motivo); vacía si creó el grupo. Las actividades "id@horas|…"
        ''' dan la actividad de la programación de la OT.
        ''' </summary>
        Public Shared Function f_dtt_generarGrupoProgramacion(ByVal p_dat_fechaIni As Date, ByVal p_dat_fechaFin As Date, ByVal p_dat_horaIni As Date, ByVal p_dat_horaFin As Date, ByVal p_int_periodo As Integer, ByVal p_str_tecnicos As String, ByVal p_objV_dias As Array, ByVal p_enu_tipo As enu_tipoProgramacion, ByVal p_str_comentario As String, ByVal p_str_motivo As String, ByVal p_int_idOt As Integer, ByVal p_str_rutaTemporal As String, ByVal p_int_idUsuario As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_str_actividades As String, ByVal p_dbl_duracion As Double) As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("Nombre")
            l_dtt.Columns.Add("Hora de Cruce")
            l_dtt.Columns.Add("Motivo")
            Dim l_lst_dias As New List(Of Integer)
            For Each l_obj As Object In p_objV_dias
                l_lst_dias.Add(CInt(l_obj))
            Next
            If p_int_periodo < 1 Then p_int_periodo = 1
            Dim l_int_actividad As Integer = 0
            If If(p_str_actividades, "") <> "" Then Integer.TryParse(p_str_actividades.Split("|"c)(0).Split("@"c)(0), l_int_actividad)
            Dim l_str_programacion As String = p_str_motivo
            If p_int_idOt > 0 Then
                Dim l_obj_ot As New samm_datos.doc_documento_ot(p_int_idOt, -1)
                l_str_programacion = l_obj_ot.a_str_prefijo & "-" & l_obj_ot.a_int_documento_numero
            End If
            Dim l_lst As New List(Of samm_datos.ort_programacion)
            Dim l_dat_lunes As Date = p_dat_fechaIni.Date.AddDays(-((CInt(p_dat_fechaIni.DayOfWeek) + 6) Mod 7))
            For Each l_int_tecnico As Integer In Miscelanea.f_intV_crearLista(p_str_tecnicos)
                Dim l_dat_dia As Date = p_dat_fechaIni.Date
                While l_dat_dia <= p_dat_fechaFin.Date
                    If l_lst_dias.Contains(CInt(l_dat_dia.DayOfWeek)) AndAlso (CInt((l_dat_dia - l_dat_lunes).TotalDays) \ 7) Mod p_int_periodo = 0 Then
                        Dim l_obj_prog As New samm_datos.ort_programacion(p_int_idUsuario)
                        l_obj_prog.a_int_id_usuario = l_int_tecnico
                        l_obj_prog.a_dat_desde_fh = l_dat_dia.Add(p_dat_horaIni.TimeOfDay)
                        l_obj_prog.a_dbl_duracion = p_dbl_duracion
                        Dim l_int_cruce As Integer = If(p_enu_tipo = enu_tipoProgramacion.Disponible, 0, f_int_validarHorario(l_obj_prog, STR_TIPOS_CRUCE, p_str_eid, False))
                        If l_int_cruce > 0 Then f_dtt_programacionesCruzadasMsg(l_int_cruce, l_dtt)
                        l_lst.Add(l_obj_prog)
                    End If
                    l_dat_dia = l_dat_dia.AddDays(1)
                End While
            Next
            If l_dtt.Rows.Count > 0 Then Return l_dtt
            Dim l_int_grupo As Integer = 0
            For Each l_obj_prog As samm_datos.ort_programacion In l_lst
                Dim l_int_id As Integer = f_int_insertar(l_obj_prog.a_int_id_usuario, p_enu_tipo, l_obj_prog.a_dat_desde_fh, p_dbl_duracion, p_int_idOt, l_int_grupo, If(p_enu_tipo = enu_tipoProgramacion.Programada, l_str_programacion, p_str_motivo), p_str_comentario, l_int_actividad, p_str_eid, p_int_idUsuario)
                If l_int_grupo = 0 Then l_int_grupo = l_int_id
            Next
            Return l_dtt
        End Function

        ''' <summary>Columnas de las programaciones que lee el tablero: la programación, su técnico y su OT.</summary>
        Private Const STR_SQL_PROGRAMACIONES As String = "select T0.id, T0.id_usuario, T0.id_usuario as id_tecnico, T0.id_tipoProgramacion, T0.desde_fh, T0.duracion, " &
            "date_add(T0.desde_fh, interval round(T0.duracion * 60) minute) as hasta_fh, T0.id_programacion, T0.id_reporteTecnico, T0.[id_documento.ot], T0.[id_documento.ot] as id_ot, " &
            "ifnull(T0.programacion, '') as programacion, ifnull(T0.comentario, '') as comentario, ifnull(T0.seg_usuario_nombre, '') as nombre, ifnull(T0.seg_usuario_usuario, '') as usuario, " &
            "ifnull(c.cargo, '') as cargo, ifnull(d.motivoServicio, '') as motivoServicio, ifnull(d.prefijo, '') as prefijo, ifnull(d.documento_numero, 0) as documento_numero, " &
            "ifnull(d.contacto, '') as contacto, ifnull(pr.prioridadDocumento_codigo, '') as prioridadDocumento_codigo, ifnull(z.tiempoDesplazamiento, 0) as tiempoDesplazamiento, " &
            "ifnull(z.zona, '') as zona, ifnull(o.direccionUbicacion, '') as direccionUbicacion, ifnull(o.enTaller, 0) as enTaller, ifnull(o.documento_codigo, '') as documento_codigo, " &
            "ifnull(ts.tipoServicio, '') as tipoServicio, ifnull(te.tercero_nombreCorto, '') as tercero_nombreCorto, ifnull(s.sucursal, '') as sucursal, ifnull(e.equipo, '') as equipo, " &
            "ifnull(e.equipo_serial, '') as equipo_serial, ifnull(es.estadoTipoDocumento, '') as estadoTipoDocumento, " &
            "(select count(*) from gen_archivo a where a.idObjeto = T0.id_reporteTecnico and a.tabla = 'ort_reporteTecnico' and a.active = 1) as firmado, " &
            "ifnull(e.vencimientoGarantiaDistribuidor_ff, '1900-01-01') as vencimientoGarantiaDistribuidor_ff, cast('1900-01-01' as datetime) as vencimientoGarantiaFabrica_ff, ifnull(e.garantiaCancelada, '') as garantiaCancelada " &
            "from view_ort_programacion T0 left join seg_cargo c on c.id = T0.seg_usuario_id_cargo left join doc_documento d on d.id = T0.[id_documento.ot] " &
            "left join [doc_documento.ot] o on o.id = d.id left join doc_prioridadDocumento pr on pr.id = d.id_prioridadDocumento left join gen_zona z on z.id = d.id_zona " &
            "left join gen_tipoServicio ts on ts.id = o.id_tipoServicio left join ter_tercero te on te.id = d.id_tercero_cliente left join ter_sucursal s on s.id = d.id_sucursal " &
            "left join equ_equipo e on e.id = d.id_equipo left join doc_estadoTipoDocumento es on es.id = d.id_estadoTipoDocumento " &
            "where T0.active = 1 and T0.eid = @p0 and T0.desde_fh < @p2 and date_add(T0.desde_fh, interval round(T0.duracion * 60) minute) > @p1 "

        ''' <summary>
        ''' Las programaciones de la semana desde p_dat_fecha (del día si p_bol_dia) de los tipos p_str_tipos ("0,1,2"), de
        ''' las OT de p_str_filtroOTs (una consulta de ids; vacío: todas) y con el filtro de usuarios (" and …" sobre T0).
        ''' </summary>
        Public Function f_dtt_infoProgramaciones(ByVal p_dat_fecha As Date, ByVal p_str_eid As String, ByVal p_bol_dia As Boolean, ByVal p_str_tipos As String, ByVal p_str_filtroOTs As String, ByVal p_str_filtroUsuarios As String) As DataTable
            Return Idae.f_dtt_consultar(STR_SQL_PROGRAMACIONES & "and find_in_set(T0.id_tipoProgramacion, @p3) > 0" &
                If(If(p_str_filtroOTs, "") = "", "", " and T0.[id_documento.ot] in (" & p_str_filtroOTs & ")") & " " & p_str_filtroUsuarios & " order by nombre, T0.id_usuario, T0.desde_fh",
                p_str_eid, p_dat_fecha.Date, p_dat_fecha.Date.AddDays(If(p_bol_dia, 1, 7)), Replace(If(p_str_tipos, ""), " ", ""))
        End Function

        ''' <summary>
        ''' Los técnicos con sus programaciones (f_dtt_infoProgramaciones, filtro de usuarios sin prefijo). Del día: una fila
        ''' por programación (id_tecnico, item, nombre, usuario, cargo, id, id_tipoProgramacion, desde_fh, duracion). De la
        ''' semana: por técnico una fila por hora de la jornada (item "HH-mm") con, por día, una columna vacía y la del día con
        ''' el id de la programación que ocupa esa hora (las programadas y reportadas primero).
        ''' </summary>
        Public Function f_dtt_tecnicosPorSemana(ByVal p_dat_fecha As Date, ByVal p_str_eid As String, ByVal p_bol_dia As Boolean, ByVal p_str_tipos As String, ByVal p_str_filtroOTs As String, ByVal p_str_filtroUsuarios As String) As DataTable
            Dim l_dtt As DataTable = f_dtt_infoProgramaciones(p_dat_fecha, p_str_eid, p_bol_dia, p_str_tipos, p_str_filtroOTs, p_str_filtroUsuarios)
            Dim l_dtt_resultado As New DataTable
            l_dtt_resultado.Columns.Add("id_tecnico", GetType(Integer))
            l_dtt_resultado.Columns.Add("item")
            If p_bol_dia Then
                For Each l_str As String In {"id", "id_tipoProgramacion"}
                    l_dtt_resultado.Columns.Add(l_str, GetType(Integer))
                Next
                l_dtt_resultado.Columns.Add("desde_fh", GetType(Date))
                l_dtt_resultado.Columns.Add("duracion", GetType(Double))
            Else
                For l_int_dia As Integer = 0 To 6
                    l_dtt_resultado.Columns.Add("h" & l_int_dia)
                    l_dtt_resultado.Columns.Add(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetDayName(CType((l_int_dia + 1) Mod 7, DayOfWeek)))
                Next
            End If
            For Each l_str As String In {"nombre", "usuario", "cargo"}
                l_dtt_resultado.Columns.Add(l_str)
            Next
            Dim l_int_inicio As Integer = CInt(Math.Floor(f_dbl_horaConfig(enu_config.horarioLabural_inicio.ToString, 7)))
            Dim l_int_fin As Integer = CInt(Math.Ceiling(f_dbl_horaConfig(enu_config.horarioLabural_final.ToString, 18)))
            For Each l_row As DataRow In l_dtt.Rows
                If Not p_bol_dia Then
                    l_int_inicio = Math.Min(l_int_inicio, CDate(l_row("desde_fh")).Hour)
                    l_int_fin = Math.Max(l_int_fin, If(CDate(l_row("hasta_fh")).Date > CDate(l_row("desde_fh")).Date, 24, CInt(Math.Ceiling(CDate(l_row("hasta_fh")).TimeOfDay.TotalHours))))
                    Continue For
                End If
                l_dtt_resultado.Rows.Add(l_row("id_tecnico"), "0", l_row("id"), l_row("id_tipoProgramacion"), l_row("desde_fh"), l_row("duracion"), l_row("nombre"), l_row("usuario"), l_row("cargo"))
            Next
            If p_bol_dia Then Return l_dtt_resultado
            Dim l_int_tecnico As Integer = 0
            For Each l_row As DataRow In l_dtt.Rows
                If CInt(l_row("id_tecnico")) = l_int_tecnico Then Continue For
                l_int_tecnico = CInt(l_row("id_tecnico"))
                Dim l_rowsTecnico As DataRow() = l_dtt.Select("id_tecnico = " & l_int_tecnico, "id_tipoProgramacion desc, desde_fh")
                For l_int_hora As Integer = l_int_inicio To l_int_fin - 1
                    Dim l_row_nueva As DataRow = l_dtt_resultado.NewRow
                    l_row_nueva("id_tecnico") = l_int_tecnico
                    l_row_nueva("item") = l_int_hora.ToString("00") & "-00"
                    For l_int_dia As Integer = 0 To 6
                        Dim l_dat As Date = p_dat_fecha.Date.AddDays(l_int_dia).AddHours(l_int_hora)
                        For Each l_row_prog As DataRow In l_rowsTecnico
                            If CDate(l_row_prog("desde_fh")) < l_dat.AddHours(1) AndAlso CDate(l_row_prog("hasta_fh")) > l_dat Then
                                l_row_nueva(3 + l_int_dia * 2) = l_row_prog("id")
                                Exit For
                            End If
                        Next
                    Next
                    l_row_nueva("nombre") = l_row("nombre")
                    l_row_nueva("usuario") = l_row("usuario")
                    l_row_nueva("cargo") = l_row("cargo")
                    l_dtt_resultado.Rows.Add(l_row_nueva)
                Next
            Next
            Return l_dtt_resultado
        End Function

        ''' <summary>Las programaciones (desde_fh y técnico seg_usuario_nombre), una por inicio y técnico, en orden de inicio.</summary>
        Public Function f_dtt_agrupadaProgramaciones(ByVal p_dtt As DataTable) As DataTable
            If p_dtt.Rows.Count = 0 Then Return p_dtt
            Dim l_dtv As New DataView(p_dtt) With {.Sort = "desde_fh"}
            Return l_dtv.ToTable(True, "desde_fh", "seg_usuario_nombre")
        End Function

        ''' <summary>
        ''' Programa los técnicos (ids separados por comas) en las órdenes ("id|texto") en el primer día elegido del rango,
        ''' de la hora inicial a la final: cada técnico todas las órdenes (p_bol_todos) o las órdenes repartidas entre ellos.
        ''' Un técnico ya programado en ese horario no se programa (motivo "cruce") salvo con p_bol_parciales. Devuelve
        ''' "ok|&lt;xml&gt;" con una fila por orden y técnico (ot, tecnico, desde, motivo), o el error.
        ''' </summary>
        Public Shared Function f_str_generarProgramacionMasivaContrato(ByVal p_arl_ots As ArrayList, ByVal p_str_tecnicos As String, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date,
                                                                       ByVal p_str_comentario As String, ByVal p_int_idUsuario As Integer, ByVal p_lst_dias As List(Of DayOfWeek),
                                                                       ByVal p_bol_parciales As Boolean, ByVal p_bol_todos As Boolean, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_dat_dia As Date = p_dat_inicio.Date
            While l_dat_dia <= p_dat_fin.Date AndAlso Not p_lst_dias.Contains(l_dat_dia.DayOfWeek)
                l_dat_dia = l_dat_dia.AddDays(1)
            End While
            If l_dat_dia > p_dat_fin.Date Then Return Aplicacion.f_str_textoRecurso("res_etiquetas_cnt", "sinDias")
            Dim l_dat_desde As Date = l_dat_dia.Add(p_dat_inicio.TimeOfDay)
            Dim l_dat_hasta As Date = l_dat_dia.Add(p_dat_fin.TimeOfDay)
            Dim l_intV_tecnicos As Integer() = p_str_tecnicos.Split(","c).Where(Function(t) t.Trim <> "").Select(Function(t) CInt(t)).ToArray
            Dim l_dtt As New DataTable("programacion")
            For Each l_str As String In {"ot", "tecnico", "desde", "motivo"}
                l_dtt.Columns.Add(l_str)
            Next
            For l_int_i As Integer = 0 To p_arl_ots.Count - 1
                Dim l_int_ot As Integer = CInt(CStr(p_arl_ots(l_int_i)).Split("|"c)(0))
                For Each l_int_tecnico As Integer In If(p_bol_todos, l_intV_tecnicos, {l_intV_tecnicos(l_int_i Mod l_intV_tecnicos.Length)})
                    Dim l_str_motivo As String = "ok"
                    Dim l_bol_cruce As Boolean = Idae.f_dtt_consultar("select id from ort_programacion where active = 1 and id_usuario = @p0 and desde_fh < @p2 and hasta_fh > @p1", l_int_tecnico, l_dat_desde, l_dat_hasta).Rows.Count > 0
                    If l_bol_cruce AndAlso Not p_bol_parciales Then
                        l_str_motivo = "cruce"
                    Else
                        Dim l_obj As New samm_datos.ort_programacion(p_int_idUsuario) With {.a_int_id_documento_ot = l_int_ot, .a_int_id_usuario = l_int_tecnico, .a_dat_desde_fh = l_dat_desde,
                            .a_dat_hasta_fh = l_dat_hasta, .a_int_id_tipoProgramacion = enu_tipoProgramacion.orden_trabajo, .a_str_comentario = p_str_comentario,
                            .a_dbl_duracion = (l_dat_hasta - l_dat_desde).TotalHours}
                        Dim l_str_error As String = l_obj.f_strInsertar(p_str_licencia, p_str_eid)
                        If l_str_error <> "" Then l_str_motivo = l_str_error
                    End If
                    l_dtt.Rows.Add(l_int_ot, l_int_tecnico, l_dat_desde.ToString("dd/MM/yyyy HH:mm"), l_str_motivo)
                Next
            Next
            Dim l_dts As New DataSet("resultado")
            l_dts.Tables.Add(l_dtt)
            Return "ok|" & l_dts.GetXml()
        End Function

        ''' <summary>Deja al técnico o usuario como coordinador de las órdenes. "" o el error.</summary>
        Public Shared Function f_str_asignarTecnicoOts(ByVal p_arl_ots As ArrayList, ByVal p_str_idTecnico As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            For Each l_obj_ot As Object In p_arl_ots
                Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update [doc_documento.ot] set id_usuario_coordinador = @p0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p2", CInt(p_str_idTecnico), p_int_idUsuario, CInt(l_obj_ot))
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function
    End Class

End Namespace
