<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_barraHerramientas" %>
<%-- La barra de herramientas (029): los botones los crea el código en la fila de tblBotones según gui_funcionalidad. --%>
<table id="tblBotones" runat="server" class="tbl_barraHerramientas" cellpadding="0" cellspacing="0"><tr></tr></table>
<samtags:DocEstados ID="doc_estado" runat="server" Visible="false" />
