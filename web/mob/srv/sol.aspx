<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_SOL" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:HyperLink ID="hyp_nuevaOT" runat="server" /><br />
<asp:HyperLink ID="hyp_imprimir" runat="server" /><br />
<asp:Label ID="lbl_documento" runat="server" /><br />
<asp:Label ID="lbl_sol" runat="server" /><br />
<asp:Label ID="lbl_clientePalabra" runat="server" /><br />
<asp:Label ID="lbl_cliente" runat="server" /><br />
<asp:Label ID="lbl_sucursalP" runat="server" /><br />
<asp:Label ID="lbl_sucursal" runat="server" /><br />
<asp:Label ID="lbl_equipoP" runat="server" /><br />
<asp:Label ID="lbl_equipo" runat="server" /><br />
<asp:Image ID="img_garantia" runat="server" /><br />
<asp:Image ID="img_contrato" runat="server" /><br />
<asp:Label ID="lbl_direccionP" runat="server" /><br />
<asp:Label ID="lbl_zonaP" runat="server" /><br />
<asp:Label ID="lbl_telefonoP" runat="server" /><br />
<asp:Label ID="lbl_contactoP" runat="server" /><br />
<asp:Label ID="lbl_motivoServicioP" runat="server" /><br />
<asp:Label ID="lbl_estadoP" runat="server" /><br />
<asp:Label ID="lbl_prioridadP" runat="server" /><br />
<asp:Label ID="lbl_depto" runat="server" /><br />
<asp:Label ID="lbl_direccion" runat="server" /><br />
<asp:Label ID="lbl_zona" runat="server" /><br />
<asp:Label ID="lbl_telefono" runat="server" /><br />
<asp:Label ID="lbl_contacto" runat="server" /><br />
<asp:Label ID="lbl_motivoServicio" runat="server" /><br />
<asp:Label ID="lbl_estado" runat="server" /><br />
<asp:Label ID="lbl_prioridad" runat="server" /><br />
<asp:Label ID="lbl_atencion" runat="server" /><br />
<table><tr id="tr_infoSOL" runat="server"><td></td></tr></table>
<asp:Label ID="lbl_h" runat="server" /><br />
<asp:Label ID="lbl_hijos" runat="server" /><br />
<asp:Button ID="btnCrear" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:ValidationSummary ID="vsm_ot" runat="server" /><br />
</form>
</body>
</html>
