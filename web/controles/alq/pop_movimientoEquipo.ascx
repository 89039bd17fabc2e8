<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_movimientoEquipo" %>
<asp:GridView ID="grv_movimientos" runat="server" AutoGenerateColumns="true" CssClass="grilla" />
