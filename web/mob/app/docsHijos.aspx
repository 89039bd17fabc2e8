<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_docsHijos" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink3" runat="server" /><br />
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:Label ID="lbl_padreTit" runat="server" /><br />
<asp:Label ID="lbl_padre" runat="server" /><br />
<asp:Label ID="lbl_doc" runat="server" /><br />
<asp:DataList ID="dtl_docs" runat="server">
    <ItemTemplate><asp:HyperLink ID="hyp_doc" runat="server" NavigateUrl='<%# Eval("link") %>' Text='<%# Eval("prefijo") & " - " & Eval("numero") %>' /></ItemTemplate>
</asp:DataList><br />
</form>
</body>
</html>
