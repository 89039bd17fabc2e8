<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioASPX" %>
<%@ Register TagPrefix="samtags" TagName="ReportView" Src="~/controles/rep/reportView.ascx" %>
<%-- Exportación de un reporte (enlaces PDF y Excel del visor): el visor corre el reporte del url y, con exportPDF=1
     o exportExcel=1, lo envía en ese formato. --%>
<!DOCTYPE html>
<html>
<head runat="server"><title>Reporte</title></head>
<body>
    <form id="form1" runat="server">
        <samtags:ReportView ID="rpv_reporte" runat="server" />
    </form>
</body>
</html>
