<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ter_pop_unificarFamilia" %>
<%-- Barra de las familias (013): unificar la familia elegida con otra. --%>
<samtags:Unificar ID="uni_unificar" runat="server" a_str_tabla="gen_familia" />
