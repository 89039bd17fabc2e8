' STAND-IN: la interfaz Cylanix con el inventario de SAP (interfaces.IDAE.interfaces.SAP.cylanix), que no se
' puede consultar desde esta instalación. Da las existencias de la bodega (por su código) de las referencias cuya
' referencia o descripción contiene el texto, del juego de datos de ERP (erp_repuesto, erp_existencia).
' p_str_servidor es el parámetro "sincronizacion" (la dirección del servidor SAP, que la semilla deja en esta
' máquina): el sustituto no llama a ningún servidor.
Namespace interfaces.IDAE.interfaces.SAP
    Public Class cylanix
        Public Shared Function f_dtt_existencias(ByVal p_str_texto As String, ByVal p_str_bodega As String, ByVal p_str_servidor As String) As DataTable
            Return Global.interfaces.ERP.f_dtt_datos("select r.referencia Material, r.descripcion Descripcion, e.bodega Almacen, e.existencia Existencia, e.disponible Disponible, e.costo Costo " &
                "from erp_existencia e join erp_repuesto r on r.referencia = e.referencia where e.bodega = @p1 and (r.referencia like concat('%', @p0, '%') or r.descripcion like concat('%', @p0, '%')) order by r.referencia",
                New String() {p_str_texto, p_str_bodega})
        End Function
    End Class
End Namespace
