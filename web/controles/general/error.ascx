<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_error" %>
<asp:Label ID="lbl_error" runat="server" CssClass="lbl_error" />
