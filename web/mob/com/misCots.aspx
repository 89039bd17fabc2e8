<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_misCots" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="lnk_menu" runat="server" /><br />
<asp:Label ID="lbl_estado" runat="server" /><br />
<asp:DropDownList ID="drp_estado" runat="server" /><br />
<asp:Label ID="lbl_cliente" runat="server" /><br />
<asp:TextBox ID="txt_cliente" runat="server" /><br />
<asp:Label ID="lbl_fecha" runat="server" /><br />
<asp:Label ID="lbl_de" runat="server" /><br />
<asp:TextBox ID="txt_desde" runat="server" /><br />
<asp:Label ID="lbl_a" runat="server" /><br />
<asp:TextBox ID="txt_hasta" runat="server" /><br />
<asp:Button ID="btn_buscar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:GridView ID="grvCots" runat="server" AutoGenerateColumns="true" AllowPaging="true" PageSize="20">
    <Columns>
        <asp:HyperLinkField DataNavigateUrlFields="id" DataNavigateUrlFormatString="nuevaCotizacion.aspx?id={0}" Text="Ver" />
        <asp:HyperLinkField DataNavigateUrlFields="id" DataNavigateUrlFormatString="itemCot.aspx?doc={0}" Text="Ítems" />
    </Columns>
</asp:GridView><br />
</form>
</body>
</html>
