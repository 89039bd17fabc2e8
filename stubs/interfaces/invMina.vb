' STAND-IN: el servicio web de inventario de la mina (sw_invMina.invMina), que no se puede consultar desde esta
' instalación: corre la plantilla plantillas/asw/mina*.txt que le pasa la página sobre el juego de datos de ERP.
Namespace sw_invMina
    Public Class invMina
        Public Function f_dtt_datos(ByVal p_strV_parametros() As String, ByVal p_str_sql As String) As DataTable
            Return Global.interfaces.ERP.f_dtt_datos(p_str_sql, p_strV_parametros)
        End Function
    End Class
End Namespace
