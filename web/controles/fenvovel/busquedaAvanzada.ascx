<%@ Control Language="VB" AutoEventWireup="false" Inherits="fenvovel_controles.controles_busquedaAvanzada" %>
<%-- La búsqueda avanzada con el nombre que usa el importador de precios (bus_listaPrecio). --%>
<span class="busquedaAvanzada">
    <asp:TextBox ID="txt_busqueda" runat="server" CssClass="txt_busqueda" Width="90px" />
    <samtags:BotonImagen ID="bti_busqueda" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Buscar" CausesValidation="false" CssClass="bti_busqueda" />
    <asp:DropDownList ID="drpListado" runat="server" />
    <asp:RequiredFieldValidator ID="rfv_listado" runat="server" ControlToValidate="drpListado" InitialValue="-1" Enabled="false" CssClass="vld" Text="*" />
    <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
</span>
