<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_tabsPersonalizados" %>
<div class="tabs"><asp:PlaceHolder ID="plh_tabs" runat="server" /></div>
