<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_samm7_menuM" %>
<nav class="menuM">
<asp:Repeater ID="rpt_menu" runat="server">
    <HeaderTemplate><ul class="menu"></HeaderTemplate>
    <ItemTemplate><li><a href='<%# ResolveUrl(CStr(Eval("url"))) %>'><%# HttpUtility.HtmlEncode(CStr(Eval("nombre"))) %></a></li></ItemTemplate>
    <FooterTemplate></ul></FooterTemplate>
</asp:Repeater>
</nav>
