<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_edProgramacion" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:Label ID="lbl_ot" runat="server" /><br />
<asp:Label ID="lbl_cliente" runat="server" /><br />
<asp:Label ID="lbl_tecnico" runat="server" /><br />
<asp:Label ID="lbl_ot_" runat="server" /><br />
<asp:Label ID="lbl_cliente_" runat="server" /><br />
<asp:Label ID="lbl_tecnico_" runat="server" /><br />
<asp:Label ID="lbl_fecha" runat="server" /><br />
<asp:DropDownList ID="drpDia" runat="server" /><br />
<asp:DropDownList ID="drpMes" runat="server" /><br />
<asp:DropDownList ID="drpAno" runat="server" /><br />
<asp:Label ID="lbl_duracion" runat="server" /><br />
<asp:DropDownList ID="drpHora" runat="server" /><br />
<asp:DropDownList ID="drpMinuto" runat="server" /><br />
<asp:DropDownList ID="drpHora2" runat="server" /><br />
<asp:DropDownList ID="drpMinuto2" runat="server" /><br />
<asp:Label ID="lbl_comentario" runat="server" /><br />
<asp:TextBox ID="txt_comentario" runat="server" /><br />
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
