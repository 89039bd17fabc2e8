<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_menuComercial" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="lnk_menuP" runat="server" NavigateUrl="menu.aspx" /><br />
<asp:Label ID="lbl_menuPrincip" runat="server" /><br />
<asp:HyperLink ID="lnk_cotNueva" runat="server" NavigateUrl="../com/nuevaCotizacion.aspx" /><br />
<asp:HyperLink ID="lnk_misCOT" runat="server" NavigateUrl="../com/misCots.aspx" /><br />
<asp:HyperLink ID="lnk_misOT" runat="server" NavigateUrl="../srv/ots.aspx" /><br />
<asp:HyperLink ID="lnk_misClientes" runat="server" NavigateUrl="../com/cliente.aspx" /><br />
<asp:HyperLink ID="lnk_consultaRef" runat="server" NavigateUrl="../../forms/cat/consultaPrecio.aspx" /><br />
<asp:HyperLink ID="lnk_salir" runat="server" NavigateUrl="../../forms/publica/logout.aspx" /><br />
</form>
</body>
</html>
