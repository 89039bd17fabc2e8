<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_cliente" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hyp_menu" runat="server" /><br />
<asp:HyperLink ID="hyp_volver" runat="server" /><br />
<asp:Label ID="lbl_cliente" runat="server" /><br />
<asp:TextBox ID="txt_cliente" runat="server" /><br />
<asp:Label ID="lbl_nit" runat="server" /><br />
<asp:TextBox ID="txt_nit" runat="server" /><br />
<asp:Label ID="lbl_zona" runat="server" /><br />
<asp:DropDownList ID="drp_zona" runat="server" /><br />
<asp:Label ID="lbl_naturaleza" runat="server" /><br />
<asp:DropDownList ID="drp_naturaleza" runat="server" /><br />
<asp:Label ID="lbl_telefono" runat="server" /><br />
<asp:TextBox ID="txt_telefono" runat="server" /><br />
<asp:Label ID="lbl_contacto" runat="server" /><br />
<asp:TextBox ID="txt_contacto" runat="server" /><br />
<asp:Label ID="lbl_email" runat="server" /><br />
<asp:TextBox ID="txt_email" runat="server" /><br />
<asp:Label ID="lbl_notas" runat="server" /><br />
<asp:TextBox ID="txt_notas" runat="server" TextMode="MultiLine" Rows="3" /><br />
<asp:Button ID="btnCrear" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:ValidationSummary ID="vsm_cat" runat="server" /><br />
</form>
</body>
</html>
