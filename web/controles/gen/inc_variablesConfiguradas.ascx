<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_inc_variablesConfiguradas" %>
<%-- Pestaña de las familias (013): las variables configuradas (el control sólo muestra la familia elegida). --%>
<asp:Label ID="Label1" runat="server" />
