<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_equipo" %>
<samtags:BusquedaAvanzadaMultiple ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_bol_postBack="false" />
<samtags:FechaAvanzada ID="fechadespacho" runat="server" /> <samtags:FechaAvanzada ID="fechadesvolucion" runat="server" />
<asp:DropDownList ID="drp_sucursal" runat="server" />
<asp:Button ID="AgregarEquipo" runat="server" Text="+" CausesValidation="false" />
