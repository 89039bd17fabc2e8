<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_inc_resumenEquipo" %>
<%-- Pestaña de resumen del equipo (012). --%>
<asp:GridView ID="grd" runat="server" AutoGenerateColumns="true" CssClass="grilla" />
