<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_detalleCliente" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hyp_menu" runat="server" /><br />
<asp:HyperLink ID="hyp_volver" runat="server" /><br />
<asp:Label ID="lbl_terceroP" runat="server" /><br />
<asp:Label ID="lbl_nitP" runat="server" /><br />
<asp:Label ID="lbl_nombreCortoP" runat="server" /><br />
<asp:Label ID="lbl_emailP" runat="server" /><br />
<asp:Label ID="lbl_estadoP" runat="server" /><br />
<asp:Label ID="lbl_naturalezaP" runat="server" /><br />
<asp:Label ID="lbl_direccionP" runat="server" /><br />
<asp:Label ID="lbl_zonaP" runat="server" /><br />
<asp:Label ID="lbl_telefonoP" runat="server" /><br />
<asp:Label ID="lbl_contactoP" runat="server" /><br />
<asp:Label ID="lbl_tercero" runat="server" /><br />
<asp:Label ID="lbl_nit" runat="server" /><br />
<asp:Label ID="lbl_nombreCorto" runat="server" /><br />
<asp:Label ID="lbl_email" runat="server" /><br />
<asp:Label ID="lbl_estado" runat="server" /><br />
<asp:Label ID="lbl_naturaleza" runat="server" /><br />
<asp:Label ID="lbl_direccion" runat="server" /><br />
<asp:Label ID="lbl_zona" runat="server" /><br />
<asp:Label ID="lbl_telefono" runat="server" /><br />
<asp:Label ID="lbl_contacto" runat="server" /><br />
</form>
</body>
</html>
