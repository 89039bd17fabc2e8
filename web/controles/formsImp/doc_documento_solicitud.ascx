<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_web.controles_formsImp_doc_documento_solicitud" %>
<%-- Solicitud impresa (015): la fecha de corte queda con los parámetros del informe en la sesión (rep_solEstado). --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo">Fecha:</td><td class="td_campo"><samtags:FechaAvanzada ID="fecDesde" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"></td><td class="td_campo"><asp:CheckBox ID="CheckBox1" runat="server" Text="Con ítems" /></td></tr>
</table>
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/images/botones/imprimir.gif" />
<rsweb:ReportViewer ID="rpvReporte" runat="server" Width="100%" />
