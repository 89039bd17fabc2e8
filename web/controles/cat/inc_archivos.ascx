<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_archivos" %>
<%-- Archivos del modelo de equipo. --%>
<samtags:Archivos ID="arc_modelos" runat="server" />
