<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_buscarRepuestos" %>
<samtags:BusquedaAvanzadaMultiple ID="bus_Repuestos" runat="server" a_str_tabla="cat_catalogo" a_bol_postBack="false" />
<samtags:BotonImagen ID="btn_busqRepuestos" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Agregar" ToolTip="Agregar" CausesValidation="false" />
