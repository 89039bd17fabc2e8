<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.adjunto" %>
<asp:HyperLink ID="hpl_adjuntos" runat="server" CssClass="lnk_adjuntos" />
