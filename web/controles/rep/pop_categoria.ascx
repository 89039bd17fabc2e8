<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_pop_categoria" %>
<%-- La categoría de un reporte (rep_reporte_categoria): su nombre en la categoría y la categoría. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_reporteCategoria" runat="server" CssClass="lbl" Text="" /></td><td class="td_campo"><asp:TextBox ID="txt_reportecategoria" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_categoria" runat="server" CssClass="lbl" Text="" /></td><td class="td_campo"><samtags:BusquedaAvanzada ID="bus_categoria" runat="server" a_str_tabla="rep_categoria" a_bol_postBack="false" /></td></tr>
</table>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
<samtags:BotonImagen ID="bti_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" ValidationGroup="pop_categoria" Width="24px" />
