<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_doc_inc_pendientes" %>
<asp:GridView ID="grd_pendientes" runat="server" CssClass="grilla" />
