<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_rep_4" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:HyperLink ID="hpr_volver" runat="server" /><br />
<asp:HyperLink ID="hpr_siguiente" runat="server" /><br />
<asp:Label ID="lbl_paso4" runat="server" /><br />
<asp:Label ID="lbl_otT" runat="server" /><br />
<asp:Label ID="lbl_clienteT" runat="server" /><br />
<asp:Label ID="lblOT" runat="server" /><br />
<asp:Label ID="lblCliente" runat="server" /><br />
<asp:Label ID="lbl_otro" runat="server" /><br />
<asp:TextBox ID="txtCatalogo" runat="server" /><br />
<asp:Button ID="btnBuscar" runat="server" /><br />
<asp:DropDownList ID="drp_otro" runat="server" AutoPostBack="true" /><br />
<asp:Label ID="lbl_tecnicosGasto" runat="server" /><br />
<asp:RadioButtonList ID="rbl_tecnicos" runat="server" /><br />
<asp:GridView ID="grd_detalleGasto" runat="server" AutoGenerateColumns="false">
    <Columns>
        <asp:TemplateField HeaderText="Detalle"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false" /><%# Server.HtmlEncode(Convert.ToString(Eval("detalle"))) %></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Valor"><ItemTemplate><asp:TextBox ID="txt_valor" runat="server" Text='<%# Eval("valor") %>' Columns="8" /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Cantidad"><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" Text='<%# Eval("cantidad") %>' Columns="4" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView><br />
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Button ID="bti_aprobar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
