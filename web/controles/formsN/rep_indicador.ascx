<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_web.formularioASCX" %>
<%-- Texto del indicador (enlace del visor de reportes: formNuevo.aspx?nc=rep_indicador&r=<id del indicador>): su título
     y su descripción, de sólo lectura. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim l_int As Integer
        Integer.TryParse(Request.QueryString("r"), l_int)
        Dim l_obj As New capadatos.samm_datos.rep_indicador(l_int, samm_web.web.f_int_usuarioActual)
        lbl_tituloIndicador.Text = HttpUtility.HtmlEncode(l_obj.a_str_titulo)
        lbl_textoIndicador.Text = HttpUtility.HtmlEncode(l_obj.a_str_descripcion)
    End Sub
</script>
<h3><asp:Label ID="lbl_tituloIndicador" runat="server" /></h3>
<div style="white-space: pre-wrap"><asp:Label ID="lbl_textoIndicador" runat="server" /></div>
