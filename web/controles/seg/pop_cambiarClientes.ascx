<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_pop_cambiarClientes" %>
<%-- Barra de los usuarios (051): pasa los clientes (contactos) del usuario a otro usuario habilitado. --%>
<table class="tbl_general">
    <tr id="tr_bus_usuario" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_empresa" runat="server" CssClass="lbl" Text="Usuario que recibe los clientes" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_usuario" runat="server" a_str_tabla="seg_usuario" a_bol_postBack="false" /></td></tr>
    <tr id="tr_accion" runat="server"><td colspan="2"><asp:HyperLink ID="hy_usuario" runat="server" Target="_blank" /></td></tr>
    <tr id="tr_botAct" runat="server"><td colspan="2"><samtags:BotonImagen ID="btiAceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" Width="24px" Visible="false" />
        <asp:Label ID="lblMensajeAct" runat="server" CssClass="lbl_mensaje" /></td></tr>
</table>
