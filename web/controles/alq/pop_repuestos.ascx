<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_repuestos" %>
<samtags:BusquedaAvanzadaMultiple ID="bus_repuesto" runat="server" a_str_tabla="cat_catalogo" a_bol_postBack="false" />
<samtags:FechaAvanzada ID="fechadespacho" runat="server" /> <samtags:FechaAvanzada ID="fechadesvolucion" runat="server" />
<asp:Button ID="CreaRepuesto" runat="server" Text="+" CausesValidation="false" />
