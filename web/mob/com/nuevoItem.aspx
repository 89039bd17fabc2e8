<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_nuevoItem" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hpl_menu" runat="server" /><br />
<asp:HyperLink ID="hpl_volver" runat="server" /><br />
<asp:HyperLink ID="hyp_cancelar" runat="server" /><br />
<asp:Label ID="lbl_nuevoDOC" runat="server" /><br />
<asp:Label ID="lbl_categoria" runat="server" /><br />
<asp:TextBox ID="txt_categoria" runat="server" /><br />
<asp:Button ID="btn_categoria" runat="server" /><br />
<asp:Label ID="lbl_tipo" runat="server" /><br />
<asp:DropDownList ID="drp_tipo" runat="server" /><br />
<asp:Label ID="lbl_repuesto" runat="server" /><br />
<asp:TextBox ID="txt_buscarCatalogo" runat="server" /><br />
<asp:Button ID="btn_buscarCatalogo" runat="server" /><br />
<asp:DropDownList ID="drpCatalogo" runat="server" /><br />
<asp:Button ID="btnAgregar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:ValidationSummary ID="vsm_ot" runat="server" /><br />
</form>
</body>
</html>
