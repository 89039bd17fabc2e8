<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_itemCot" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hpl_menu" runat="server" /><br />
<asp:HyperLink ID="hpl_volver" runat="server" /><br />
<asp:HyperLink ID="hyp_imprimir" runat="server" /><br />
<asp:Label ID="lbl_nuevoDOC" runat="server" /><br />
<asp:Label ID="lbl_cliente" runat="server" /><br />
<asp:Label ID="lbl_subtotal" runat="server" /><br />
<asp:Label ID="lbl_subtotales" runat="server" /><br />
<asp:Label ID="lbl_iva" runat="server" /><br />
<asp:Label ID="lbl_ivas" runat="server" /><br />
<asp:Label ID="lbl_total" runat="server" /><br />
<asp:Label ID="lbl_totales" runat="server" /><br />
<asp:HyperLink ID="hyp_nuevoItem" runat="server" /><br />
<asp:GridView ID="grv_items" runat="server" AutoGenerateColumns="false">
    <Columns>
        <asp:TemplateField HeaderText="Ítem">
            <ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false" /><%# Eval("item_espacio") %><%# Server.HtmlEncode(Convert.ToString(Eval("item"))) %>
                <asp:HyperLink ID="hyp_nuevoItem" runat="server" Text="+" NavigateUrl='<%# "nuevoItem.aspx?doc=" & Eval("id_documento") & "&items=" & Eval("id") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="catalogo" HeaderText="Código" />
        <asp:TemplateField HeaderText="Cantidad"><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" Text='<%# Eval("cantidad") %>' Columns="5" /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Valor"><ItemTemplate><asp:TextBox ID="txt_valor" runat="server" Text='<%# Eval("valor") %>' Columns="8" /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="% Dto"><ItemTemplate><asp:TextBox ID="txt_descuento" runat="server" Text='<%# Eval("descuento") %>' Columns="4" /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:LinkButton ID="imbEliminar" runat="server" CommandName="Delete" Text="Eliminar" CausesValidation="false" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView><br />
<asp:Button ID="btnCrear" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:ValidationSummary ID="vsm_ot" runat="server" /><br />
</form>
</body>
</html>
