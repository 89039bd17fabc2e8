<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_pop_duplicar" %>
<%-- Duplicar el equipo con otro serial (012). --%>
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="Label1" runat="server" CssClass="lbl" Text="Serial" /></td>
        <td class="td_campo">
            <asp:TextBox ID="txtSerial" runat="server" CssClass="txt_formulario" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtSerial" CssClass="vld" Text="*" ValidationGroup="duplicar" />
            <samtags:BotonImagen ID="btiAceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" ToolTip="Aceptar" ValidationGroup="duplicar" Width="20px" />
        </td>
    </tr>
    <tr><td colspan="2"><asp:Label ID="lblMensaje" runat="server" CssClass="lbl_mensaje" /></td></tr>
</table>
