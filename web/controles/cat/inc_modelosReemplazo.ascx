<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_modelosReemplazo" %>
<%-- Modelos de equipo a que aplica el reemplazo (raíces) y sus versiones (hojas con casilla). --%>
<samtags:BusquedaAvanzadaMultiple ID="bus_multiple" runat="server" a_str_tabla="cat_catalogo_equipo" a_bol_postBack="true" />
<asp:TreeView ID="trv_equipos" runat="server" ShowCheckBoxes="Leaf" EnableClientScript="false" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
