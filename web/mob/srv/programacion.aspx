<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_programacion" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="lnk_menu" runat="server" /><br />
<asp:Label ID="lbl_grupo" runat="server" /><br />
<asp:DropDownList ID="drp_grupo" runat="server" /><br />
<asp:Label ID="lbl_cargo" runat="server" /><br />
<asp:DropDownList ID="drp_cargo" runat="server" /><br />
<asp:Label ID="lbl_nombre" runat="server" /><br />
<asp:TextBox ID="txt_nombre" runat="server" /><br />
<asp:Button ID="btn_buscar" runat="server" /><br />
<table id="tr_coord" runat="server"><tr><td></td></tr></table>
<asp:Calendar ID="cld" runat="server" /><br />
</form>
</body>
</html>
