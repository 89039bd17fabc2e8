<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/mas_formularioNuevo.master" Inherits="samm_web.forms_ort_rep_indicador" %>
<%@ Register Src="~/controles/ort/ort_firmarReporte.ascx" TagName="ort_firmarReporte" TagPrefix="uc" %>
<%@ Register Src="~/controles/general/Firma.ascx" TagName="Firma" TagPrefix="uc" %>
<%-- La maestra de las ventanas nuevas (samm_web.MasterPage): el reporte firmado registra con ella su script (ort_firmarReporte). --%>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <asp:Label ID="lbl_reportePublico" runat="server" /> <a id="link_reportePublico" runat="server" target="_blank"></a>
    <uc:ort_firmarReporte ID="ort_firmarReporte1" runat="server" />
    <uc:Firma ID="Firma1" runat="server" />
    <samtags:Popup ID="popup1" runat="server" />
</asp:Content>
