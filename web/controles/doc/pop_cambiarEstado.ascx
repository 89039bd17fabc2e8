<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_doc_pop_cambiarEstado" %>
<%-- Cambio de estado del documento (barra de herramientas de las páginas de documentos). --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo">Estado:</td><td class="td_campo"><asp:DropDownList ID="drp_estado" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo">Observaciones:</td><td class="td_campo"><asp:TextBox ID="txt_observaciones" runat="server" TextMode="MultiLine" Rows="3" /></td></tr>
</table>
<asp:Button ID="btn_aceptar" runat="server" Text="Cambiar estado" CausesValidation="false" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
