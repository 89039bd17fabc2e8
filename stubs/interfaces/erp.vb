Imports capadatos

' STAND-IN: el acceso común de los sustitutos de los sistemas externos (ERP ASW/Telrezo, SAP por Cylanix y el
' servicio de inventario de la mina). En lugar de hablar con esos sistemas, corre sus plantillas SQL
' (plantillas/asw/*.txt, con @p0, @p1 … por los valores) sobre el pequeño juego de datos de ERP de las tablas
' erp_* (db/01_esquema_int.sql, sembradas por db/02_datos_int.sql en ./start y ./test).
Namespace interfaces
    Public Class ERP
        Public Shared Function f_dtt_datos(ByVal p_str_sql As String, ByVal p_strV_parametros() As String) As DataTable
            Return capadatos.samm_datos.Idae.f_dtt_consultar(p_str_sql, If(p_strV_parametros, New String() {}).Cast(Of Object).ToArray)
        End Function
    End Class
End Namespace
