<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioASPX" %>
<%-- Exportar (botón de las páginas con grilla): ?tbl=<tabla>&f=<filtro de la grilla, con alt_491 = '%, alt_492 = %',
     alt_39 = '>. Envía como hoja de Excel las filas de view_<tabla> con las columnas de la grilla, de la empresa actual;
     pide el permiso "exportar" de la página de la tabla. --%>
<script runat="server">
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim l_str_tabla As String = If(Request.QueryString("tbl"), "")
        Dim l_str_filtro As String = If(Request.QueryString("f"), "").Replace("alt_491", "'%").Replace("alt_492", "%'").Replace("alt_39", "'")
        Dim l_obj_seguridad As New samm_logica.Seguridad
        l_obj_seguridad.s_setPermisos(samm_web.web.f_str_rolActual())
        If l_str_tabla = "" OrElse Not samm_logica.Aplicacion.f_str_nombreTabla(l_str_tabla).Equals(l_str_tabla, StringComparison.OrdinalIgnoreCase) Then
            Response.Write("La tabla pedida no existe.")
        ElseIf Not l_obj_seguridad.f_bln_tienePermiso(l_str_tabla, "exportar") Then
            Response.Write("No tiene permiso para exportar esta tabla.")
        Else
            samm_web.web.s_exportarExcel(samm_logica.Aplicacion.f_dtt_datosXtabla(l_str_tabla, l_str_filtro, samm_web.web.f_str_columnasGrilla(l_str_tabla, False, True, False),
                If(samm_logica.Aplicacion.f_bol_tablaMultiempresa(l_str_tabla), samm_web.web.f_str_empresaActual, "")), l_str_tabla)
        End If
    End Sub
</script>
