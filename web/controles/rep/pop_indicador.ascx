<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_pop_indicador" %>
<%-- Indicador de un reporte: nombre, código, título, descripción y cabecera. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_indicador" runat="server" CssClass="lbl" Text="Indicador" /></td><td class="td_campo"><asp:TextBox ID="txt_indicador" runat="server" /> <asp:RequiredFieldValidator ID="rfv_indicador" runat="server" ControlToValidate="txt_indicador" ValidationGroup="pop_indicador" CssClass="vld" Text="*" ErrorMessage="Obligatorio" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_indicadorcodigo" runat="server" CssClass="lbl" Text="Código" /></td><td class="td_campo"><asp:TextBox ID="txt_indicadorcodigo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="Lbl_titulo" runat="server" CssClass="lbl" Text="Título" /></td><td class="td_campo"><asp:TextBox ID="Txt_titulo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_descripcion" runat="server" CssClass="lbl" Text="Descripción" /></td><td class="td_campo"><asp:TextBox ID="txt_descripcion" runat="server" TextMode="MultiLine" Rows="3" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="Lbl_cabecera" runat="server" CssClass="lbl" Text="Cabecera" /></td><td class="td_campo"><asp:TextBox ID="Txt_cabecera" runat="server" /></td></tr>
</table>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
<samtags:BotonImagen ID="bti_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" ValidationGroup="pop_indicador" Width="24px" />
