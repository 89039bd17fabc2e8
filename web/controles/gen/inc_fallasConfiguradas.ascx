<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_inc_fallasConfiguradas" %>
<%-- Pestaña de las familias (013): las fallas configuradas de la familia. --%>
<asp:GridView ID="grd_fallas" runat="server" CssClass="grilla" EmptyDataText="Sin fallas configuradas" />
