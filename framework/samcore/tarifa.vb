Imports System.Data
Imports capadatos.samm_datos

Namespace samcore

    ''' <summary>Tarifas de los detalles de un alquiler: su valor por rango, su alta y su baja.</summary>
    Public Interface ITarifa
        Sub s_calcularValorTarifa(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_int_idTipoCatalogo As Integer, ByVal p_int_idDetalle As Integer, ByRef p_dbl_valor As Double, ByRef p_dbl_descuento As Double)
        Function f_str_eliminarTarifa(ByVal p_int_idTarifa As Integer, ByVal p_int_idUsuario As Integer) As String
        Function f_str_crearTarifas(ByVal p_dtt_tarifas As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As String
    End Interface

    Public Class FabricaTarifa
        Public Shared Function f_obj_obtenerTarifas() As ITarifa
            Return New Tarifa()
        End Function
    End Class

    Public Class Tarifa
        Implements ITarifa

        ''' <summary>
        ''' El valor de la tarifa de catálogo para la línea: si la tarifa tiene rangos (cat_tarifaRango.id_tarifa = la tarifa de
        ''' catálogo), el precio del rango que cubre los días de la línea, o -1 si ninguno los cubre; sin rangos queda el valor dado.
        ''' </summary>
        Public Sub s_calcularValorTarifa(ByVal p_int_idAlquiler As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_int_idTipoCatalogo As Integer, ByVal p_int_idDetalle As Integer, ByRef p_dbl_valor As Double, ByRef p_dbl_descuento As Double) Implements ITarifa.s_calcularValorTarifa
            Dim l_dtt_rangos As DataTable = Idae.f_dtt_consultar("select rangoInicio, rangoFin, precio from cat_tarifaRango where active = 1 and id_tarifa = @p0", p_int_idCatalogo)
            If l_dtt_rangos.Rows.Count = 0 Then Return
            Dim l_obj_det As New equ_detalleAlquiler(p_int_idDetalle, -1)
            Dim l_dat_fin As Date = If(l_obj_det.a_dat_fechaDevolucion_ff > Date.MinValue, l_obj_det.a_dat_fechaDevolucion_ff, New doc_documento_alquiler(p_int_idAlquiler, -1).a_dat_fechaFin_ff)
            Dim l_dbl_dias As Double = Math.Max(1, (l_dat_fin.Date - If(l_obj_det.a_dat_fechaDespacho_ff > Date.MinValue, l_obj_det.a_dat_fechaDespacho_ff, l_dat_fin).Date).Days)
            Dim l_drw As DataRow = l_dtt_rangos.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) CDbl(r("rangoInicio")) <= l_dbl_dias AndAlso l_dbl_dias <= CDbl(r("rangoFin")))
            p_dbl_valor = If(l_drw Is Nothing, -1, CDbl(l_drw("precio")))
        End Sub

        ''' <summary>Desactiva la tarifa y su ítem en el alquiler. "" o el error.</summary>
        Public Function f_str_eliminarTarifa(ByVal p_int_idTarifa As Integer, ByVal p_int_idUsuario As Integer) As String Implements ITarifa.f_str_eliminarTarifa
            Dim l_obj As New alq_tarifa(p_int_idTarifa, p_int_idUsuario)
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update doc_itemDocumento set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p0", l_obj.a_int_id_itemdocumento, p_int_idUsuario)
            If l_str <> "" Then Return l_str
            l_obj.a_bol_active = False
            Return l_obj.f_strActivar()
        End Function

        ''' <summary>
        ''' Guarda las tarifas de la línea: cada una es un ítem del alquiler (catálogo, valor, descuento, IVA) con su fila en alq_tarifa
        ''' (tipo, cantidad y horas incluidas). Una tarifa con rangos que no cubren los días de la línea no se guarda.
        ''' Responde "exito|" o "error|&lt;mensaje&gt;".
        ''' </summary>
        Public Function f_str_crearTarifas(ByVal p_dtt_tarifas As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As String Implements ITarifa.f_str_crearTarifas
            For Each l_drw As DataRow In p_dtt_tarifas.Rows
                Dim l_dbl_valor As Double = 0, l_dbl_dto As Double = 0
                s_calcularValorTarifa(p_int_idAlquiler, CInt(Val(l_drw("id_catalogo").ToString)), 0, CInt(Val(l_drw("id_detalle").ToString)), l_dbl_valor, l_dbl_dto)
                If l_dbl_valor < 0 Then Return respuesta.error.ToString & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "tarifaSinRango")
                If CInt(Val(l_drw("id_tipotarifa").ToString)) <= 0 Then Return respuesta.error.ToString & "|" & Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionTipoTarifas")
            Next
            For Each l_drw As DataRow In p_dtt_tarifas.Rows
                Dim l_int_idTarifa As Integer = CInt(Val(l_drw("id_tarifa").ToString))
                Dim l_obj As alq_tarifa = If(l_int_idTarifa > 0, New alq_tarifa(l_int_idTarifa, p_int_idUsuario), New alq_tarifa(p_int_idUsuario))
                Dim l_obj_item As doc_itemDocumento = If(l_obj.a_int_id_itemdocumento > 0, New doc_itemDocumento(l_obj.a_int_id_itemdocumento, p_int_idUsuario), New doc_itemDocumento(p_int_idUsuario))
                l_obj_item.a_int_id_documento = p_int_idAlquiler
                l_obj_item.a_int_id_catalogo = CInt(Val(l_drw("id_catalogo").ToString))
                l_obj_item.a_str_itemDocumento = New cat_catalogo(l_obj_item.a_int_id_catalogo, -1).a_str_catalogo
                l_obj_item.a_dbl_valorUnitarioPlaneado = Val(l_drw("valor").ToString)
                l_obj_item.a_dbl_porcdto = Val(l_drw("descuento").ToString)
                l_obj_item.a_dbl_porciva = Val(l_drw("iva").ToString)
                If l_obj_item.a_dbl_cantidadPlaneado = 0 Then l_obj_item.a_dbl_cantidadPlaneado = 1
                Dim l_str As String = If(l_obj_item.a_int_id > 0, l_obj_item.f_strActualizar(), l_obj_item.f_strInsertar("", p_str_eid))
                If l_str <> "" Then Return respuesta.error.ToString & "|" & l_str
                l_obj.a_int_id_itemdocumento = l_obj_item.a_int_id
                l_obj.a_int_id_detalleAlquiler = CInt(Val(l_drw("id_detalle").ToString))
                l_obj.a_int_id_tipotarifa = CInt(Val(l_drw("id_tipotarifa").ToString))
                l_obj.a_str_tarifa = l_obj_item.a_str_itemDocumento
                l_obj.a_str_horasincluidas = CStr(Val(l_drw("hincluida").ToString))
                l_obj.a_dbl_cantidadincluida = Val(l_drw("cincluida").ToString)
                l_str = If(l_int_idTarifa > 0, l_obj.f_strActualizar(), l_obj.f_strInsertar("", p_str_eid))
                If l_str <> "" Then Return respuesta.error.ToString & "|" & l_str
            Next
            samm_logica.Documento.f_str_totalizarDocumento(p_int_idAlquiler, True, p_str_eid, p_int_idUsuario)
            Return respuesta.exito.ToString & "|"
        End Function
    End Class

End Namespace
