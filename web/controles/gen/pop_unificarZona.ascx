<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ter_pop_unificarZona" %>
<%-- Barra de las zonas (013): unificar la zona elegida con otra. --%>
<samtags:Unificar ID="uni_unificar" runat="server" a_str_tabla="gen_zona" />
