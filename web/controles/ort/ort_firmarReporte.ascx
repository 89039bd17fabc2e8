<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_ort_firmarReporte" %>
<asp:Label ID="lbl_opciones" runat="server" />
<asp:CheckBoxList ID="cblOpciones" runat="server" />
<table><tr id="tr_filtros" runat="server"><td></td></tr></table>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/images/botones/aceptar.gif" ToolTip="bti_aceptar" />
<asp:Label ID="Label1" runat="server" />
<asp:Label ID="lbl_mensaje" runat="server" />
<rsweb:ReportViewer ID="rpvGrafica" runat="server" />
<asp:HyperLink ID="btn_exportarPDF" runat="server" />
<asp:Label ID="lbl_avisoFirma" runat="server" />
