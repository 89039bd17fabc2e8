<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_buscarEquipo" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hyp_menu" runat="server" /><br />
<asp:HyperLink ID="hyp_volver" runat="server" /><br />
<asp:Label ID="lbl_titulo" runat="server" /><br />
<asp:Label ID="lbl_buscarEn" runat="server" /><br />
<asp:RadioButtonList ID="rbl_suc_cli" runat="server" /><br />
<asp:Label ID="lbl_serial" runat="server" /><br />
<asp:TextBox ID="txt_serial" runat="server" /><br />
<asp:Label ID="lbl_codigo" runat="server" /><br />
<asp:TextBox ID="txt_codigo" runat="server" /><br />
<asp:Label ID="lbl_modelo" runat="server" /><br />
<samtags:BusquedaMobile ID="busqueda_mobile1" runat="server" /><br />
<asp:Button ID="bti_aceptar" runat="server" /><br />
<asp:GridView ID="grv_equipos" runat="server" AutoGenerateColumns="true" /><br />
<asp:Label ID="lbl_mensajeEquipo" runat="server" /><br />
<asp:HyperLink ID="hyp_nuevoEquipo" runat="server" /><br />
</form>
</body>
</html>
