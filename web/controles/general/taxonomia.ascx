<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_taxonomia" %>
<span class="taxonomia">
    <asp:DropDownList ID="drp_nivel1" runat="server" CausesValidation="false" />
    <asp:DropDownList ID="drp_nivel2" runat="server" CausesValidation="false" Visible="false" />
    <asp:DropDownList ID="drp_nivel3" runat="server" CausesValidation="false" Visible="false" />
    <asp:DropDownList ID="drp_nivel4" runat="server" CausesValidation="false" Visible="false" />
    <asp:RequiredFieldValidator ID="rfv_taxonomia" runat="server" ControlToValidate="drp_nivel1" Enabled="false" CssClass="vld" Text="*" />
</span>
