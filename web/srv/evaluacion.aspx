<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.srv_evaluacion" %>
<%@ Register TagPrefix="doc" TagName="Evaluaciones" Src="~/controles/doc/inc_evaluaciones.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Encuesta de satisfacción</title><link href="../css/samm.css" rel="stylesheet" type="text/css" /></head>
<body>
    <form id="form1" runat="server">
        <samtags:Informacion ID="infPrincipal" runat="server" />
        <doc:Evaluaciones ID="evaluacionOT" runat="server" />
        <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
    </form>
</body>
</html>
