<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_pop_eliminarPreferencia" %>
<%-- Barra de los usuarios (051): borra todas las preferencias del usuario. --%>
<div id="divModal" runat="server">
    <asp:Panel ID="pnl_control" runat="server">
        <asp:Label ID="lbl_empresa" runat="server" CssClass="lbl" Text="Se borrarán todas las preferencias del usuario." />
        <samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" Width="24px" />
        <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
        <asp:HiddenField ID="hdd_tbl_posX" runat="server" /><asp:HiddenField ID="hdd_tbl_posY" runat="server" /><asp:HiddenField ID="hdd_tbl_visible" runat="server" />
    </asp:Panel>
</div>
