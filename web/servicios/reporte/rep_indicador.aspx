<%@ Page Language="VB" AutoEventWireup="false" Inherits="servicios_reporte_rep_indicador" %>
<%@ Register Src="~/servicios/reporte/frm_firmarReporte.ascx" TagName="ort_firmarReporte" TagPrefix="uc" %>
<%@ Register Src="~/servicios/reporte/Firma.ascx" TagName="Firma" TagPrefix="uc" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>Reporte</title>
    <link href="~/css/samm.css" rel="stylesheet" type="text/css" runat="server" />
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="scm_general" runat="server" />
        <uc:ort_firmarReporte ID="ort_firmarReporte1" runat="server" />
        <uc:Firma ID="Firma1" runat="server" />
    </form>
</body>
</html>
