<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_pop_origenDato" %>
<%-- Origen de datos de un reporte: el nombre de una tabla o vista, un select o un procedimiento; su código y la espera en segundos. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_origenDato" runat="server" CssClass="lbl" Text="Origen de datos" /></td><td class="td_campo"><asp:TextBox ID="txt_origenDato" runat="server" TextMode="MultiLine" Rows="4" Columns="60" /> <asp:RequiredFieldValidator ID="rfv_origen" runat="server" ControlToValidate="txt_origenDato" ValidationGroup="pop_origen" CssClass="vld" Text="*" ErrorMessage="Obligatorio" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_origenCodigo" runat="server" CssClass="lbl" Text="Código" /></td><td class="td_campo"><asp:TextBox ID="txt_origenCodigo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_duracion" runat="server" CssClass="lbl" Text="Duración (segundos)" /></td><td class="td_campo"><asp:TextBox ID="txt_duracion" runat="server" /></td></tr>
</table>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
<samtags:BotonImagen ID="bti_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" ValidationGroup="pop_origen" Width="24px" />
