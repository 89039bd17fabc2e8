<%@ Page Language="VB" AutoEventWireup="true" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.FormularioASPX" %>
<%-- Sólo para pruebas: una página sin popup propio abre el de FormularioASPX (creado y recordado por el campo oculto de la maestra). --%>
<script runat="server">
    Protected Sub btn_abrir_Click(ByVal sender As Object, ByVal e As EventArgs)
        popup.a_str_titulo = "Ventana de prueba"
        popup.a_bol_visible = True
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If IsPostBack AndAlso popup.a_bol_visible Then AddHandler popup.aceptar, AddressOf s_aceptar
    End Sub
    Private Sub s_aceptar(ByVal sender As Object, ByVal e As EventArgs)
        lbl_evento.Text = "aceptar " & CType(e, CommandEventArgs).CommandName
        popup.a_bol_visible = False
    End Sub
</script>
<asp:Content ContentPlaceHolderID="cph_general" runat="server">
    <asp:Label ID="lbl_evento" runat="server" />
    <asp:Button ID="btn_abrir" runat="server" Text="Abrir" OnClick="btn_abrir_Click" />
</asp:Content>
