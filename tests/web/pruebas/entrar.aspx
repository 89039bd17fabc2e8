<%@ Page Language="VB" %>
<%-- Sólo para pruebas: se copia únicamente al sitio de prueba. Abre la sesión de un usuario de la semilla
     tal como lo haría un ingreso válido (samm_web.web.s_crearTicket), porque el licenciamiento rechaza todo ingreso. --%>
<script runat="server">
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim l_int_id As Integer = CInt(If(Request.QueryString("u"), "1"))
        Dim l_obj_usuario As New capadatos.samm_datos.seg_usuario(l_int_id, l_int_id)
        Dim l_est As New samcore.est_VariablesAutenticacion With {.bln_autenticado = True, .bln_licenciaActiva = True, .int_id_usuario = l_int_id, .int_id_perfil = l_obj_usuario.a_int_id_perfil}
        samm_web.web.s_crearTicket(l_est, "01")
        Response.Redirect(If(Request.QueryString("url"), "~/pruebas/maestra.aspx?m=mas_grillaFormularioHorizontal.master"))
    End Sub
</script>
