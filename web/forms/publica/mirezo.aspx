<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.forms_publica_mirezo" %>
<html>
<head>
    <title>Gestión de mantenimiento</title>
</head>
<body>
    <form id="form1" runat="server">
    </form>
</body>
</html>
