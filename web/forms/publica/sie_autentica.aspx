<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.forms_publica_sie_autentica" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
    <title>Gestión de mantenimiento - Autenticación</title>
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <link href="~/css/sitio.css" rel="stylesheet" type="text/css" runat="server" />
</head>
<body class="body_login">
    <form id="form1" runat="server">
        <input id="hddError" type="hidden" runat="server" />
        <input id="hddAnchoPantalla" type="hidden" runat="server" />
        <div class="div_login">
            <p>Autenticando...</p>
            <div class="div_pie">
                <asp:Label ID="lblPie" runat="server" CssClass="lbl_pie" Text="Gestión de mantenimiento" />
            </div>
        </div>
        <script type="text/javascript">
            document.getElementById('hddAnchoPantalla').value = screen.width;
        </script>
    </form>
</body>
</html>
