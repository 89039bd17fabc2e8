<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_detalleLiquidacion" %>
<asp:GridView ID="grd_detalle" runat="server" AutoGenerateColumns="true" CssClass="grilla" AllowPaging="true" PageSize="20" />
