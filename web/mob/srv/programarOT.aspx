<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_programarOT" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:Label ID="lbl_otT" runat="server" /><br />
<asp:Label ID="lbl_clienteT" runat="server" /><br />
<asp:Label ID="lblOT" runat="server" /><br />
<asp:Label ID="lblCliente" runat="server" /><br />
<asp:Label ID="lbl_equipo" runat="server" /><br />
<asp:Label ID="lblEquipo" runat="server" /><br />
<asp:Label ID="lbl_fecha" runat="server" /><br />
<asp:DropDownList ID="drpDia" runat="server" /><br />
<asp:DropDownList ID="drpMes" runat="server" /><br />
<asp:DropDownList ID="drpAno" runat="server" /><br />
<asp:Label ID="lbl_duracion" runat="server" /><br />
<asp:DropDownList ID="drpHora" runat="server" /><br />
<asp:DropDownList ID="drpMinuto" runat="server" /><br />
<asp:DropDownList ID="drpHora2" runat="server" /><br />
<asp:DropDownList ID="drpMinuto2" runat="server" /><br />
<asp:Label ID="lbl_grupo" runat="server" /><br />
<asp:DropDownList ID="drp_grupo" runat="server" /><br />
<asp:Label ID="lbl_cargo" runat="server" /><br />
<asp:DropDownList ID="drp_cargo" runat="server" /><br />
<asp:Label ID="lbl_nombre" runat="server" /><br />
<asp:TextBox ID="txt_nombre" runat="server" /><br />
<asp:Button ID="btn_buscar" runat="server" /><br />
<asp:Label ID="lbl_tecnicos" runat="server" /><br />
<asp:CheckBoxList ID="cbl_tecnicos" runat="server" /><br />
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
