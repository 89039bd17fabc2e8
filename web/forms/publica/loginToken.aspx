<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.forms_publica_LoginToken" %>
<html>
<head>
    <title>SAMM</title>
</head>
<body>
    <form id="form1" runat="server">
    </form>
</body>
</html>
