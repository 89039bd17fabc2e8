Imports System.Data
Imports capadatos.samm_datos

Namespace samcore

    ''' <summary>Consultas y cambios de la configuración de un alquiler: tarifas de sus detalles, reservas de un equipo y cargos adicionales.</summary>
    Public Interface IConfiguracion
        Function f_dtt_consultartarifas(ByVal p_int_idDetalle As Integer, ByVal p_str_columnas As String) As DataTable
        Function f_dtt_equiposEnReservas(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer) As DataTable
        Function f_str_editarAdicional(ByVal p_str_idItem As String, ByVal p_str_item As String, ByVal p_str_detalle As String, ByVal p_str_valor As String, ByVal p_str_cantidad As String, ByVal p_str_descuento As String, ByVal p_str_iva As String, ByVal p_int_idUsuario As Integer) As String
    End Interface

    Public Class FabricaConfiguracion
        Public Shared Function f_obj_obtenerconfiguracion() As IConfiguracion
            Return New Configuracion()
        End Function
    End Class

    Public Class Configuracion
        Implements IConfiguracion

        ''' <summary>Las tarifas activas de la línea del alquiler, con las columnas pedidas de view_alq_tarifa.</summary>
        Public Function f_dtt_consultartarifas(ByVal p_int_idDetalle As Integer, ByVal p_str_columnas As String) As DataTable Implements IConfiguracion.f_dtt_consultartarifas
            Return alq_tarifa.f_dttalq_tarifas("active=1 and id_detalleAlquiler=" & p_int_idDetalle, "id", p_str_columnas)
        End Function

        ''' <summary>Las líneas activas del equipo reservadas en otros alquileres: documento, estado y fechas.</summary>
        Public Function f_dtt_equiposEnReservas(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer) As DataTable Implements IConfiguracion.f_dtt_equiposEnReservas
            Return Idae.f_dtt_consultar("select d.[id_documento.alquiler] as id_alquiler, concat(a.prefijo, '-', a.documento_numero) as documento, d.detalleAlquiler_codigo as estado, d.fechaDespacho_ff, d.fechaDevolucion_ff " &
                                        "from equ_detalleAlquiler d join doc_documento a on a.id = d.[id_documento.alquiler] where d.active = 1 and d.id_equipo = @p0 and d.[id_documento.alquiler] <> @p1 and d.estadoalquiler = @p2 order by d.fechaDespacho_ff",
                                        p_int_idEquipo, p_int_idAlquiler, CInt(samm_logica.enu_estadosAlquiler.Reservado))
        End Function

        ''' <summary>Cambia un cargo adicional (ítem del alquiler): nombre, detalle, valor, cantidad, descuento e IVA, y su total. "" o el error.</summary>
        Public Function f_str_editarAdicional(ByVal p_str_idItem As String, ByVal p_str_item As String, ByVal p_str_detalle As String, ByVal p_str_valor As String, ByVal p_str_cantidad As String, ByVal p_str_descuento As String, ByVal p_str_iva As String, ByVal p_int_idUsuario As Integer) As String Implements IConfiguracion.f_str_editarAdicional
            Dim l_obj As New doc_itemDocumento(CInt(Val(p_str_idItem)), p_int_idUsuario)
            If l_obj.a_int_id <= 0 Then Return respuesta.error.ToString
            l_obj.a_str_itemDocumento = p_str_item
            l_obj.a_str_detalle = p_str_detalle
            l_obj.a_dbl_valorUnitarioPlaneado = Val(p_str_valor)
            l_obj.a_dbl_cantidadPlaneado = Val(p_str_cantidad)
            l_obj.a_dbl_porcdto = Val(p_str_descuento)
            l_obj.a_dbl_porciva = Val(p_str_iva)
            Dim l_str As String = l_obj.f_strActualizar()
            If l_str = "" Then l_str = samm_logica.Documento.f_str_totalizarDocumento(l_obj.a_int_id_documento, True, "", p_int_idUsuario)
            Return l_str
        End Function
    End Class

End Namespace
