Imports capadatos

Namespace samm_logica

    ''' <summary>Reglas de los gastos (gas_gasto).</summary>
    Public Class Gasto

        ''' <summary>
        ''' Legaliza el gasto: debe tener líneas activas con valor y cantidad; su valor pasa a ser la suma de ellas y su estado
        ''' el siguiente al actual (por orden) de su tipo de documento. "" o el error.
        ''' </summary>
        Public Shared Function f_str_legalizarGasto(ByVal p_obj_gasto As samm_datos.gas_gasto, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            If p_obj_gasto.a_int_id = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "gastoSinDetalle")
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select coalesce(sum(valor * cantidad), 0), count(*) from gas_detalleGasto where id_gasto = @p0 and active = 1 and valor > 0 and cantidad > 0", p_obj_gasto.a_int_id)
            If CInt(l_dtt.Rows(0)(1)) = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "gastoSinDetalle")
            Dim l_dtt_estado As DataTable = Idae.f_dtt_consultar("select s.id from doc_estadoTipoDocumento a join doc_estadoTipoDocumento s on s.id_tipoDocumento = a.id_tipoDocumento and s.active = 1 and s.orden > a.orden " &
                "where a.id = @p0 order by s.orden, s.id limit 1", p_obj_gasto.a_int_id_estadoTipoDocumento)
            If l_dtt_estado.Rows.Count > 0 Then p_obj_gasto.a_int_id_estadoTipoDocumento = CInt(l_dtt_estado.Rows(0)(0))
            p_obj_gasto.a_dbl_valor = CDbl(l_dtt.Rows(0)(0))
            Return p_obj_gasto.f_strActualizar()
        End Function
    End Class

End Namespace
