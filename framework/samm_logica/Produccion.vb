Imports capadatos
Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>Turnos de producción de los equipos y estados de sus eventos de disponibilidad.</summary>
    Public Class Produccion

        ''' <summary>
        ''' Guarda el turno del equipo: el registro de inicio (fecha y horómetro inicial) y el de cierre (fecha, horómetro
        ''' final y notas) en equ_trazabilidad; un id 0 crea el registro. Devuelve "" o la clave del mensaje.
        ''' </summary>
        Public Shared Function f_str_guardarTurno(ByVal p_int_idEquipo As Integer, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date, ByVal p_dbl_horometroIni As Double, ByVal p_dbl_horometroFin As Double,
                                                  ByVal p_str_notas As String, ByVal p_int_idTurnoIni As Integer, ByVal p_int_idTurnoFin As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As String
            If p_dat_inicio >= p_dat_fin Then Return "fechaInvalida"
            If p_dbl_horometroIni > p_dbl_horometroFin Then Return "horometroMayor"
            Dim l_str As String = f_str_guardarRegistroTurno(p_int_idTurnoIni, enu_tipoTrazabilidad.inicioTurnoFaena, p_int_idEquipo, p_dat_inicio, p_dbl_horometroIni, "", p_int_idUsuario, p_str_eid)
            If l_str = "" Then l_str = f_str_guardarRegistroTurno(p_int_idTurnoFin, enu_tipoTrazabilidad.CierreTurnoFaena, p_int_idEquipo, p_dat_fin, p_dbl_horometroFin, p_str_notas, p_int_idUsuario, p_str_eid)
            Return l_str
        End Function

        Private Shared Function f_str_guardarRegistroTurno(ByVal p_int_id As Integer, ByVal p_enu_tipo As enu_tipoTrazabilidad, ByVal p_int_idEquipo As Integer, ByVal p_dat_fecha As Date,
                                                          ByVal p_dbl_horometro As Double, ByVal p_str_notas As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As String
            Dim l_obj As equ_trazabilidad = If(p_int_id > 0, New equ_trazabilidad(p_int_id, p_int_idUsuario), New equ_trazabilidad(p_int_idUsuario))
            l_obj.a_int_id_tipoTrazabilidad = p_enu_tipo
            l_obj.a_int_id_equipo = p_int_idEquipo
            l_obj.a_dat_fecha_ff = p_dat_fecha
            l_obj.a_dbl_horometro = p_dbl_horometro
            l_obj.a_str_trazabilidad = p_str_notas
            Return If(p_int_id > 0, l_obj.f_strActualizar(), l_obj.f_strInsertar("", p_str_eid))
        End Function

        ''' <summary>Elimina (desactiva) los registros de inicio y de cierre del turno.</summary>
        Public Shared Function f_str_eliminarTurno(ByVal p_int_idTurnoIni As Integer, ByVal p_int_idTurnoFin As Integer, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_str As String = ""
            For Each l_int_id As Integer In {p_int_idTurnoIni, p_int_idTurnoFin}
                If l_int_id > 0 AndAlso l_str = "" Then
                    Dim l_obj As New equ_trazabilidad(p_int_idUsuario) With {.a_int_id = l_int_id, .a_bol_active = False}
                    l_str = l_obj.f_strActivar()
                End If
            Next
            Return l_str
        End Function

        ''' <summary>
        ''' El evento empieza con su primer estado activo: si la fecha de ese estado es anterior al inicio del evento, el
        ''' inicio pasa a esa fecha (p_bol_guardar lo guarda). Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_sincronizarFechasIniciales(ByVal p_obj_estado As dis_evento_estadoEvento, ByVal p_obj_evento As dis_evento, ByVal p_bol_guardar As Boolean) As String
            Dim l_dtt As DataTable = dis_evento_estadoEvento.f_dttdis_evento_estadoEventos("active=1 and id_evento=" & p_obj_evento.a_int_id, "fechaHoraRegistro_fh", "top 1 fechaHoraRegistro_fh")
            If l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)) Then Return ""
            Dim l_dat As Date = CDate(l_dtt.Rows(0)(0))
            If l_dat = p_obj_evento.a_dat_fechaHoraInicio_ff Then Return ""
            p_obj_evento.a_dat_fechaHoraInicio_ff = l_dat
            Return If(p_bol_guardar, p_obj_evento.f_strActualizar(), "")
        End Function
    End Class

End Namespace
