<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_buscarequipos" %>
<samtags:BusquedaAvanzadaMultiple ID="bus_Equipos" runat="server" a_str_tabla="equ_equipo" a_bol_postBack="false" />
<samtags:BotonImagen ID="btn_busqEquipos" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Agregar" ToolTip="Agregar" CausesValidation="false" />
