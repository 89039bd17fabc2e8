<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_rep_arbol" %>
<%-- Árbol de reportes (015): las categorías y sus reportes (ArbolSeleccion: avisa la selección sólo cuando la pide el usuario). --%>
<div id="div_arbol" runat="server" class="div_arbol">
    <samtags:ArbolSeleccion ID="trv_reportes" runat="server" ShowLines="true" />
</div>
<asp:LinkButton ID="btn_exportar" runat="server" Text="Exportar" CausesValidation="false" />
