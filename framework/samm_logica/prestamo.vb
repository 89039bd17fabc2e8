Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>Reglas de los préstamos de equipos (equ_prestamo, equ_prestamo_equipo).</summary>
    Public Class prestamo

        ''' <summary>
        ''' Devuelve los equipos de la tabla (id, fecha, horometro) a la sucursal: fecha de devolución en el préstamo, el
        ''' equipo en la sucursal y, si su modelo maneja horómetro, la lectura. Devuelve "" o el mensaje.
        ''' </summary>
        Public Shared Function f_str_devolver(ByVal p_obj_prestamo As equ_prestamo, ByVal p_int_idSucursal As Integer, ByVal p_dtt_equipos As DataTable, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer) As String
            If p_dtt_equipos.Rows.Count = 0 Then Return Resources.res_mensajes.noHaySeleccion
            For Each l_row As DataRow In p_dtt_equipos.Rows
                Dim l_int_equipo As Integer = CInt(l_row("id"))
                Dim l_dat_fecha As Date = CDate(l_row("fecha"))
                Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update equ_prestamo_equipo set fechaDevolucion_ff = @p2, id_usuario_modifico = @p3, fecha_modifico = now() where active = 1 and id_prestamo = @p0 and id_equipo = @p1", p_obj_prestamo.a_int_id, l_int_equipo, l_dat_fecha, p_int_idUsuario)
                If l_str = "" AndAlso p_int_idSucursal > 0 Then l_str = Idae.f_str_ejecutarComandoSQL("update equ_equipo set id_sucursal = @p1, id_usuario_modifico = @p2, fecha_modifico = now() where id = @p0", l_int_equipo, p_int_idSucursal, p_int_idUsuario)
                If l_str = "" AndAlso Equipo.f_bol_manejaHorometro(l_int_equipo, True) Then l_str = Equipo.f_str_actualizarHorometro(l_int_equipo, CDbl(l_row("horometro")), l_dat_fecha, p_int_idUsuario)
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function
    End Class

End Namespace
