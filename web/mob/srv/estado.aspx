<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_estado" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:HyperLink ID="hyp_terminar" runat="server" /><br />
<asp:Label ID="lbl_paso5" runat="server" /><br />
<asp:Label ID="lbl_ot" runat="server" /><br />
<asp:Label ID="lbl_cli" runat="server" /><br />
<asp:Label ID="lblOT" runat="server" /><br />
<asp:Label ID="lblCliente" runat="server" /><br />
<asp:Label ID="lbl_estadoAct" runat="server" /><br />
<asp:Label ID="lbl_estadoActual" runat="server" /><br />
<asp:Label ID="lbl_estadop" runat="server" /><br />
<asp:DropDownList ID="drpEstado" runat="server" /><br />
<asp:Label ID="lbl_notas" runat="server" /><br />
<asp:TextBox ID="txt_notas" runat="server" TextMode="MultiLine" Rows="3" /><br />
<asp:HyperLink ID="hyp_firmar" runat="server" /><br />
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:HyperLink ID="hyp_otes" runat="server" /><br />
<asp:HyperLink ID="hyp_rq" runat="server" /><br />
<asp:HyperLink ID="hyp_imprimir" runat="server" /><br />
</form>
</body>
</html>
