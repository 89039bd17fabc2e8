<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_trabajosXEquipo" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hyp_menu" runat="server" /><br />
<asp:HyperLink ID="hyp_volver" runat="server" /><br />
<asp:Label ID="lbl_equipoP" runat="server" /><br />
<asp:Label ID="lbl_equipo" runat="server" /><br />
<asp:Label ID="lbl_ots" runat="server" /><br />
<asp:DropDownList ID="drp_ots" runat="server" /><br />
<asp:Button ID="btnDetalle" runat="server" /><br />
<asp:GridView ID="grv_reportes" runat="server" AutoGenerateColumns="true" /><br />
<asp:GridView ID="grv_repuestos" runat="server" AutoGenerateColumns="true" /><br />
</form>
</body>
</html>
