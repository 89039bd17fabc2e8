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
<asp:GridView ID="grv_items" runat="server" AutoGenerateColumns="true" /><br />
<asp:Button ID="btnCrear" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:ValidationSummary ID="vsm_ot" runat="server" /><br />
</form>
</body>
</html>
