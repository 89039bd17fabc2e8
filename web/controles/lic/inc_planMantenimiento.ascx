<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_lic_inc_planMantenimiento" %>
<%-- Pestaña de los parámetros de licencia (023): los elementos del catálogo que llevan el parámetro; se eligen con la búsqueda múltiple. --%>
<asp:Label ID="lblInfo" runat="server" CssClass="lbl" Text="Elementos del catálogo:" />
<samtags:BusquedaAvanzadaMultiple ID="bus_bumElmCata" runat="server" a_str_tabla="cat_catalogo" a_bol_postBack="true" />
<samtags:Grilla ID="gri_catalogos" runat="server" />
