<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_informacionMovil" %>
<details class="informacionMovil"><summary>Información</summary><asp:Literal ID="ltl_informacion" runat="server" /></details>
