<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.forms_general_enviarMail" Title="Enviar correo" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" Text="Enviar correo" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Popup ID="popup1" runat="server" />
    <table class="tbl_general">
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="Label4" runat="server" CssClass="lbl" Text="Agregar a:" /></td>
            <td class="td_campo">
                <asp:RadioButtonList ID="rblEnDonde" runat="server" RepeatDirection="Horizontal">
                    <asp:ListItem Value="para" Selected="True">Para</asp:ListItem>
                    <asp:ListItem Value="cc">CC</asp:ListItem>
                </asp:RadioButtonList>
            </td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lblContacto" runat="server" CssClass="lbl" Text="Contactos:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bum_contactos" runat="server" a_str_tabla="ter_contacto" a_str_campo="email" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lblUsuario" runat="server" CssClass="lbl" Text="Usuarios:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bum_usuarios" runat="server" a_str_tabla="seg_usuario" a_str_campo="email" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lblPara" runat="server" CssClass="lbl" Text="Para:" /></td>
            <td class="td_campo">
                <asp:TextBox ID="txtPara" runat="server" CssClass="txt_formulario" Width="400px" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtPara" CssClass="vld" ErrorMessage="Escriba al menos un destinatario." ValidationGroup="correo">*</asp:RequiredFieldValidator>
            </td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="Label1" runat="server" CssClass="lbl" Text="CC:" /></td>
            <td class="td_campo"><asp:TextBox ID="txtCC" runat="server" CssClass="txt_formulario" Width="400px" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="Label3" runat="server" CssClass="lbl" Text="Asunto:" /></td>
            <td class="td_campo">
                <asp:TextBox ID="txtAsunto" runat="server" CssClass="txt_formulario" Width="400px" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtAsunto" CssClass="vld" ErrorMessage="Escriba el asunto." ValidationGroup="correo">*</asp:RequiredFieldValidator>
            </td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="Label2" runat="server" CssClass="lbl" Text="Mensaje:" /></td>
            <td class="td_campo"><samtags:TextoAvanzado ID="texMensaje" runat="server" /></td>
        </tr>
    </table>
    <asp:ValidationSummary ID="vls_correo" runat="server" CssClass="vlsApp" ValidationGroup="correo" />
    <samtags:BotonImagen ID="btiAceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Enviar" ValidationGroup="correo" Width="24px" />
    <asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
</asp:Content>
