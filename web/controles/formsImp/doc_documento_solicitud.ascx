<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_web.controles_formsImp_doc_documento_solicitud" %>
<%-- Solicitud impresa (015): Imprimir deja la fecha en los parámetros del informe en la sesión (rep_solEstado), de los
     que el origen de datos del visor lee las solicitudes hasta esa fecha. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo">Fecha:</td><td class="td_campo"><samtags:FechaAvanzada ID="fecDesde" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"></td><td class="td_campo"><asp:CheckBox ID="CheckBox1" runat="server" Text="Con ítems" /></td></tr>
</table>
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/images/botones/imprimir.gif" />
<rsweb:ReportViewer ID="rpvReporte" runat="server" Width="100%">
    <LocalReport><DataSources><rsweb:ReportDataSource Name="solicitudes" DataSourceId="odsSolicitudes" /></DataSources></LocalReport>
</rsweb:ReportViewer>
<asp:ObjectDataSource ID="odsSolicitudes" runat="server" TypeName="samm_logica.Documento" SelectMethod="f_dtt_solicitudesAFecha">
    <SelectParameters><asp:SessionParameter Name="p_str_parametros" SessionField="rep_solEstado" Type="String" /></SelectParameters>
</asp:ObjectDataSource>
