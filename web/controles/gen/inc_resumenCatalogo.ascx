<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_inc_resumenCatalogo" %>
<%-- Pestaña de las familias (013): el resumen del catálogo de la familia. --%>
<asp:GridView ID="GridView1" runat="server" CssClass="grilla" EmptyDataText="Sin catálogo en la familia" />
