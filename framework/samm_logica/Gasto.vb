Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>
    ''' Reglas de los gastos (gas_gasto): anticipos (tipo 1: nuevo, aprobado, legalizado) y reembolsos (tipo 2: nuevo,
    ''' legalizado). Los estados son filas de doc_estadoTipoDocumento con id_tipoDocumento 0 (NUE, APR, CER, ANU).
    ''' </summary>
    Public Class Gasto

        ''' <summary>El gasto tiene detalles activos.</summary>
        Public Shared Function f_bol_tieneDetalleGasto(ByVal p_int_idGasto As Integer) As Boolean
            Return Idae.f_dtt_consultar("select id from gas_detalleGasto where active = 1 and id_gasto = @p0", p_int_idGasto).Rows.Count > 0
        End Function

        ''' <summary>El siguiente número de gasto de la empresa.</summary>
        Public Shared Function f_int_siguenteGasto(ByVal p_str_eid As String) As Integer
            Return CInt(Idae.f_dtt_consultar("select coalesce(max(numero), 0) + 1 from gas_gasto where (@p0 = '' or eid = @p0)", If(p_str_eid, "")).Rows(0)(0))
        End Function

        ''' <summary>Aprueba el anticipo de fondos nuevo: su valor pasa a ser el total de los detalles y su estado APR. Devuelve "" o el mensaje.</summary>
        Public Shared Function f_str_aprobarAdelantoDeFondos(ByVal p_obj_gasto As gas_gasto, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            If f_str_estado(p_obj_gasto) <> "NUE" Then Return Resources.res_mensajes.gastoNoAprobable
            Return f_str_cambiarEstado(p_obj_gasto, "APR")
        End Function

        ''' <summary>
        ''' Legaliza el gasto (un anticipo aprobado o un reembolso nuevo): cada detalle ligado a una orden de trabajo queda
        ''' como ítem ejecutado de la orden (doc_itemDocumento), que se vuelve a totalizar, y el gasto pasa a CER con el
        ''' total de sus detalles. Devuelve "" o el mensaje.
        ''' </summary>
        Public Shared Function f_str_legalizarGasto(ByVal p_obj_gasto As gas_gasto, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_str_estado As String = f_str_estado(p_obj_gasto)
            If l_str_estado = "CER" Then Return Resources.res_mensajes.gastoYaLegalizado
            If l_str_estado = "ANU" OrElse (p_obj_gasto.a_int_id_tipogasto = 1 AndAlso l_str_estado <> "APR") Then Return Resources.res_mensajes.gastoNoLegalizable
            If Not f_bol_tieneDetalleGasto(p_obj_gasto.a_int_id) Then Return Resources.res_mensajes.gastosinDetalle
            Dim l_lst_ots As New List(Of Integer)
            For Each l_row As DataRow In Idae.f_dtt_consultar("select r.id, r.[id_documento.ot] as ot, d.id_catalogo, d.cantidad, d.valor, d.detalleGasto from [gas_documento.ot_detalleGasto] r join gas_detalleGasto d on d.id = r.id_detalleGasto where r.active = 1 and d.active = 1 and r.id_itemDocumento = 0 and d.id_gasto = @p0", p_obj_gasto.a_int_id).Rows
                Dim l_obj_item As New doc_itemDocumento(p_int_idUsuario)
                l_obj_item.a_int_id_documento = CInt(l_row("ot"))
                l_obj_item.a_int_id_catalogo = CInt(l_row("id_catalogo"))
                l_obj_item.a_dbl_cantidadEjecutado = CDbl(l_row("cantidad"))
                l_obj_item.a_str_itemDocumento = Convert.ToString(l_row("detalleGasto"))
                Dim l_str As String = l_obj_item.f_strInsertar(p_str_licencia, p_str_eid)
                If l_str = "" Then l_str = Idae.f_str_ejecutarComandoSQL("update doc_itemDocumento set valorunitarioEjecutado = @p1, totalEjecutado = @p1 * cantidadEjecutado where id = @p0", l_obj_item.a_int_id, CDbl(l_row("valor")))
                If l_str = "" Then l_str = Idae.f_str_ejecutarComandoSQL("update [gas_documento.ot_detalleGasto] set id_itemDocumento = @p1 where id = @p0", l_row("id"), l_obj_item.a_int_id)
                If l_str <> "" Then Return l_str
                If Not l_lst_ots.Contains(CInt(l_row("ot"))) Then l_lst_ots.Add(CInt(l_row("ot")))
            Next
            For Each l_int_ot As Integer In l_lst_ots
                Documento.f_str_totalizarDocumento(l_int_ot, False, p_str_eid, p_int_idUsuario)
            Next
            Return f_str_cambiarEstado(p_obj_gasto, "CER")
        End Function

        ''' <summary>Crea el gasto (reembolso nuevo del usuario, con el concepto y la fecha) y sus detalles ligados a las órdenes dadas; devuelve su id, o 0 si no hay detalles.</summary>
        Public Shared Function s_crearGasto(ByVal p_dtt_detalles As DataTable, ByVal p_str_concepto As String, ByVal p_dat_fecha As Date, ByVal p_str_ots As String, ByVal p_int_idUsuario As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String) As Integer
            If p_dtt_detalles.Rows.Count = 0 Then Return 0
            Dim l_obj_gasto As New gas_gasto(p_int_idUsuario)
            l_obj_gasto.a_str_gasto = p_str_concepto
            l_obj_gasto.a_str_concepto = p_str_concepto
            l_obj_gasto.a_dat_fecha_ff = p_dat_fecha
            l_obj_gasto.a_int_numero = f_int_siguenteGasto(p_str_eid)
            l_obj_gasto.a_int_id_tipogasto = 2
            l_obj_gasto.a_int_id_usuario_solicitante = p_int_idUsuario
            l_obj_gasto.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("NUE", 0, p_str_eid)
            If l_obj_gasto.f_strInsertar(p_str_licencia, p_str_eid) <> "" Then Return 0
            For Each l_row As DataRow In p_dtt_detalles.Rows
                s_crearDetalleGasto(l_obj_gasto.a_int_id, CDbl(l_row("cantidad")), CDbl(l_row("valor")), CInt(l_row("idCatalogo")), p_dat_fecha, p_str_ots, Convert.ToString(l_row("detalleGasto")), p_int_idUsuario, p_str_eid, p_str_eid)
            Next
            s_totalizar(l_obj_gasto)
            Return l_obj_gasto.a_int_id
        End Function

        ''' <summary>Crea un detalle del gasto y lo liga a las órdenes de trabajo dadas (ids separados por comas).</summary>
        Public Shared Sub s_crearDetalleGasto(ByVal p_int_idGasto As Integer, ByVal p_dbl_cantidad As Double, ByVal p_dbl_valor As Double, ByVal p_int_idCatalogo As Integer, ByVal p_dat_fecha As Date, ByVal p_str_ots As String, ByVal p_str_detalle As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eidUsuario As String, ByVal p_str_eid As String)
            Dim l_obj_detalle As New gas_detalleGasto(p_int_idUsuario)
            l_obj_detalle.a_int_id_gasto = p_int_idGasto
            l_obj_detalle.a_dbl_cantidad = p_dbl_cantidad
            l_obj_detalle.a_dbl_valor = p_dbl_valor
            l_obj_detalle.a_int_id_catalogo = p_int_idCatalogo
            l_obj_detalle.a_dat_fecha_ff = p_dat_fecha.Date
            l_obj_detalle.a_str_detalleGasto = p_str_detalle
            If l_obj_detalle.f_strInsertar("", p_str_eid) <> "" Then Return
            Call New gas_documento_ot_detalleGasto(p_int_idUsuario).f_str_actualizarXdetalleGasto(Miscelanea.f_intV_crearLista(p_str_ots), l_obj_detalle.a_int_id, p_str_eid, "")
            s_totalizar(New gas_gasto(p_int_idGasto, p_int_idUsuario))
        End Sub

        ''' <summary>El valor del gasto es el total de sus detalles activos.</summary>
        Private Shared Sub s_totalizar(ByVal p_obj_gasto As gas_gasto)
            Idae.f_str_ejecutarComandoSQL("update gas_gasto set valor = (select coalesce(sum(cantidad * valor), 0) from gas_detalleGasto where active = 1 and id_gasto = @p0) where id = @p0", p_obj_gasto.a_int_id)
        End Sub

        Private Shared Function f_str_estado(ByVal p_obj_gasto As gas_gasto) As String
            Return New doc_estadoTipoDocumento(p_obj_gasto.a_int_id_estadoTipoDocumento, -1).a_str_estadoTipoDocumento_codigo
        End Function

        Private Shared Function f_str_cambiarEstado(ByVal p_obj_gasto As gas_gasto, ByVal p_str_codigo As String) As String
            s_totalizar(p_obj_gasto)
            Return Idae.f_str_ejecutarComandoSQL("update gas_gasto set id_estadoTipoDocumento = @p1, fecha_modifico = now() where id = @p0", p_obj_gasto.a_int_id, Documento.f_int_estadoDocumento(p_str_codigo, 0, p_obj_gasto.f_str_getEid))
        End Function
    End Class

End Namespace
