<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.forms_publica_checkSession" %>
<html>
<head>
    <title>Gestión de mantenimiento</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager runat="server" />
    </form>
</body>
</html>
