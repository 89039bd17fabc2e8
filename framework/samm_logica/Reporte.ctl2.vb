Imports capadatos

Namespace samm_logica

    Partial Public Class Reporte

        ''' <summary>Formato (rep_reporte) con que se imprime firmado el reporte técnico: formatos/reporteTecnico de la empresa.</summary>
        Public Shared Function f_int_idFormatoFirmado(ByVal p_int_idReporteTecnico As Integer, ByVal p_str_eid As String) As Integer
            Return reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/reporteTecnico", p_str_eid)
        End Function

        ''' <summary>Inicio sugerido del reporte de la OT: el de la programación del técnico en ella que ya empezó (la última); sin ella, hace una hora.</summary>
        Public Shared Function f_dat_fechaReporte(ByVal p_int_idOT As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As Date
            Dim l_dtt As DataTable = f_dtt_programacionTecnico(p_int_idOT, p_int_idUsuario)
            Return If(l_dtt.Rows.Count = 0, f_dat_minuto(Now.AddHours(-1)), CDate(l_dtt.Rows(0)("desde_fh")))
        End Function

        ''' <summary>Fin sugerido del reporte: el fin de esa programación si ya pasó; si no, ahora.</summary>
        Public Shared Function f_dat_fechaReporteFin(ByVal p_int_idOT As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As Date
            Dim l_dtt As DataTable = f_dtt_programacionTecnico(p_int_idOT, p_int_idUsuario)
            Dim l_dat As Date = f_dat_minuto(Now.AddMinutes(-1))
            If l_dtt.Rows.Count > 0 Then l_dat = CDate(l_dtt.Rows(0)("desde_fh")).AddHours(CDbl(l_dtt.Rows(0)("duracion")))
            Return If(l_dat < Now, l_dat, f_dat_minuto(Now.AddMinutes(-1)))
        End Function

        Private Shared Function f_dtt_programacionTecnico(ByVal p_int_idOT As Integer, ByVal p_int_idUsuario As Integer) As DataTable
            Return Idae.f_dtt_consultar("select desde_fh, duracion from ort_programacion where [id_documento.ot] = @p0 and id_usuario = @p1 and id_tipoProgramacion = @p2 and active = 1 and desde_fh < now() order by desde_fh desc limit 1",
                                        p_int_idOT, p_int_idUsuario, CInt(enu_tipoProgramacion.ot))
        End Function

        Private Shared Function f_dat_minuto(ByVal p_dat As Date) As Date
            Return New Date(p_dat.Year, p_dat.Month, p_dat.Day, p_dat.Hour, p_dat.Minute, 0)
        End Function

        ''' <summary>Vuelve a repartir las programaciones del reporte desde p_dat_inicio, p_dbl_duracion horas cada una, en su orden. "" o el error.</summary>
        Public Shared Function f_str_editarReporte(ByVal p_obj_reporte As samm_datos.ort_reporteTecnico, ByVal p_dbl_duracion As Double, ByVal p_dat_inicio As Date, ByVal p_bol_a As Boolean, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer, ByVal p_bol_b As Boolean) As String
            Dim l_dat As Date = p_dat_inicio
            For Each l_row As DataRow In Idae.f_dtt_consultar("select id from ort_programacion where id_reporteTecnico = @p0 and active = 1 order by desde_fh, id", p_obj_reporte.a_int_id).Rows
                Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update ort_programacion set desde_fh = @p1, duracion = @p2, hasta_fh = @p3, id_usuario_modifico = @p4, fecha_modifico = now() where id = @p0",
                                                                    CInt(l_row(0)), l_dat, p_dbl_duracion, l_dat.AddHours(p_dbl_duracion), p_int_idUsuario)
                If l_str <> "" Then Return l_str
                l_dat = l_dat.AddHours(p_dbl_duracion)
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Guarda el fin de cada actividad del reporte (filas id, cantidad = horas, hasta_h = fin): cada fin debe ser posterior
        ''' al inicio. "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarTiempos(ByVal p_obj_programacion As samm_datos.ort_programacion, ByVal p_dtt_tiempos As DataTable, ByVal p_dat_inicio As Date, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_bol_a As Boolean) As String
            If p_dtt_tiempos.Rows.Cast(Of DataRow).Any(Function(r) CDbl(r("cantidad")) <= 0) Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "fechaInvalida")
            For Each l_row As DataRow In p_dtt_tiempos.Rows
                Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update ort_programacion set duracion = @p1, hasta_fh = @p2, id_usuario_modifico = @p3, fecha_modifico = now() where id = @p0",
                                                                    CInt(l_row("id")), CDbl(l_row("cantidad")), CDate(l_row("hasta_h")), p_int_idUsuario)
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function

        ''' <summary>La lectura del horómetro del equipo tomada en el reporte de la programación, con el estado del equipo. "" o el error.</summary>
        Public Shared Function f_str_registraHorometro(ByVal p_obj_programacion As samm_datos.ort_programacion, ByVal p_int_idEquipo As Integer, ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idEstado As Integer) As String
            Return Equipo.f_str_actualizarHorometro(p_int_idEquipo, p_obj_programacion.a_int_id_reporteTecnico, p_dbl_horometro, p_dat_fecha, p_int_idUsuario, p_obj_programacion.a_int_id_documento_ot, p_int_idEstado)
        End Function

        ''' <summary>
        ''' Las fallas encontradas en el reporte: un evento (dis_evento) con su trazabilidad (tipo 3) por cada falla marcada que
        ''' no estaba; las que se desmarcan se desactivan. "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarFallas(ByVal p_intV_fallas() As Integer, ByVal p_obj_programacion As samm_datos.ort_programacion, ByVal p_dtt_trazabilidad As DataTable) As String
            Dim l_obj_ot As New samm_datos.doc_documento(p_obj_programacion.a_int_id_documento_ot, -1)
            Dim l_int_reporte As Integer = p_obj_programacion.a_int_id_reporteTecnico
            Dim l_dtt_actuales As DataTable = Idae.f_dtt_consultar("select t.id, e.id_falla from equ_trazabilidad t join dis_evento e on e.id = t.id_evento where t.id_reporteTecnico = @p0 and t.active = 1", l_int_reporte)
            Dim l_str As String = ""
            For Each l_row As DataRow In l_dtt_actuales.Rows
                If Not p_intV_fallas.Contains(CInt(l_row("id_falla"))) Then l_str &= Idae.f_str_ejecutarComandoSQL("update equ_trazabilidad set active = 0 where id = @p0", CInt(l_row("id")))
            Next
            For Each l_int_falla As Integer In p_intV_fallas.Distinct
                If l_dtt_actuales.Rows.Cast(Of DataRow).Any(Function(r) CInt(r("id_falla")) = l_int_falla) Then Continue For
                Dim l_lng_evento As Long = Idae.f_lng_ejecutar(Nothing, "insert into dis_evento (id_equipo, id_falla, fechaHoraInicio_ff, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, now(), @p2, uuid(), @p3, now(), 1)",
                                                                l_obj_ot.a_int_id_equipo, l_int_falla, Aplicacion.f_str_EmpresaPorDefecto(), p_obj_programacion.a_int_id_usuario)
                l_str &= Idae.f_str_ejecutarComandoSQL("insert into equ_trazabilidad (id_equipo, id_documento, id_reporteTecnico, id_evento, id_tipoTrazabilidad, fecha_ff, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p3, 3, now(), @p4, uuid(), @p5, now(), 1)",
                                                       l_obj_ot.a_int_id_equipo, l_obj_ot.a_int_id, l_int_reporte, l_lng_evento, Aplicacion.f_str_EmpresaPorDefecto(), p_obj_programacion.a_int_id_usuario)
            Next
            Return l_str
        End Function
    End Class

End Namespace

Namespace reportes.samm_logica

    Partial Public Class RFI

        ''' <summary>Id del informe activo cuyo código es la ruta del RDLC (p. ej. "formatos/reporteTecnico"); 0 si no hay.</summary>
        Public Shared Function f_int_idReporteXRDL(ByVal p_str_rdl As String, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from rep_reporte where reporte_codigo = @p0 and active = 1 and (@p1 = '' or eid = @p1) order by id limit 1", If(p_str_rdl, ""), If(p_str_eid, ""))
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function
    End Class

End Namespace
