<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_informacion" %>
<div class="informacion"><asp:Literal ID="ltl_informacion" runat="server" /></div>
