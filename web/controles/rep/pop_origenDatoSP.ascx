<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_pop_origenDatoSP" %>
<%-- El procedimiento almacenado de un origen de datos (sys.sql_modules), para modificarlo y ejecutarlo. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_origenDato" runat="server" CssClass="lbl" Text="" /></td><td class="td_campo"><asp:TextBox ID="txt_origenDato" runat="server" TextMode="MultiLine" Rows="15" Columns="80" /> <asp:RequiredFieldValidator ID="rfv_origen" runat="server" ControlToValidate="txt_origenDato" ValidationGroup="pop_sp" CssClass="vld" Text="*" ErrorMessage="Obligatorio" /></td></tr>
</table>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
<samtags:BotonImagen ID="bti_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" ValidationGroup="pop_sp" Width="24px" />
