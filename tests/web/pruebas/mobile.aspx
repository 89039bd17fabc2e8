<%@ Page Language="VB" AutoEventWireup="true" Inherits="samm_web.FormularioMobile" %>
<%-- Sólo para pruebas: los controles móviles de 032 (búsqueda y fecha) en una página móvil. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If Not IsPostBack Then
            bus.a_str_tabla = "seg_usuario"
            bus.a_str_filtro = "active = 1"
        End If
    End Sub
    Protected Sub btn_leer_Click(ByVal sender As Object, ByVal e As EventArgs)
        lbl_evento.Text = "seleccion " & bus.a_str_seleccion & " fecha " & fec.a_dat_fecha.ToString("yyyy-MM-dd HH:mm")
    End Sub
</script>
<html><body><form id="form1" runat="server">
    <asp:Label ID="lbl_evento" runat="server" />
    <samtags:BusquedaMobile ID="bus" runat="server" />
    <samtags:FechaMobileCtrl ID="fec" runat="server" />
    <asp:Button ID="btn_leer" runat="server" Text="Leer" OnClick="btn_leer_Click" />
</form></body></html>
