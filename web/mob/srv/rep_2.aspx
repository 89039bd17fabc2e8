<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_rep_2" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:Label ID="lbl_firmar" runat="server" /><br />
<asp:Label ID="lbl_paso2" runat="server" /><br />
<asp:Label ID="lbl_otT" runat="server" /><br />
<asp:Label ID="lbl_clienteT" runat="server" /><br />
<asp:Label ID="lblOT" runat="server" /><br />
<asp:Label ID="lblCliente" runat="server" /><br />
<asp:GridView ID="grvTiempos" runat="server" AutoGenerateColumns="true" /><br />
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
