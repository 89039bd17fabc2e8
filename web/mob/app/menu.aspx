<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_menu" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:Label ID="lbl_menuPrincip" runat="server" /><br />
<asp:HyperLink ID="lnk_menuComercial" runat="server" NavigateUrl="menuComercial.aspx" /><br />
<asp:HyperLink ID="hprMenu1" runat="server" NavigateUrl="../../forms/doc/doc_documento_solicitud.aspx" /><br />
<asp:HyperLink ID="lnk_solNueva" runat="server" NavigateUrl="../srv/sols.aspx" /><br />
<asp:HyperLink ID="lnk_misOT" runat="server" NavigateUrl="../srv/ots.aspx" /><br />
<asp:HyperLink ID="lnk_reportarSinOt" runat="server" NavigateUrl="../srv/rep_1.aspx" /><br />
<asp:HyperLink ID="lnk_programacion" runat="server" NavigateUrl="../srv/programacion.aspx" /><br />
<asp:HyperLink ID="lnk_req" runat="server" NavigateUrl="../inv/rq_confirm.aspx" /><br />
<asp:HyperLink ID="lnk_salir" runat="server" NavigateUrl="../../forms/publica/logout.aspx" /><br />
</form>
</body>
</html>
