<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.servicios_reporte_ort_firmarReporte" %>
<asp:Literal ID="ltl_reporte" runat="server" />
<asp:Label ID="lbl_mensaje" runat="server" />
