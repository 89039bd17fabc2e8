<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_popup" %>
<asp:Panel ID="pnl_popup" runat="server" CssClass="popup">
    <div class="popup_titulo"><asp:Label ID="lbl_titulo" runat="server" /></div>
    <div class="popup_contenido"><asp:PlaceHolder ID="plh_control" runat="server" /></div>
    <div class="popup_botones">
        <asp:Button ID="btn_aceptar" runat="server" Text="Aceptar" />
        <asp:Button ID="btn_cancelar" runat="server" Text="Cancelar" />
    </div>
</asp:Panel>
