<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_ots" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="lnk_menu" runat="server" /><br />
<asp:HyperLink ID="lnk_programacion" runat="server" /><br />
<asp:Label ID="lbl_prefijo" runat="server" /><br />
<asp:TextBox ID="txt_prefijo" runat="server" /><br />
<asp:Label ID="lbl_numero" runat="server" /><br />
<asp:TextBox ID="txt_numero" runat="server" /><br />
<asp:Label ID="lbl_estado" runat="server" /><br />
<asp:DropDownList ID="drp_estado" runat="server" /><br />
<asp:Label ID="lbl_cliente" runat="server" /><br />
<asp:TextBox ID="txt_cliente" runat="server" /><br />
<asp:Button ID="btn_cliente" runat="server" /><br />
<asp:Label ID="lbl_sucursal" runat="server" /><br />
<asp:DropDownList ID="drp_sucursal" runat="server" /><br />
<asp:Label ID="lbl_grupo" runat="server" /><br />
<asp:DropDownList ID="drp_grupo" runat="server" /><br />
<asp:Button ID="btn_grupo" runat="server" /><br />
<asp:Label ID="lbl_tecnico" runat="server" /><br />
<asp:DropDownList ID="drp_tecnicos" runat="server" /><br />
<table id="tbl_coordinador" runat="server"><tr><td></td></tr></table>
<asp:Button ID="btn_buscar" runat="server" /><br />
<asp:GridView ID="grvOtes" runat="server" AutoGenerateColumns="true" AllowPaging="true" PageSize="20">
    <Columns>
        <asp:HyperLinkField DataNavigateUrlFields="id" DataNavigateUrlFormatString="OT.aspx?id={0}" Text="Ver" />
    </Columns>
</asp:GridView><br />
</form>
</body>
</html>
