<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.mob_ctrl_busqueda_mobile" %>
<div class="busqueda_mobile">
    <asp:TextBox ID="txt" runat="server" CssClass="txt_mobile" />
    <asp:Button ID="bti" runat="server" Text="Buscar" CausesValidation="false" CssClass="btn_mobile" />
    <asp:DropDownList ID="drp" runat="server" CssClass="drp_mobile" />
</div>
