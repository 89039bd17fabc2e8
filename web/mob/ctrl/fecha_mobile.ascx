<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.mob_ctrl_fecha_mobile" %>
<span class="fecha_mobile">
    <asp:DropDownList ID="drpDia" runat="server" />
    <asp:DropDownList ID="drpMes" runat="server" />
    <asp:DropDownList ID="drpAno" runat="server" />
    <asp:DropDownList ID="drpHora" runat="server" />:<asp:DropDownList ID="drpMinuto" runat="server" />
</span>
