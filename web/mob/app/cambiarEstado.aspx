<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_cambiarEstado" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hyp_menu" runat="server" /><br />
<asp:Label ID="lbl_documento" runat="server" /><br />
<asp:HyperLink ID="lbl_doc" runat="server" /><br />
<asp:Label ID="lbl_estado" runat="server" /><br />
<asp:DropDownList ID="drp_estados" runat="server" /><br />
<asp:Label ID="lbl_notas" runat="server" /><br />
<asp:TextBox ID="txtNotas" runat="server" TextMode="MultiLine" Rows="3" /><br />
<asp:Button ID="btnCrear" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
