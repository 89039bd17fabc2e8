<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.servicios_reporte_Firma" %>
<%-- Firma (052) en servicios/reporte/rep_indicador.aspx: firma el reporte (t, id del enlace cifrado).
     ?t=<tabla>&id=<registro> firma el registro dibujando o con el código de usuario (firma.js dibuja y guarda). --%>
<asp:Label ID="lblMensaje" runat="server" CssClass="vld" />
<asp:Label ID="lbl_mensajeConfiguracion" runat="server" CssClass="vld" Visible="false" />
<input type="hidden" id="hdd_image" runat="server" />
<div id="firmaEscrita" runat="server" class="firmaEscrita">
    <asp:TextBox ID="txt_nombre" runat="server" CssClass="txt_formulario" />
    <div><canvas class="cnv_firma" width="400" height="150" style="border:1px solid #999;touch-action:none"></canvas></div>
    <table class="tbl_general">
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_contraseña" runat="server" CssClass="lbl" /></td>
            <td class="td_campo">
                <asp:TextBox ID="txt_contraseña" runat="server" TextMode="Password" />
                <asp:RequiredFieldValidator ID="rfvContrasena" runat="server" ControlToValidate="txt_contraseña" CssClass="vld" Text="*" ValidationGroup="firma" />
            </td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_confirmarContraseña" runat="server" CssClass="lbl" /></td>
            <td class="td_campo">
                <asp:TextBox ID="txt_confirmarContraseña" runat="server" TextMode="Password" />
                <asp:RequiredFieldValidator ID="rfvContrasenaConfirmar" runat="server" ControlToValidate="txt_confirmarContraseña" CssClass="vld" Text="*" ValidationGroup="firma" />
            </td>
        </tr>
    </table>
    <asp:Button ID="imb_guardarCodigo" runat="server" Text="Guardar firma" ValidationGroup="firma" />
    <asp:Button ID="btn_limpiarfirma" runat="server" Text="Limpiar" CausesValidation="false" OnClientClick="limpiarFirma(); return false;" />
    <asp:Button ID="bti_guardar" runat="server" Text="Firmar" CausesValidation="false" />
    <asp:Button ID="bti_limpiar" runat="server" Text="Limpiar" CausesValidation="false" OnClientClick="limpiarFirma(); return false;" />
    <asp:CheckBox ID="chk_envioCorreo" runat="server" />
</div>
<div id="firmaCodigo" runat="server" class="firmaCodigo">
    <asp:Label ID="lbl_codigoUsuario" runat="server" CssClass="lbl" />
    <asp:TextBox ID="txt_codigoUsuario" runat="server" />
    <asp:Button ID="probarCodigo" runat="server" Text="Firmar" CausesValidation="false" />
    <asp:CheckBox ID="chk_envioCorreo2" runat="server" />
</div>
<asp:Label ID="lbl_errorCodigo" runat="server" CssClass="vld" />
<asp:ValidationSummary ID="vls_login" runat="server" CssClass="vlsApp" ValidationGroup="firma" />
