<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_servicios" %>
<asp:GridView ID="grv_servicios" runat="server" AutoGenerateColumns="true" CssClass="grilla" AllowPaging="true" PageSize="10" />
