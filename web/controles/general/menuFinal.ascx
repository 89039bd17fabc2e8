<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_menuFinal" %>
<ul class="menu">
<asp:Repeater ID="rpt_menu" runat="server">
    <ItemTemplate>
        <li><asp:HyperLink ID="hpl_opcion" runat="server" NavigateUrl='<%# Eval("url") %>' Text='<%# Eval("nombre") %>' /></li>
    </ItemTemplate>
</asp:Repeater>
</ul>
