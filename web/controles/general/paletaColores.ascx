<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_paletaColores" %>
<span class="paletaColores">
    <asp:TextBox ID="txt_color" runat="server" Width="70px" MaxLength="7" />
    <asp:Literal ID="ltl_paleta" runat="server" />
</span>
