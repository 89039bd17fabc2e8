Imports capadatos

Namespace reportes.samm_logica

    ''' <summary>Reglas de los reportes que consultan el filtro y el visor: plantilla del indicador y permiso de exportar.</summary>
    Public Class RFI

        ''' <summary>
        ''' Plantilla del gráfico del indicador del reporte según sus campos serie (rep_campoReporte.esSerie): 1 una serie,
        ''' 2 varias (las dos admiten columnas, pie y líneas), 3 bandas sin serie (sólo columnas); 0 si no tiene indicador.
        ''' </summary>
        Public Shared Function f_int_tipoPlantilla(ByVal p_int_idReporte As Integer, ByVal p_str_eid As String) As Integer
            If Idae.f_dtt_consultar("select id from rep_indicador where id_reporte = @p0 and active = 1 and (@p1 = '' or eid = @p1)", p_int_idReporte, If(p_str_eid, "")).Rows.Count = 0 Then Return 0
            Dim l_int_series As Integer = CInt(Idae.f_dtt_consultar("select count(*) from rep_campoReporte where id_reporte = @p0 and esSerie = 1 and active = 1", p_int_idReporte).Rows(0)(0))
            Return If(l_int_series = 0, 3, If(l_int_series = 1, 1, 2))
        End Function

        ''' <summary>
        ''' El perfil puede exportar a Excel: el administrador siempre; los demás con la acción "exportar" en la
        ''' funcionalidad de la tabla desde la que se abren los reportes (parámetro t) o, sin tabla, en la de la página
        ''' de reportes (rep_indicador).
        ''' </summary>
        Public Shared Function f_bol_permisoExportarExcel(ByVal p_str_perfil As String, ByVal p_str_tabla As String, ByVal p_str_eid As String) As Boolean
            If p_str_perfil = CInt(Global.samm_web.enu_perfilMaster.administrador).ToString Then Return True
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select p.acciones from seg_perfil_funcionalidad p join gui_funcionalidad f on f.id = p.id_funcionalidad and f.active = 1 where p.id_perfil = @p0 and p.active = 1 and f.nombreControl = @p1", If(p_str_perfil, ""), If(String.IsNullOrEmpty(p_str_tabla), "rep_indicador", p_str_tabla))
            Return l_dtt.Rows.Cast(Of DataRow).Any(Function(r) CStr(r(0)).Split(","c).Any(Function(a) a.Trim.Equals("exportar", StringComparison.OrdinalIgnoreCase)))
        End Function

        Public Sub New()
        End Sub

        ''' <summary>Las reglas para un reporte (ort_firmarReporte las crea con el suyo).</summary>
        Public Sub New(ByVal p_obj_reporte As samm_datos.rep_reporte)
        End Sub
    End Class

End Namespace
