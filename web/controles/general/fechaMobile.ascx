<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_fechaMobile" %>
<span class="fechaAvanzada">
    <asp:TextBox ID="txt_fecha" runat="server" CssClass="txt_fecha" Width="80px" MaxLength="10" />
    <asp:TextBox ID="txt_hora" runat="server" CssClass="txt_hora" Width="45px" MaxLength="5" />
    <asp:RequiredFieldValidator ID="rfv_fecha" runat="server" ControlToValidate="txt_fecha" Enabled="false" CssClass="vld" Text="*" />
    <asp:RegularExpressionValidator ID="rev_fecha" runat="server" ControlToValidate="txt_fecha" ValidationExpression="^\d{1,2}/\d{1,2}/\d{4}$" CssClass="vld" Text="dd/mm/aaaa" />
    <asp:RegularExpressionValidator ID="rev_hora" runat="server" ControlToValidate="txt_hora" ValidationExpression="^\d{1,2}:\d{2}$" CssClass="vld" Text="hh:mm" />
</span>
