<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_nuevoEquipo" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hyp_menu" runat="server" /><br />
<asp:Label ID="lbl_terCliente" runat="server" /><br />
<asp:Label ID="lbl_tercero" runat="server" /><br />
<asp:Label ID="lbl_sucursal" runat="server" /><br />
<samtags:BusquedaMobile ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" /><br />
<asp:Label ID="lbl_modelo" runat="server" /><br />
<samtags:BusquedaMobile ID="bus_modelo" runat="server" a_str_tabla="cat_catalogo.equipo" /><br />
<asp:Label ID="lbl_serial" runat="server" /><br />
<asp:TextBox ID="txt_serial" runat="server" /><br />
<asp:Label ID="lbl_codigo" runat="server" /><br />
<asp:TextBox ID="txt_codigo" runat="server" /><br />
<asp:Label ID="lbl_terContacto" runat="server" /><br />
<asp:TextBox ID="txt_contacto" runat="server" /><br />
<asp:Label ID="lbl_terTelefono" runat="server" /><br />
<asp:TextBox ID="txt_telefono" runat="server" /><br />
<asp:Label ID="lbl_terDireccion" runat="server" /><br />
<asp:TextBox ID="txt_direccion" runat="server" /><br />
<asp:Label ID="lbl_terObservaciones" runat="server" /><br />
<asp:TextBox ID="txt_observaciones" runat="server" /><br />
<asp:Label ID="lbl_horometro" runat="server" /><br />
<asp:TextBox ID="txt_horometro" runat="server" /><br />
<table><tr id="tr_horometro" runat="server"><td></td></tr></table>
<asp:Label ID="lbl_fecha" runat="server" /><br />
<samtags:FechaMobileCtrl ID="fecha_mobile1" runat="server" /><br />
<table><tr id="tr_fecha" runat="server"><td></td></tr></table>
<asp:CheckBox ID="chb_uptot" runat="server" /><br />
<table><tr id="tr_updot" runat="server"><td></td></tr></table>
<asp:Button ID="btnCrear" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:ValidationSummary ID="vsm_cat" runat="server" /><br />
</form>
</body>
</html>
