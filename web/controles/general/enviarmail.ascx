<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_enviarmail" %>
<%-- formNuevo nc=enviarmail&s=<asunto>[&para=<correo>]: escribir y enviar un correo. --%>
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lblPara" runat="server" CssClass="lbl" Text="Para:" /></td>
        <td class="td_campo"><asp:TextBox ID="txtPara" runat="server" CssClass="txt_formulario" Width="400px" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lblCC" runat="server" CssClass="lbl" Text="CC:" /></td>
        <td class="td_campo"><asp:TextBox ID="txtCC" runat="server" CssClass="txt_formulario" Width="400px" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lblAsunto" runat="server" CssClass="lbl" Text="Asunto:" /></td>
        <td class="td_campo"><asp:TextBox ID="txtAsunto" runat="server" CssClass="txt_formulario" Width="400px" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lblMensaje" runat="server" CssClass="lbl" Text="Mensaje:" /></td>
        <td class="td_campo"><asp:TextBox ID="txtMensaje" runat="server" TextMode="MultiLine" Rows="6" Columns="50" /></td>
    </tr>
</table>
<samtags:BotonImagen ID="btiEnviar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Enviar" Width="24px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
