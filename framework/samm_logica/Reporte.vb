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

        ''' <summary>Vuelve a repartir las programaciones del reporte desde p_dat_inicio, p_dbl_duracion horas cada una, en su orden (f_str_guardarTiempos). "" o el error.</summary>
        Public Shared Function f_str_editarReporte(ByVal p_obj_reporte As samm_datos.ort_reporteTecnico, ByVal p_dbl_duracion As Double, ByVal p_dat_inicio As Date, ByVal p_bol_a As Boolean, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer, ByVal p_bol_b As Boolean) As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id, '' as hasta_h from ort_programacion where id_reporteTecnico = @p0 and active = 1 order by id_usuario, desde_fh, id", p_obj_reporte.a_int_id)
            l_dtt.Columns.Add("cantidad", GetType(Double), p_dbl_duracion.ToString(Globalization.CultureInfo.InvariantCulture))
            Return f_str_guardarTiempos(Nothing, l_dtt, p_dat_inicio, p_int_idUsuario, p_str_eid, p_str_licencia, False)
        End Function

        ''' <summary>Tipo de documento de la OT con actividades planeadas (ort_actividades).</summary>
        Public Enum Documento
            OrdendeTrabajoPreventivo = 2
        End Enum

        Private Shared Function f_dtt_filas(ByVal p_int_idReporte As Integer, Optional ByVal p_int_idOT As Integer = 0) As DataTable
            Return Idae.f_dtt_consultar("select id, [id_documento.ot] as ot, id_usuario, [id_catalogo.actividad] as actividad, desde_fh, duracion from ort_programacion where id_reporteTecnico = @p0 and id_tipoProgramacion = 6 and active = 1 and (@p1 = 0 or [id_documento.ot] = @p1) order by id_usuario, desde_fh, id", p_int_idReporte, p_int_idOT)
        End Function

        Private Shared Function f_str_insertarFila(ByVal p_int_idReporte As Integer, ByVal p_int_idOT As Integer, ByVal p_int_idTecnico As Integer, ByVal p_int_idActividad As Integer, ByVal p_dat_desde As Date, ByVal p_dbl_duracion As Double, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As String
            Return Idae.f_str_ejecutarComandoSQL("insert into ort_programacion (id_reporteTecnico, [id_documento.ot], id_usuario, [id_catalogo.actividad], desde_fh, duracion, hasta_fh, id_tipoProgramacion, id_programacion, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p3, @p4, @p5, @p6, 6, 0, @p7, uuid(), @p8, now(), 1)",
                                                 p_int_idReporte, p_int_idOT, p_int_idTecnico, p_int_idActividad, p_dat_desde, p_dbl_duracion, p_dat_desde.AddHours(p_dbl_duracion), p_str_eid, p_int_idUsuario)
        End Function

        ''' <summary>Se puede reportar: el gasto del reporte no está legalizado ni alguna de sus OT en un estado que no edita.</summary>
        Public Shared Function f_bol_puedereportar(ByVal p_int_idReporte As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, Optional ByVal p_bol_validarGasto As Boolean = True) As Boolean
            If p_int_idReporte <= 0 Then Return True
            Return Idae.f_dtt_consultar("select 1 from ort_programacion p join doc_documento d on d.id = p.[id_documento.ot] join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where p.id_reporteTecnico = @p0 and p.active = 1 and e.editaDocumento = 0 " &
                If(p_bol_validarGasto, "union select 1 from ort_reporteTecnico r join gas_gasto g on g.id = r.id_gasto join doc_estadoTipoDocumento e on e.id = g.id_estadoTipoDocumento where r.id = @p0 and e.estadoTipoDocumento_codigo = 'CER'", ""), p_int_idReporte).Rows.Count = 0
        End Function

        ''' <summary>Las OT del reporte, "1,2".</summary>
        Public Shared Function f_str_OTsPorReporte(ByVal p_int_idReporte As Integer, ByVal p_str_eid As String) As String
            Return Miscelanea.f_str_campoToComas(Idae.f_dtt_consultar("select distinct [id_documento.ot] as ot from ort_programacion where id_reporteTecnico = @p0 and active = 1 and [id_documento.ot] > 0", p_int_idReporte), "ot")
        End Function

        ''' <summary>Reparte la duración entre las filas del reporte; "" o el error.</summary>
        Public Shared Function f_str_actualizaReporte(ByVal p_int_idReporte As Integer, ByVal p_dbl_duracion As Double, ByVal p_str_actividades As String, ByVal p_int_idUsuario As Integer, ByVal p_dat_fechaFinal As Date, ByVal p_dat_fechaInicial As Date, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_bol_eliminar As Boolean, ByVal p_bol_agregar As Boolean) As String
            If p_dbl_duracion <= 0 Then Return ""
            Return Idae.f_str_ejecutarComandoSQL("update ort_programacion set duracion = @p1, hasta_fh = date_add(desde_fh, interval @p1 * 60 minute), id_usuario_modifico = @p2, fecha_modifico = now() where id_reporteTecnico = @p0 and id_tipoProgramacion = 6 and active = 1", p_int_idReporte, p_dbl_duracion, p_int_idUsuario)
        End Function

        ''' <summary>Pone la OT en el reporte: una fila por técnico ("1,2") y actividad ("id@duración|…"); "" o el error.</summary>
        Public Shared Function f_str_crearReporte(ByVal p_int_idOT As Integer, ByVal p_obj_reporte As samm_datos.ort_reporteTecnico, ByVal p_str_actividades As String, ByVal p_bol_programada As Boolean, ByVal p_str_tecnicos As String, ByVal p_dat_fechaInicial As Date, ByVal p_dbl_duracion As Double, ByVal p_str_comentario As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_bol_validarCruce As Boolean) As String
            Dim l_intV_actividades() As Integer = If(p_str_actividades, "").Split("|"c).Select(Function(a) a.Split("@"c)(0)).Where(Function(a) IsNumeric(a)).Select(Function(a) CInt(a)).ToArray
            If l_intV_actividades.Length = 0 Then l_intV_actividades = {0}
            For Each l_int_tecnico As Integer In Miscelanea.f_intV_crearLista(p_str_tecnicos)
                Dim l_dat As Date = p_dat_fechaInicial
                For Each l_int_actividad As Integer In l_intV_actividades
                    Dim l_str As String = f_str_insertarFila(p_obj_reporte.a_int_id, p_int_idOT, l_int_tecnico, l_int_actividad, l_dat, p_dbl_duracion / l_intV_actividades.Length, p_int_idUsuario, p_str_eid)
                    If l_str <> "" Then Return l_str
                    l_dat = l_dat.AddHours(p_dbl_duracion / l_intV_actividades.Length)
                Next
            Next
            Return ""
        End Function

        ''' <summary>
        ''' La fila del reporte que se acaba de crear en su página (ort_reporteTecnico.aspx): la del bloque del tablero
        ''' (?prog=: su OT, técnico, actividad, inicio y horas); si no, la de la OT (?ot=; 0 sin ella, que se elige luego en la
        ''' pestaña de equipos) para el usuario, en el tiempo sugerido (f_dat_fechaReporte). "" o el error.
        ''' </summary>
        Public Shared Function f_str_crearReporteNuevo(ByVal p_int_idReporte As Integer, ByVal p_int_idOT As Integer, ByVal p_int_idProgramacion As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_obj_reporte As New samm_datos.ort_reporteTecnico(p_int_idReporte, p_int_idUsuario)
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select [id_documento.ot] as ot, id_usuario, [id_catalogo.actividad] as actividad, desde_fh, duracion from ort_programacion where id = @p0", p_int_idProgramacion)
            If l_dtt.Rows.Count > 0 Then
                With l_dtt.Rows(0)
                    Return f_str_crearReporte(CInt(!ot), l_obj_reporte, Convert.ToString(!actividad), False, CStr(!id_usuario), CDate(!desde_fh), CDbl(!duracion), "", p_int_idUsuario, p_str_eid, p_str_licencia, False)
                End With
            End If
            Dim l_dat As Date = f_dat_fechaReporte(p_int_idOT, p_int_idUsuario, p_str_eid)
            Return f_str_crearReporte(p_int_idOT, l_obj_reporte, "", False, CStr(p_int_idUsuario), l_dat, (f_dat_fechaReporteFin(p_int_idOT, p_int_idUsuario, p_str_eid) - l_dat).TotalHours, "", p_int_idUsuario, p_str_eid, p_str_licencia, False)
        End Function

        ''' <summary>Lleva la OT al estado de ese código (tipo de documento 2); "" o el error.</summary>
        Public Shared Function f_str_cambiarEstado(ByVal p_int_idOT As Integer, ByVal p_str_codigo As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_int_estado As Integer = samm_logica.Documento.f_int_estadoDocumento(p_str_codigo, enu_tipoDocumento.orden_trabajo, p_str_eid)
            If l_int_estado = 0 Then Return ""
            Return New samm_logica.Documento().f_str_cambiarEstadoDocumento(New samm_datos.doc_documento(p_int_idOT, p_int_idUsuario), l_int_estado, p_str_eid, p_str_licencia, p_int_idUsuario, p_str_eid, p_str_eid)
        End Function

        ''' <summary>Enlaza las líneas del gasto del reporte a sus OT (gas_documento_ot_detalleGasto); "" o el error.</summary>
        Public Shared Function f_str_asignarOtDetallegastoenReporte(ByVal p_int_idReporte As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_obj_reporte As New samm_datos.ort_reporteTecnico(p_int_idReporte, p_int_idUsuario)
            If l_obj_reporte.a_int_id_gasto = 0 Then Return ""
            Dim l_intV_ots() As Integer = Miscelanea.f_intV_crearLista(f_str_OTsPorReporte(p_int_idReporte, p_str_eid))
            For Each l_dtr As DataRow In Idae.f_dtt_consultar("select id from gas_detalleGasto where id_gasto = @p0 and active = 1", l_obj_reporte.a_int_id_gasto).Rows
                Dim l_str As String = New samm_datos.gas_documento_ot_detalleGasto(p_int_idUsuario).f_str_actualizarXdetalleGasto(l_intV_ots, CInt(l_dtr(0)), p_str_eid, p_str_licencia)
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Quita la OT del reporte: sus filas salen del reporte (las pestañas leen todas las filas del reporte, activas o no);
        ''' si es la última (p_bol_ultima), sus filas quedan como las de un reporte sin OT (0). "" o el error.
        ''' </summary>
        Public Shared Function f_str_EliminarOTenREporte(ByVal p_int_idReporte As Integer, ByVal p_int_idOT As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_bol_ultima As Boolean) As String
            If p_bol_ultima Then Return Idae.f_str_ejecutarComandoSQL("update ort_programacion set [id_documento.ot] = 0, id_usuario_modifico = @p2, fecha_modifico = now() where id_reporteTecnico = @p0 and [id_documento.ot] = @p1", p_int_idReporte, p_int_idOT, p_int_idUsuario)
            Return Idae.f_str_ejecutarComandoSQL("delete from ort_programacion where id_reporteTecnico = @p0 and [id_documento.ot] = @p1", p_int_idReporte, p_int_idOT)
        End Function

        ''' <summary>Cambia en el reporte la OT de la programación por otra; "" o el error.</summary>
        Public Shared Function f_str_editarOTenReporte(ByVal p_int_idProgramacion As Integer, ByVal p_int_idOT As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_obj As New samm_datos.ort_programacion(p_int_idProgramacion, p_int_idUsuario)
            Return Idae.f_str_ejecutarComandoSQL("update ort_programacion set [id_documento.ot] = @p2, id_usuario_modifico = @p3, fecha_modifico = now() where id_reporteTecnico = @p0 and [id_documento.ot] = @p1 and active = 1", l_obj.a_int_id_reporteTecnico, l_obj.a_int_id_documento_ot, p_int_idOT, p_int_idUsuario)
        End Function

        ''' <summary>
        ''' Agrega las actividades ("id@duración|…") a cada técnico de la OT del reporte, después de su último tiempo (más las
        ''' horas extra si se piden); "" o el error.
        ''' </summary>
        Public Shared Function f_str_agregarActividades(ByVal p_obj_programacion As samm_datos.ort_programacion, ByVal p_str_actividades As String, ByVal p_bol_masTiempo As Boolean, ByVal p_dbl_masTiempo As Double, ByVal p_dat_fechaFinal As Date, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_dtt As DataTable = f_dtt_filas(p_obj_programacion.a_int_id_reporteTecnico, p_obj_programacion.a_int_id_documento_ot)
            For Each l_int_tecnico As Integer In l_dtt.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("id_usuario"))).Distinct.ToList
                Dim l_dat As Date = l_dtt.Rows.Cast(Of DataRow).Where(Function(r) CInt(r("id_usuario")) = l_int_tecnico).Max(Function(r) CDate(r("desde_fh")).AddHours(CDbl(r("duracion"))))
                For Each l_str_act As String In If(p_str_actividades, "").Split("|"c).Where(Function(a) IsNumeric(a.Split("@"c)(0)))
                    Dim l_strV() As String = l_str_act.Split("@"c)
                    Dim l_dbl As Double = If(l_strV.Length > 1, Miscelanea.f_dbl_stringADouble(l_strV(1)), 0) + If(p_bol_masTiempo, p_dbl_masTiempo, 0)
                    Dim l_str As String = f_str_insertarFila(p_obj_programacion.a_int_id_reporteTecnico, p_obj_programacion.a_int_id_documento_ot, l_int_tecnico, CInt(l_strV(0)), l_dat, l_dbl, p_int_idUsuario, p_str_eid)
                    If l_str <> "" Then Return l_str
                    l_dat = l_dat.AddHours(l_dbl)
                Next
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Guarda los tiempos de la grilla (id, cantidad, hasta_h): por técnico cada fila empieza donde acabó la anterior
        ''' (la primera en p_dat_fecha) y dura hasta su hora final ("HH:mm", o fecha y hora como la da el reporte móvil; sin
        ''' ella, su cantidad de horas). Una hora final que no es posterior al inicio no guarda nada y devuelve el mensaje; si
        ''' no, "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarTiempos(ByVal p_obj_programacion As samm_datos.ort_programacion, ByVal p_dtt_tiempos As DataTable, ByVal p_dat_fecha As Date, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_bol_validarCruce As Boolean) As String
            Dim l_dic_fin As New Dictionary(Of Integer, Date)
            Dim l_lst As New List(Of Object())
            For Each l_dtr As DataRow In p_dtt_tiempos.Rows
                Dim l_obj As New samm_datos.ort_programacion(CInt(l_dtr("id")), p_int_idUsuario)
                Dim l_dat_desde As Date = If(l_dic_fin.ContainsKey(l_obj.a_int_id_usuario), l_dic_fin(l_obj.a_int_id_usuario), If(p_dat_fecha > Date.MinValue, p_dat_fecha, l_obj.a_dat_desde_fh))
                Dim l_dbl As Double = Miscelanea.f_dbl_stringADouble(Convert.ToString(l_dtr("cantidad")))
                Dim l_ts As TimeSpan
                Dim l_dat_fin As Date
                If TimeSpan.TryParse(Convert.ToString(l_dtr("hasta_h")), l_ts) Then
                    If Convert.ToString(l_dtr("hasta_h")) <> "00:00" Then l_dbl = (l_dat_desde.Date.Add(l_ts) - l_dat_desde).TotalHours
                ElseIf Date.TryParse(Convert.ToString(l_dtr("hasta_h")), l_dat_fin) Then
                    l_dbl = (l_dat_fin - l_dat_desde).TotalHours
                End If
                If l_dbl <= 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "horaFinalMenorInicial")
                l_lst.Add({l_obj.a_int_id, l_dat_desde, l_dbl, l_dat_desde.AddHours(l_dbl), p_int_idUsuario})
                l_dic_fin(l_obj.a_int_id_usuario) = l_dat_desde.AddHours(l_dbl)
            Next
            For Each l_objV As Object() In l_lst
                Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update ort_programacion set desde_fh = @p1, duracion = @p2, hasta_fh = @p3, id_usuario_modifico = @p4, fecha_modifico = now() where id = @p0", l_objV)
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function

        ''' <summary>Quita la actividad de la fila p_int_fila de la grilla de tiempos (queda inactiva); "" o el error.</summary>
        Public Shared Function f_str_quitarActividad(ByVal p_obj_programacion As samm_datos.ort_programacion, ByVal p_dtt_tiempos As DataTable, ByVal p_int_fila As Integer, ByVal p_dat_fecha As Date, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            If p_int_fila < 0 OrElse p_int_fila >= p_dtt_tiempos.Rows.Count Then Return ""
            Return Idae.f_str_ejecutarComandoSQL("update ort_programacion set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p0", CInt(p_dtt_tiempos.Rows(p_int_fila)("id")), p_int_idUsuario)
        End Function

        ''' <summary>
        ''' Agrega los técnicos ("1,2") al reporte con las mismas OT, actividades y horas que el primero; si uno ya tiene otra
        ''' programación a esa hora (no disponible, programada o reportada, como en el tablero; su turno de disponibilidad no
        ''' cuenta) devuelve el id de la que se cruza (número); "" si queda.
        ''' </summary>
        Public Shared Function f_str_agregarTecnico(ByVal p_str_tecnicos As String, ByVal p_obj_reporte As samm_datos.ort_reporteTecnico, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_dtt As DataTable = f_dtt_filas(p_obj_reporte.a_int_id)
            If l_dtt.Rows.Count = 0 Then Return ""
            Dim l_int_primero As Integer = CInt(l_dtt.Rows(0)("id_usuario"))
            For Each l_int_tecnico As Integer In Miscelanea.f_intV_crearLista(p_str_tecnicos)
                If l_dtt.Rows.Cast(Of DataRow).Any(Function(r) CInt(r("id_usuario")) = l_int_tecnico) Then Continue For
                For Each l_dtr As DataRow In l_dtt.Rows.Cast(Of DataRow).Where(Function(r) CInt(r("id_usuario")) = l_int_primero)
                    Dim l_dtt_cruce As DataTable = Idae.f_dtt_consultar("select id from ort_programacion where id_usuario = @p0 and active = 1 and id_reporteTecnico <> @p1 and desde_fh < @p3 and hasta_fh > @p2 and id_tipoProgramacion in (@p4, @p5, @p6) limit 1", l_int_tecnico, p_obj_reporte.a_int_id, CDate(l_dtr("desde_fh")), CDate(l_dtr("desde_fh")).AddHours(CDbl(l_dtr("duracion"))),
                                                                            CInt(enu_tipoProgramacion.NoDisponible), CInt(enu_tipoProgramacion.Programada), CInt(enu_tipoProgramacion.Reportada))
                    If l_dtt_cruce.Rows.Count > 0 Then Return CStr(l_dtt_cruce.Rows(0)(0))
                    Dim l_str As String = f_str_insertarFila(p_obj_reporte.a_int_id, CInt(l_dtr("ot")), l_int_tecnico, CInt(l_dtr("actividad")), CDate(l_dtr("desde_fh")), CDbl(l_dtr("duracion")), p_int_idUsuario, p_str_eid)
                    If l_str <> "" Then Return l_str
                Next
            Next
            Return ""
        End Function

        ''' <summary>Quita al técnico del reporte: sus filas salen del reporte (la pestaña lee todas, activas o no); "" o el error.</summary>
        Public Shared Function f_str_quitarTecnico(ByVal p_int_idTecnico As Integer, ByVal p_obj_reporte As samm_datos.ort_reporteTecnico, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Return Idae.f_str_ejecutarComandoSQL("delete from ort_programacion where id_reporteTecnico = @p0 and id_usuario = @p1", p_obj_reporte.a_int_id, p_int_idTecnico)
        End Function

        ''' <summary>
        ''' Deja las fallas marcadas como eventos del equipo de la OT en el reporte (dis_evento y su equ_trazabilidad, del tipo
        ''' normal: el 3 es el movimiento del equipo en la OT, que las lecturas excluyen); las anteriores (las filas de
        ''' p_dtt_eventos: id, id_evento, con evento; las lecturas no) quedan inactivas. "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarFallas(ByVal p_intV_fallas() As Integer, ByVal p_obj_programacion As samm_datos.ort_programacion, ByVal p_dtt_eventos As DataTable) As String
            If p_dtt_eventos IsNot Nothing Then
                For Each l_dtr As DataRow In p_dtt_eventos.Rows.Cast(Of DataRow).Where(Function(r) Val(Convert.ToString(r("id_evento"))) > 0)
                    Idae.f_str_ejecutarComandoSQL("update equ_trazabilidad set active = 0 where id = @p0", CInt(l_dtr("id")))
                    Idae.f_str_ejecutarComandoSQL("update dis_evento set active = 0 where id = @p0", CInt(l_dtr("id_evento")))
                Next
            End If
            Dim l_obj_ot As New samm_datos.doc_documento_ot(p_obj_programacion.a_int_id_documento_ot, -1)
            For Each l_int_falla As Integer In p_intV_fallas
                Dim l_lng As Long = Idae.f_lng_ejecutar(Nothing, "insert into dis_evento (evento, fechaHoraInicio_ff, id_equipo, id_falla, eid, uid, id_usuario_creo, fecha_creo, active) select falla, @p1, @p2, id, eid, uuid(), @p3, now(), 1 from equ_falla where id = @p0",
                                                        l_int_falla, p_obj_programacion.a_dat_desde_fh, l_obj_ot.a_int_id_equipo, p_obj_programacion.a_int_id_usuario)
                If l_lng <= 0 Then Return "falla " & l_int_falla
                Dim l_str As String = Idae.f_str_ejecutarComandoSQL("insert into equ_trazabilidad (fecha_ff, id_documento, id_equipo, id_reporteTecnico, id_evento, id_tipoTrazabilidad, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p3, @p4, @p6, (select eid from dis_evento where id = @p4), uuid(), @p5, now(), 1)",
                                                                    p_obj_programacion.a_dat_desde_fh, l_obj_ot.a_int_id, l_obj_ot.a_int_id_equipo, p_obj_programacion.a_int_id_reporteTecnico, l_lng, p_obj_programacion.a_int_id_usuario, CInt(enu_tipoTraza.Normal))
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function

        ''' <summary>Registra la lectura del horómetro del equipo desde el reporte (equ_trazabilidad del reporte y el equipo); "" o el error.</summary>
        Public Shared Function f_str_registraHorometro(ByVal p_obj_programacion As samm_datos.ort_programacion, ByVal p_int_idEquipo As Integer, ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idEstado As Integer) As String
            Return Equipo.f_str_actualizarHorometro(p_int_idEquipo, 0, p_dbl_horometro, p_dat_fecha, p_int_idUsuario, enu_tipoTraza.Normal, "", p_obj_programacion.a_int_id_documento_ot, p_obj_programacion.a_int_id_reporteTecnico, p_int_idEstado)
        End Function

        ''' <summary>El reporte se puede borrar: no tiene gasto o su gasto no está legalizado ni cerrado.</summary>
        Public Function f_bol_eliminarReporteGasto(ByVal p_int_idReporte As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As Boolean
            Return Idae.f_dtt_consultar("select 1 from ort_reporteTecnico r join gas_gasto g on g.id = r.id_gasto join doc_estadoTipoDocumento e on e.id = g.id_estadoTipoDocumento where r.id = @p0 and e.estadoTipoDocumento_codigo = 'CER'", p_int_idReporte).Rows.Count = 0
        End Function

        ''' <summary>Borra el reporte técnico (él y sus filas quedan inactivos); "" o el error.</summary>
        Public Shared Function f_str_eliminarReporteTecnico(ByVal p_int_idReporte As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As String
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update ort_programacion set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id_reporteTecnico = @p0 and id_tipoProgramacion = 6", p_int_idReporte, p_int_idUsuario)
            If l_str <> "" Then Return l_str
            Return Idae.f_str_ejecutarComandoSQL("update ort_reporteTecnico set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p0", p_int_idReporte, p_int_idUsuario)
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

        ''' <summary>Los datos del origen tal como los consultó el reporte (sin transformación por código).</summary>
        Public Shared Function f_dtt_obtenerDataSource(ByVal p_str_origen As String, ByVal p_str_codigo As String, ByVal p_dtt As DataTable) As DataTable
            Return p_dtt
        End Function

        ''' <summary>Los datos de un subreporte: los mismos del origen.</summary>
        Public Shared Function f_dtt_obtenerSubDataSource(ByVal p_dtt As DataTable) As DataTable
            Return p_dtt
        End Function

        ''' <summary>Series del indicador del reporte: sus campos serie con su valor (las primeras p_int_top); vacía sin indicador.</summary>
        Public Shared Function f_dtt_establecerSeries(ByVal p_int_idReporte As Integer, ByVal p_obj_filtro As Object, ByVal p_str_parametros As String, ByVal p_int_top As Integer, ByRef p_str_tituloY As String, ByVal p_str_eid As String) As DataTable
            Return Idae.f_dtt_consultar("select campoReporte as serie, 0 as valor from rep_campoReporte where id_reporte = @p0 and esSerie = 1 and active = 1 limit @p1", p_int_idReporte, Math.Max(p_int_top, 1))
        End Function

        ''' <summary>Unidad del eje del indicador del reporte (rep_indicador.indicador); "" sin indicador.</summary>
        Public Shared Function f_str_unidadIndicador(ByVal p_int_idReporte As Integer, ByVal p_str_eid As String) As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select indicador from rep_indicador where id_reporte = @p0 and active = 1 limit 1", p_int_idReporte)
            Return If(l_dtt.Rows.Count = 0, "", Convert.ToString(l_dtt.Rows(0)(0)))
        End Function
    End Class

End Namespace
