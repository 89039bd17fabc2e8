<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gas_pop_legalizar" %>
<table class="tbl_general">
    <tr><td><asp:Label ID="Label1" runat="server" CssClass="lbl" /></td></tr>
    <tr><td><asp:Label ID="lblMensaje" runat="server" CssClass="lbl_mensaje" /></td></tr>
    <tr><td><samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" ToolTip="Aceptar" Width="20px" /></td></tr>
</table>
