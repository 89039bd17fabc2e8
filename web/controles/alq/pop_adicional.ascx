<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_adicional" %>
<table class="tbl_formulario">
    <tr><td><asp:Label ID="lbl_item" runat="server" CssClass="lbl" /></td><td><asp:TextBox ID="txt_item" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_detalle" runat="server" CssClass="lbl" /></td><td><asp:TextBox ID="txt_detalle" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_valor" runat="server" CssClass="lbl" /></td><td><asp:TextBox ID="txt_valor" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_descuento" runat="server" CssClass="lbl" /></td><td><asp:TextBox ID="txt_descuento" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_iva" runat="server" CssClass="lbl" /></td><td><asp:TextBox ID="txt_iva" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_cantidad" runat="server" CssClass="lbl" /></td><td><asp:TextBox ID="txt_cantidad" runat="server" /></td></tr>
</table>
<samtags:BotonImagen ID="btn_editar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Actualizar" ToolTip="Actualizar" CausesValidation="false" />
