<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_sols" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:CheckBox ID="chb_verTodas" runat="server" AutoPostBack="true" /><br />
<asp:GridView ID="grvSolicitudes" runat="server" AutoGenerateColumns="true" AllowPaging="true" PageSize="20">
    <Columns>
        <asp:HyperLinkField DataNavigateUrlFields="id" DataNavigateUrlFormatString="sol.aspx?id={0}" Text="Ver" />
        <asp:HyperLinkField DataNavigateUrlFields="id_OT" DataNavigateUrlFormatString="OT.aspx?id={0}" DataTextField="prefijo_OT" />
    </Columns>
</asp:GridView><br />
</form>
</body>
</html>
