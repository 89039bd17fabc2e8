<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_unificarTemparios" %>
<%@ Register Src="~/controles/general/unificar.ascx" TagName="Unificar" TagPrefix="uc" %>
<%-- Unifica el elemento elegido (origen) en otro de la misma tabla (cat_catalogo_tempario). --%>
<uc:Unificar ID="uni_unificar" runat="server" a_str_tabla="cat_catalogo_tempario" />
