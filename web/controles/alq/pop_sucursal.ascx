<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_sucursal" %>
<asp:Label ID="lbl_sucursal" runat="server" CssClass="lbl" /> <samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" a_bol_postBack="false" />
<samtags:BotonImagen ID="bti_guardarSucursal" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
