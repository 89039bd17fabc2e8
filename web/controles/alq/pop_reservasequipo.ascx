<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_reservasequipo" %>
<asp:Label ID="lbl_alquilado" runat="server" CssClass="lbl_mensaje" />
<asp:GridView ID="grv_reservas" runat="server" AutoGenerateColumns="true" CssClass="grilla" />
