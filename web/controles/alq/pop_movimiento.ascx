<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_movimiento" %>
<asp:GridView ID="grv_movimientos" runat="server" AutoGenerateColumns="true" CssClass="grilla" />
