Imports capadatos

Namespace samm_logica

    ''' <summary>El diario del técnico: los reportes técnicos con el control de sus tiempos.</summary>
    Public Interface IDiarioTecnico
        ''' <summary>
        ''' Returns "afirmacion|&lt;report id&gt;" on success, or "negacion|" followed by a reason
        ''' code and, when saving fails, the save error.
        ''' </summary>
        Function f_str_crearReporteTecnicoConControlTiempos(ByVal p_arl_idOts As ArrayList, ByVal p_arl_idActividades As ArrayList, ByVal p_arl_idUsuarios As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double, ByVal p_str_trabajos As String, ByVal p_str_recomendaciones As String, ByVal p_str_compromisos As String,
                                                            ByVal p_bol_cerrar As Boolean, ByVal p_bol_recordatorio As Boolean, ByVal p_str_notas As String, ByVal p_str_numero As String, ByVal p_str_otro As String, ByVal p_str_origenY As String, ByVal p_str_origenX As String) As String
    End Interface

    ''' <summary>
    ''' Callers receive the interface, and the implementation is built with the user, eid and
    ''' licence it keeps for every call.
    ''' </summary>
    Public Class FabricaDiarioTecnico
        Public Shared Function f_obj_obtenerDiario(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As IDiarioTecnico
            Return New DiarioTecnico(p_int_idUsuario, p_str_eid, p_str_licencia)
        End Function
    End Class

    ''' <summary>
    ''' Declared Friend, so code outside the assembly reaches it through FabricaDiarioTecnico.
    ''' </summary>
    Friend Class DiarioTecnico
        Implements IDiarioTecnico

        Private ReadOnly m_int_idUsuario As Integer
        Private ReadOnly m_str_eid As String
        Private ReadOnly m_str_licencia As String

        Public Sub New(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String)
            m_int_idUsuario = p_int_idUsuario
            m_str_eid = p_str_eid
            m_str_licencia = p_str_licencia
        End Sub

        ''' <summary>
        ''' Crea el reporte técnico de cada OT (trabajos, recomendaciones, compromisos, número y el origen del técnico) y, por
        ''' cada técnico, una programación de parada técnica por actividad, una tras otra desde p_dat_inicio, de p_dbl_duracion
        ''' horas cada una (Reporte.f_str_crearReporte). La OT debe tener técnico programado. Responde "afirmacion|&lt;id del reporte&gt;" o "negacion|&lt;mensaje&gt;".
        ''' </summary>
        Public Function f_str_crearReporteTecnicoConControlTiempos(ByVal p_arl_idOts As ArrayList, ByVal p_arl_idActividades As ArrayList, ByVal p_arl_idUsuarios As ArrayList, ByVal p_dat_inicio As Date, ByVal p_dbl_duracion As Double, ByVal p_str_trabajos As String, ByVal p_str_recomendaciones As String, ByVal p_str_compromisos As String,
                                                                   ByVal p_bol_cerrar As Boolean, ByVal p_bol_recordatorio As Boolean, ByVal p_str_notas As String, ByVal p_str_numero As String, ByVal p_str_otro As String, ByVal p_str_origenY As String, ByVal p_str_origenX As String) As String Implements IDiarioTecnico.f_str_crearReporteTecnicoConControlTiempos
            ' Holds the id of the last report created. With an empty OT list, the loop never runs
            ' and the answer is "afirmacion|0".
            Dim l_int_idReporte As Integer = 0
            For Each l_obj_ot As Object In p_arl_idOts
                Dim l_int_ot As Integer = CInt(l_obj_ot)
                ' Each OT needs an active programación of the OT type with a user above 0. The
                ' check runs per OT inside the loop, so reports already saved for earlier OTs
                ' remain when a later OT fails.
                If Idae.f_dtt_consultar("select id from ort_programacion where [id_documento.ot] = @p0 and id_tipoProgramacion = @p1 and id_usuario > 0 and active = 1", l_int_ot, CInt(enu_tipoProgramacion.ot)).Rows.Count = 0 Then
                    Return samcore.respuesta.negacion.ToString & "|otSinTecnico"
                End If
                Dim l_obj_reporte As New samm_datos.ort_reporteTecnico(m_int_idUsuario)
                l_obj_reporte.a_str_trabajos = p_str_trabajos
                l_obj_reporte.a_str_recomendaciones = p_str_recomendaciones
                l_obj_reporte.a_str_compromisos = p_str_compromisos
                l_obj_reporte.a_str_numero = p_str_numero
                ' The origin is stored as "Y,X" only when both coordinates are given. Example:
                ' "4.6" and "-74.1" give "4.6,-74.1"; otherwise it is stored as "".
                l_obj_reporte.a_str_reporteTecnico = If(p_str_origenY <> "" AndAlso p_str_origenX <> "", p_str_origenY & "," & p_str_origenX, "")
                Dim l_str As String = l_obj_reporte.f_strInsertar(m_str_licencia, m_str_eid)
                If l_str <> "" Then Return samcore.respuesta.negacion.ToString & "|errorGuardar|" & l_str
                l_int_idReporte = l_obj_reporte.a_int_id
                ' The link to the OT is written by a separate update after the insert, once the
                ' new id is known.
                Idae.f_str_ejecutarComandoSQL("update ort_reporteTecnico set [id_documento.ot] = @p0 where id = @p1", l_int_ot, l_int_idReporte)
                If p_arl_idActividades.Count > 0 Then
                    ' Activities are joined with "|" and users with ",". The total time passed is
                    ' the per-activity duration times the number of activities, for example 1.5 h
                    ' × 3 = 4.5. With no activities, the report is saved without a programación.
                    l_str = Reporte.f_str_crearReporte(l_int_ot, l_obj_reporte, String.Join("|", p_arl_idActividades.Cast(Of Object)), False, String.Join(",", p_arl_idUsuarios.Cast(Of Object)), p_dat_inicio,
                                                       p_dbl_duracion * p_arl_idActividades.Count, "", m_int_idUsuario, m_str_eid, m_str_licencia, False)
                    If l_str <> "" Then Return samcore.respuesta.negacion.ToString & "|errorGuardar|" & l_str
                End If
            Next
            ' With several OTs, only the id of the report for the last OT is returned.
            Return samcore.respuesta.afirmacion.ToString & "|" & l_int_idReporte
        End Function
    End Class

End Namespace
