<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.forms_general_firma" %>
<%@ Register Src="~/controles/general/Firma.ascx" TagName="Firma" TagPrefix="uc" %>
<%-- Firma (035): página que aloja el control de firma; todo el trabajo es del control. --%>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Firma</title>
    <link href="../../css/sitio.css" rel="stylesheet" type="text/css" />
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <uc:Firma ID="Firma1" runat="server" />
    </form>
</body>
</html>
