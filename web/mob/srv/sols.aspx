<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_sols" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:CheckBox ID="chb_verTodas" runat="server" AutoPostBack="true" /><br />
<asp:GridView ID="grvSolicitudes" runat="server" AutoGenerateColumns="true" /><br />
</form>
</body>
</html>
