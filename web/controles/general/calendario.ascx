<%@ Control Language="VB" AutoEventWireup="false" Inherits="controles_general_calendario" %>
<table class="calendario4meses" cellpadding="2" cellspacing="0">
    <tr>
        <td><asp:LinkButton ID="lnk_anterior" runat="server" CausesValidation="false" Text="&laquo;" CssClass="lnk_calendario" /></td>
        <td><asp:Calendar ID="cld_1" runat="server" CssClass="cld" /></td>
        <td><asp:Calendar ID="cld_2" runat="server" CssClass="cld" /></td>
        <td><asp:Calendar ID="cld_3" runat="server" CssClass="cld" /></td>
        <td><asp:Calendar ID="cld_4" runat="server" CssClass="cld" /></td>
        <td><asp:LinkButton ID="lnk_siguiente" runat="server" CausesValidation="false" Text="&raquo;" CssClass="lnk_calendario" /></td>
    </tr>
</table>
