<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_pop_opcionReporte" %>
<%-- Opción de un reporte: nombre, código y si viene marcada. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_opcionReporte" runat="server" CssClass="lbl" Text="Opción" /></td><td class="td_campo"><asp:TextBox ID="txt_opcionReporte" runat="server" /> <asp:RequiredFieldValidator ID="rfv_reporte" runat="server" ControlToValidate="txt_opcionReporte" ValidationGroup="pop_opcion" CssClass="vld" Text="*" ErrorMessage="Obligatorio" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_opcionCodigo" runat="server" CssClass="lbl" Text="Código" /></td><td class="td_campo"><asp:TextBox ID="txt_opcionCodigo" runat="server" /> <asp:RequiredFieldValidator ID="rfv_codigo" runat="server" ControlToValidate="txt_opcionCodigo" ValidationGroup="pop_opcion" CssClass="vld" Text="*" ErrorMessage="Obligatorio" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_defecto" runat="server" CssClass="lbl" Text="Por defecto" /></td><td class="td_campo"><asp:RadioButtonList ID="rbl_defecto" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></asp:RadioButtonList> <asp:RequiredFieldValidator ID="rfv_defecto" runat="server" ControlToValidate="rbl_defecto" ValidationGroup="pop_opcion" CssClass="vld" Text="*" ErrorMessage="Obligatorio" /></td></tr>
</table>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
<samtags:BotonImagen ID="bti_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" ValidationGroup="pop_opcion" Width="24px" />
