<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_rep_3" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:Label ID="lbl_paso3" runat="server" /><br />
<asp:Label ID="lbl_otT" runat="server" /><br />
<asp:Label ID="lbl_clienteT" runat="server" /><br />
<asp:Label ID="lblOT" runat="server" /><br />
<asp:Label ID="lblCliente" runat="server" /><br />
<asp:CheckBox ID="chb_fallas" runat="server" AutoPostBack="true" /><br />
<asp:CheckBoxList ID="cblFallas" runat="server" /><br />
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
