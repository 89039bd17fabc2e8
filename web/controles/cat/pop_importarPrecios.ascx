<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_importarPrecios" %>
<%@ Register Src="~/controles/cat/pop_importarPreciosIMP.ascx" TagName="importarPreciosIMP" TagPrefix="uc" %>
<%-- formNuevo t=pre (022): aloja el importador de precios (009). --%>
<uc:importarPreciosIMP ID="pop_importarPreciosIMP1" runat="server" />
