Imports System.IO
Imports capadatos

Namespace samm_logica

    ''' <summary>Programación de técnicos en las órdenes de trabajo (ort_programacion).</summary>
    Public Class Programacion

        ''' <summary>Tipos de programación que el código nombra así (ver enu_tipoProgramacion).</summary>
        Public Enum enumTipoProgramacion
            ot = enu_tipoProgramacion.ot
            reemplazada = enu_tipoProgramacion.reemplazada
            Parada_Tecnica = 5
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
                Dim l_int_cruce As Integer = f_int_cruce(l_int_tecnico, p_dat_inicio, p_dbl_duracion, 0)
                If l_int_cruce > 0 Then Return l_int_cruce
            Next
            For Each l_int_tecnico As Integer In l_lst_tecnicos
                Dim l_lng_id As Long = Idae.f_lng_ejecutar(Nothing, "insert into ort_programacion ([id_documento.ot], id_usuario, id_tipoProgramacion, desde_fh, duracion, hasta_fh, comentario, eid, uid, id_usuario_creo, fecha_creo, active) " &
                    "values (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, uuid(), @p8, now(), 1)", p_int_idOT, l_int_tecnico, CInt(enu_tipoProgramacion.ot), p_dat_inicio, p_dbl_duracion, p_dat_inicio.AddHours(p_dbl_duracion), If(p_str_comentario, ""), p_str_eid, p_int_idUsuario)
                s_escribirCita(CInt(l_lng_id), p_str_rutaTemporal)
            Next
            Dim l_obj_ot As New samm_datos.doc_documento(p_int_idOT, p_int_idUsuario)
            Dim l_int_estado As Integer = Documento.f_int_estadoDocumento(p_str_estado, l_obj_ot.a_int_id_tipodocumento, p_str_eid)
            If l_int_estado > 0 AndAlso l_int_estado <> l_obj_ot.a_int_id_estadoTipoDocumento Then
                Call New Documento().f_str_cambiarEstadoDocumento(l_obj_ot, l_int_estado, p_str_eid, p_str_licencia, p_int_idUsuario, p_str_eid, p_str_eid)
            End If
            Return 0
        End Function

        ''' <summary>Cambia técnico, inicio, duración y comentario de la programación. 0, o el id de la programación con que se cruza.</summary>
        Public Shared Function f_str_editarProgramacion(ByVal p_int_id As Integer, ByVal p_int_idTecnico As Integer, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double, ByVal p_str_comentario As String,
                                                        ByVal p_int_idUsuario As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_str_rutaTemporal As String, ByVal p_str_otro As String) As Integer
            Dim l_int_cruce As Integer = f_int_cruce(p_int_idTecnico, p_dat_inicio, p_dbl_duracion, p_int_id)
            If l_int_cruce > 0 Then Return l_int_cruce
            Idae.f_str_ejecutarComandoSQL("update ort_programacion set id_usuario = @p1, desde_fh = @p2, duracion = @p3, hasta_fh = @p4, comentario = @p5, id_usuario_modifico = @p6, fecha_modifico = now() where id = @p0",
                                          p_int_id, p_int_idTecnico, p_dat_inicio, p_dbl_duracion, p_dat_inicio.AddHours(p_dbl_duracion), If(p_str_comentario, ""), p_int_idUsuario)
            s_escribirCita(p_int_id, p_str_rutaTemporal)
            Return 0
        End Function

        ''' <summary>Programación activa del técnico (no reemplazada ni de otra) que se cruza con el intervalo; 0 si ninguna.</summary>
        Private Shared Function f_int_cruce(ByVal p_int_idTecnico As Integer, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double, ByVal p_int_idExcluir As Integer) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from ort_programacion where active = 1 and id_usuario = @p0 and id <> @p3 and id_tipoProgramacion not in (@p4, @p5) " &
                "and desde_fh < @p2 and date_add(desde_fh, interval round(duracion * 60) minute) > @p1 order by desde_fh limit 1",
                p_int_idTecnico, p_dat_inicio, p_dat_inicio.AddHours(p_dbl_duracion), p_int_idExcluir, CInt(enu_tipoProgramacion.reemplazada), CInt(enumTipoProgramacion.Parada_Tecnica))
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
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

        ''' <summary>Inicio del reporte técnico: la primera de sus programaciones (ahora si no tiene).</summary>
        Public Shared Function f_dat_fechaReporte(ByVal p_int_idReporte As Integer) As Date
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select min(desde_fh) from ort_programacion where id_reporteTecnico = @p0 and active = 1", p_int_idReporte)
            Return If(l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)), Now, CDate(l_dtt.Rows(0)(0)))
        End Function
    End Class

End Namespace
