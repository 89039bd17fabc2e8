<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_unificarOtros" %>
<%-- Unificar elementos "otros" del catálogo (040): el origen es el elemento elegido en la página. --%>
<samtags:Unificar ID="uni_unificar" runat="server" a_str_tabla="cat_catalogo_otro" />
