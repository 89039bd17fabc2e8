<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_textoAvanzado" %>
<span class="textoAvanzado">
    <asp:DropDownList ID="drp_textos" runat="server" AutoPostBack="true" CausesValidation="false" Visible="false" CssClass="drp_textos" />
    <asp:TextBox ID="txt_texto" runat="server" TextMode="MultiLine" Rows="3" Columns="50" />
    <asp:RequiredFieldValidator ID="rfv_texto" runat="server" ControlToValidate="txt_texto" Enabled="false" CssClass="vld" Text="*" />
</span>
