Imports capadatos

Namespace samm_logica

    ''' <summary>Reglas de los gastos (gas_gasto) y su legalización.</summary>
    Partial Public Class Gasto

        ''' <summary>Siguiente número de gasto de la empresa.</summary>
        Public Shared Function f_int_siguenteGasto(ByVal p_str_eid As String) As Integer
            Return CInt(Idae.f_dtt_consultar("select ifnull(max(numero), 0) + 1 from gas_gasto").Rows(0)(0))
        End Function

        ''' <summary>Legaliza el gasto (estado LEG con su valor total de las líneas); "" o el error.</summary>
        Public Shared Function f_str_legalizarGasto(ByVal p_obj_gasto As samm_datos.gas_gasto, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_int_estado As Integer = Documento.f_int_estadoDocumento("LEG", 0, p_str_eid)
            If l_int_estado = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "estadoNoPermitidoGuardar")
            Return Idae.f_str_ejecutarComandoSQL("update gas_gasto set id_estadoTipoDocumento = @p1, valor = (select ifnull(sum(valor * cantidad), 0) from gas_detalleGasto where id_gasto = @p0 and active = 1), id_usuario_modifico = @p2, fecha_modifico = now() where id = @p0", p_obj_gasto.a_int_id, l_int_estado, p_int_idUsuario)
        End Function
    End Class

End Namespace
