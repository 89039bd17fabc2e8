<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.logout" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head>
    <title>Gestión de mantenimiento - Sesión cerrada</title>
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
</head>
<body>
    <form id="Form1" runat="server">
        <p>Su sesión ha terminado.</p>
        <asp:HyperLink ID="hprLogin" runat="server" Target="_top" Text="Ingresar nuevamente" />
    </form>
</body>
</html>
