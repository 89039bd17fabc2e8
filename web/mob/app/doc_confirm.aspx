<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_doc_confirm" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:Label ID="lbl_subtipo" runat="server" /><br />
<asp:DropDownList ID="drp_subtipo" runat="server" /><br />
<asp:Button ID="btn_aceptar" runat="server" /><br />
<asp:Button ID="btn_cancelar" runat="server" /><br />
<asp:Label ID="lbl_mensaje_" runat="server" /><br />
</form>
</body>
</html>
