<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_inc_familia" %>
<%-- Pestaña de las familias (013): el árbol de familias. --%>
<samtags:ArbolSeleccion ID="trv" runat="server" ShowLines="true" />
