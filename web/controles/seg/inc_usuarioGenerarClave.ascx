<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_inc_usuarioGenerarClave" %>
<%-- Pestaña de los usuarios (051): poner la contraseña del usuario, o generar una al azar, que se le envía por correo. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_correo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_correo" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_correo" runat="server" ControlToValidate="txt_correo" Text="*" ValidationGroup="correo" Enabled="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_contraseña" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_contraseña" runat="server" TextMode="Password" />
            <asp:RegularExpressionValidator ID="revContrasenaSegura" runat="server" ControlToValidate="txt_contraseña" Text="*" ValidationGroup="clave" />
            <asp:RequiredFieldValidator ID="rfvContrasena" runat="server" ControlToValidate="txt_contraseña" Text="*" ValidationGroup="clave" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_confirmarContraseña" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_confirmarContraseña" runat="server" TextMode="Password" />
            <asp:CompareValidator ID="cmv_contraseña" runat="server" ControlToValidate="txt_confirmarContraseña" ControlToCompare="txt_contraseña" Text="*" ValidationGroup="clave" />
            <asp:RequiredFieldValidator ID="rfvConfirmar" runat="server" ControlToValidate="txt_confirmarContraseña" Text="*" ValidationGroup="clave" /></td></tr>
</table>
<asp:ValidationSummary ID="vlsCambio" runat="server" ValidationGroup="clave" />
<samtags:BotonImagen ID="btn_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar contraseña" Width="24px" ValidationGroup="clave" />
<samtags:BotonImagen ID="btn_contraseñaAleatoria" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Generar contraseña" Width="24px" CausesValidation="false" />
<asp:Label ID="lblMensaje" runat="server" CssClass="lbl_mensaje" />
