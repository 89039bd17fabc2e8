<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_inc_zona" %>
<%-- Pestaña de las zonas (013): el árbol de zonas. --%>
<samtags:ArbolSeleccion ID="trv" runat="server" ShowLines="true" />
