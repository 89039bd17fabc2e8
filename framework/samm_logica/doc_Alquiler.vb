Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>Reglas de los documentos de alquiler y sus pagos (equ_pagoAlquiler).</summary>
    Public Class doc_Alquiler

        ''' <summary>Desactiva un pago no facturado y sus detalles; devuelve "", la clave de mensaje pagoFacturado o el error.</summary>
        Public Shared Function f_str_eliminarPago(ByVal p_int_idPago As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_obj_pago As New equ_pagoAlquiler(p_int_idPago, p_int_idUsuario)
            If l_obj_pago.a_dbl_valorFacturado > 0 Then Return "pagoFacturado"
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update equ_detallePagoAlquiler set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id_pagoAlquiler = @p0", p_int_idPago, p_int_idUsuario)
            If l_str <> "" Then Return l_str
            l_obj_pago.a_bol_active = False
            Return l_obj_pago.f_strActivar()
        End Function
        ''' <summary>Factura lo que se debe del pago (valor por cobrar pasa a facturado, con el número y la fecha); devuelve "", la clave pagoFacturado o el error.</summary>
        Public Shared Function f_str_facturarPago(ByVal p_int_idPago As Integer, ByVal p_str_factura As String, ByVal p_int_idUsuario As Integer) As String
            If New equ_pagoAlquiler(p_int_idPago, p_int_idUsuario).a_dbl_valorPorCobrar <= 0 Then Return "pagoFacturado"
            Return Idae.f_str_ejecutarComandoSQL("update equ_pagoAlquiler set valorFacturado = valorFacturado + valorPorCobrar, valorPorCobrar = 0, fecha_factura_ff = now(), pagoAlquiler = @p1, id_usuario_modifico = @p2, fecha_modifico = now() where id = @p0", p_int_idPago, p_str_factura, p_int_idUsuario)
        End Function

        ''' <summary>El alquiler activo más reciente que tiene el equipo en una de sus líneas activas; 0 si no tiene.</summary>
        Public Function f_int_obtenerAlquilerActualEquipo(ByVal p_int_idEquipo As Integer) As Integer
            Return CInt(capadatos.Idae.f_dtt_consultar("select coalesce(max(a.id), 0) from equ_detalleAlquiler l join doc_documento a on a.id = l.[id_documento.alquiler] and a.active = 1 where l.id_equipo = @p0 and l.active = 1", p_int_idEquipo).Rows(0)(0))
        End Function
    End Class

End Namespace
