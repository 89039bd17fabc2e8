<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_inventario" %>
<%@ Register Src="~/controles/cat/inventario.ascx" TagName="Inventario" TagPrefix="cat" %>
<%-- Inventario del elemento (022): existencias por bodega y movimientos, en el control de 053. --%>
<cat:Inventario ID="inv" runat="server" />
