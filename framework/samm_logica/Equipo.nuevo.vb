Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>Reglas de los equipos.</summary>
    Partial Public Class Equipo

        ''' <summary>
        ''' Cargue masivo de horómetros (columnas serial, horometro y fecha): por cada fila pone la lectura y su fecha
        ''' en el equipo de ese serial y la deja en su trazabilidad. Devuelve el registro del cargue (actualizados,
        ''' no encontrados y los seriales no encontrados o con lectura inválida).
        ''' </summary>
        Public Shared Function f_str_actualizarHorometrosMasivo(ByVal p_dtt As DataTable, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_int_actualizados As Integer = 0
            Dim l_int_noEncontrados As Integer = 0
            Dim l_str_noEncontrados As String = ""
            Dim l_str_errores As String = ""
            For Each l_row As DataRow In p_dtt.Rows
                Dim l_str_serial As String = Convert.ToString(l_row("serial")).Trim
                Dim l_dbl_horometro As Double
                Dim l_dat_fecha As Date
                If Not Double.TryParse(Convert.ToString(l_row("horometro")), l_dbl_horometro) OrElse Not Date.TryParse(Convert.ToString(l_row("fecha")), l_dat_fecha) Then
                    l_str_errores &= l_str_serial & vbNewLine
                    Continue For
                End If
                Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select id from equ_equipo where equipo_serial = @p0 and active = 1 and (@p1 = '' or eid = @p1)", l_str_serial, If(p_str_eid, ""))
                If l_dtt.Rows.Count = 0 Then
                    l_str_noEncontrados &= l_str_serial & vbNewLine
                    l_int_noEncontrados += 1
                    Continue For
                End If
                Dim l_obj_equipo As New equ_equipo(CInt(l_dtt.Rows(0)("id")), p_int_idUsuario)
                l_obj_equipo.a_dbl_horometroActual = l_dbl_horometro
                l_obj_equipo.a_dat_ultimaLectura_fh = l_dat_fecha
                Dim l_str As String = l_obj_equipo.f_strActualizar()
                If l_str = "" Then
                    Dim l_obj_traza As New equ_trazabilidad(p_int_idUsuario)
                    l_obj_traza.a_int_id_equipo = l_obj_equipo.a_int_id
                    l_obj_traza.a_dbl_horometro = l_dbl_horometro
                    l_obj_traza.a_dat_fecha_ff = l_dat_fecha
                    l_obj_traza.a_int_id_sucursal = l_obj_equipo.a_int_id_sucursal
                    l_obj_traza.a_int_id_tercero = l_obj_equipo.a_int_id_tercero
                    l_str = l_obj_traza.f_strInsertar("", p_str_eid)
                End If
                If l_str = "" Then l_int_actualizados += 1 Else l_str_errores &= l_str_serial & ": " & l_str & vbNewLine
            Next
            Return l_int_actualizados & " registro(s) actualizados" & vbNewLine &
                   l_int_noEncontrados & " registro(s) no encontrados" & vbNewLine &
                   "SERIALES NO ENCONTRADOS" & vbNewLine & l_str_noEncontrados &
                   If(l_str_errores = "", "", "LECTURAS NO VÁLIDAS" & vbNewLine & l_str_errores)
        End Function
    End Class

End Namespace
