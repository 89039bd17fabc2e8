<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_srv_rep_6" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="ScriptManager1" runat="server" /><br />
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:HyperLink ID="hpr_volver" runat="server" /><br />
<asp:HyperLink ID="hpr_siguiente" runat="server" /><br />
<asp:Label ID="lbl_paso6" runat="server" /><br />
<asp:Label ID="lbl_otT" runat="server" /><br />
<asp:Label ID="lbl_clienteT" runat="server" /><br />
<asp:Label ID="lblOT" runat="server" /><br />
<asp:Label ID="lblCliente" runat="server" /><br />
<asp:Label ID="lbl_checkList" runat="server" /><br />
<asp:DropDownList ID="drp_checkList" runat="server" AutoPostBack="true" /><br />
<asp:CheckBox ID="chb_mostrarSugeridos" runat="server" AutoPostBack="true" /><br />
<asp:Label ID="lbl_mostrarSugeridos" runat="server" /><br />
<asp:GridView ID="gri_check" runat="server" AutoGenerateColumns="true" /><br />
<asp:Button ID="bti_eliminar" runat="server" /><br />
<samtags:FechaMobile ID="FechaCopia" runat="server" /><br />
<asp:CheckBox ID="chb_fechas" runat="server" AutoPostBack="true" /><br />
<asp:Label ID="lbl_copiarFechas" runat="server" /><br />
<asp:GridView ID="dtlDatos" runat="server" AutoGenerateColumns="true" /><br />
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
