<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_rep_reportView" %>
<%-- Visor de un reporte (015): con ?r=<id>&acep=1 corre el reporte; los de código RDLC en la grilla, los demás en el visor. --%>
<div class="reportView">
    <div class="reportView_barra">
        <asp:LinkButton ID="lnk_textoIndicador" runat="server" Text="Texto del indicador" Visible="false" CausesValidation="false" />
        <asp:HyperLink ID="btn_exportarPDF" runat="server" Text="PDF" Target="_blank" Visible="false" />
        <asp:HyperLink ID="btn_exportarExcel" runat="server" Text="Excel" Visible="false" />
        <asp:LinkButton ID="btn_exportarEnBlanco" runat="server" Text="Imprimir en blanco" Visible="false" CausesValidation="false" />
        <asp:LinkButton ID="btn_exportarZIP" runat="server" Text="Soportes (zip)" Visible="false" CausesValidation="false" />
    </div>
    <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
    <samtags:Grilla ID="grdGrafica" runat="server" />
    <rsweb:ReportViewer ID="rpvGrafica" runat="server" Visible="false" CssClass="rpvGrafica" />
</div>
