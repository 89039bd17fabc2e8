<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_renovardetalle" %>
<asp:Label ID="lbl_detalle" runat="server" CssClass="lbl" /> <asp:TextBox ID="txt_detalle" runat="server" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
<samtags:BotonImagen ID="imb_renovar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Renovar" ToolTip="Renovar" CausesValidation="false" />
