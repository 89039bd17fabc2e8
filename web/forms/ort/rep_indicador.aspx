<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.forms_ort_rep_indicador" %>
<%@ Register Src="~/controles/ort/ort_firmarReporte.ascx" TagName="ort_firmarReporte" TagPrefix="uc" %>
<%@ Register Src="~/controles/general/Firma.ascx" TagName="Firma" TagPrefix="uc" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>Reporte</title>
    <link href="~/css/samm.css" rel="stylesheet" type="text/css" runat="server" />
</head>
<body>
    <script type="text/javascript" src="<%= ResolveUrl("~/js/Interfaz/general.js") %>"></script>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="scm_general" runat="server" />
        <asp:Label ID="lbl_reportePublico" runat="server" /> <a id="link_reportePublico" runat="server" target="_blank"></a>
        <uc:ort_firmarReporte ID="ort_firmarReporte1" runat="server" />
        <uc:Firma ID="Firma1" runat="server" />
        <samtags:Popup ID="popup1" runat="server" />
    </form>
</body>
</html>
