<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.publica_login" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
    <title>Gestión de mantenimiento - Ingreso</title>
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <link href="~/css/sitio.css" rel="stylesheet" type="text/css" runat="server" />
</head>
<body class="body_login">
    <form id="form1" runat="server">
        <asp:ScriptManager runat="server" />
        <input id="hddError" type="hidden" runat="server" />
        <input id="hddAnchoPantalla" type="hidden" runat="server" />
        <input id="challenge" name="challenge" type="hidden" value="<%= GetChallenge() %>" />
        <input id="rsa_e" name="rsa_e" type="hidden" value="<%= GetRSA_E() %>" />
        <input id="rsa_m" name="rsa_m" type="hidden" value="<%= GetRSA_M() %>" />
        <input id="posx" name="posx" type="hidden" value="" />
        <div class="div_login">
            <div class="div_imagenLogin">
                <asp:Image ID="imgLogin" runat="server" AlternateText="Gestión de mantenimiento" />
            </div>
            <div class="div_portada">
                <asp:Label ID="lbl_nuevosUsuarios" runat="server" CssClass="lbl_tituloLogin" Text="Nuevos usuarios" />
                <asp:Label ID="lbl_accesoUsuarios" runat="server" CssClass="lbl_tituloLogin" Text="Acceso de usuarios" />
                <asp:Label ID="lblPortada" runat="server" CssClass="lbl_portada" />
            </div>
            <asp:Panel ID="pnl_login" runat="server" CssClass="pnl_login" DefaultButton="btnIngresar">
                <table class="tbl_login" cellpadding="0" cellspacing="0">
                    <tr>
                        <td class="td_tituloCampo">
                            <asp:Label ID="lbl_Usuario" runat="server" CssClass="lbl" Text="Usuario: " AssociatedControlID="txtUsuario" />
                        </td>
                        <td class="td_campo">
                            <asp:TextBox ID="txtUsuario" runat="server" CssClass="txt_formulario" MaxLength="50" />
                            <asp:RequiredFieldValidator ID="rfvUsuario" runat="server" ControlToValidate="txtUsuario"
                                ValidationGroup="login" Display="Dynamic" CssClass="vld"
                                ErrorMessage="El campo 'Usuario' es obligatorio." ToolTip="El campo 'Usuario' es obligatorio.">*</asp:RequiredFieldValidator>
                        </td>
                    </tr>
                    <tr>
                        <td class="td_tituloCampo">
                            <asp:Label ID="lbl_clave" runat="server" CssClass="lbl" Text="Contraseña: " AssociatedControlID="txtContrasenia" />
                        </td>
                        <td class="td_campo">
                            <asp:TextBox ID="txtContrasenia" runat="server" CssClass="txt_formulario" TextMode="Password" MaxLength="50" />
                            <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtContrasenia"
                                ValidationGroup="login" Display="Dynamic" CssClass="vld"
                                ErrorMessage="El campo 'Contraseña' es obligatorio." ToolTip="El campo 'Contraseña' es obligatorio.">*</asp:RequiredFieldValidator>
                        </td>
                    </tr>
                    <tr>
                        <td class="td_tituloCampo">
                            <asp:Label ID="lbl_empresa" runat="server" CssClass="lbl" Text="Empresa: " />
                        </td>
                        <td class="td_campo">
                            <asp:Label ID="lbl_unaEmpresa" runat="server" CssClass="lbl_empresa" />
                            <asp:DropDownList ID="drpEmpresa" runat="server" CssClass="drp_formulario" />
                        </td>
                    </tr>
                    <tr>
                        <td class="td_tituloCampo">
                            <asp:LinkButton ID="lnkRecordarContrasena" runat="server" CssClass="lnk_opcion" CausesValidation="false" Text="Recordar contraseña" />
                        </td>
                        <td class="td_campo">
                            <samtags:BotonImagen ID="btnIngresar" runat="server" ImageUrl="~/img/ingresar.svg"
                                AlternateText="Ingresar" ToolTip="Ingresar" ValidationGroup="login" CausesValidation="true" />
                        </td>
                    </tr>
                </table>
                <asp:Label ID="lblMensajeLogin" runat="server" CssClass="vld" />
                <asp:ValidationSummary ID="vls_login" runat="server" CssClass="vlsApp" ValidationGroup="login"
                    HeaderText="Los campos marcados son obligatorios:" />
            </asp:Panel>
            <asp:Panel ID="pnl_recordarContrasena" runat="server" CssClass="pnl_login" style="display:none;" DefaultButton="bti_recordar">
                <asp:Label ID="lbl_recordarcontrasena" runat="server" CssClass="lbl_tituloLogin" Text="Recordar contraseña" />
                <table class="tbl_login" cellpadding="0" cellspacing="0">
                    <tr>
                        <td class="td_tituloCampo">
                            <asp:Label ID="lbl_usuario1" runat="server" CssClass="lbl" Text="Usuario: " AssociatedControlID="txtUsuario_Recordar" />
                        </td>
                        <td class="td_campo">
                            <asp:TextBox ID="txtUsuario_Recordar" runat="server" CssClass="txt_formulario" MaxLength="50" />
                            <asp:RequiredFieldValidator ID="rfvUsuario1" runat="server" ControlToValidate="txtUsuario_Recordar"
                                ValidationGroup="recordar" Display="Dynamic" CssClass="vld"
                                ErrorMessage="El campo 'Usuario' es obligatorio." ToolTip="El campo 'Usuario' es obligatorio.">*</asp:RequiredFieldValidator>
                        </td>
                    </tr>
                    <tr>
                        <td class="td_tituloCampo">
                            <asp:Label ID="lbl_email" runat="server" CssClass="lbl" Text="Correo electrónico: " AssociatedControlID="txtEmail" />
                        </td>
                        <td class="td_campo">
                            <asp:TextBox ID="txtEmail" runat="server" CssClass="txt_formulario" MaxLength="100" />
                            <asp:RequiredFieldValidator ID="rfvEmail" runat="server" ControlToValidate="txtEmail"
                                ValidationGroup="recordar" Display="Dynamic" CssClass="vld"
                                ErrorMessage="El campo 'Correo electrónico' es obligatorio." ToolTip="El campo 'Correo electrónico' es obligatorio.">*</asp:RequiredFieldValidator>
                            <asp:RegularExpressionValidator ID="revEmail" runat="server" ControlToValidate="txtEmail"
                                ValidationGroup="recordar" Display="Dynamic" CssClass="vld"
                                ValidationExpression="[a-zA-Z0-9_.+-]+@[a-zA-Z0-9-]+(\.[a-zA-Z0-9-]+)*\.[a-zA-Z]{2,9}"
                                ErrorMessage="El formato del correo electrónico no es correcto." ToolTip="El formato del correo electrónico no es correcto.">*</asp:RegularExpressionValidator>
                        </td>
                    </tr>
                    <tr>
                        <td class="td_tituloCampo">
                            <asp:LinkButton ID="lnk_volverIntentar" runat="server" CssClass="lnk_opcion" CausesValidation="false" Text="Volver a intentar" />
                        </td>
                        <td class="td_campo">
                            <samtags:BotonImagen ID="bti_recordar" runat="server" ImageUrl="~/img/recordar.svg"
                                AlternateText="Enviar" ToolTip="Enviar" ValidationGroup="recordar" CausesValidation="true" />
                        </td>
                    </tr>
                </table>
                <asp:Label ID="lbl_mensajeRecordar" runat="server" CssClass="vld" />
                <asp:ValidationSummary ID="vlsRecordar" runat="server" CssClass="vlsApp" ValidationGroup="recordar"
                    HeaderText="Los campos marcados son obligatorios:" />
            </asp:Panel>
            <div class="div_pie">
                <asp:Label ID="lblPie" runat="server" CssClass="lbl_pie" Text="Gestión de mantenimiento" />
            </div>
        </div>
        <div id="cookies" runat="server" class="cookies" style="display:none;"></div>
        <script type="text/javascript">
            document.getElementById('hddAnchoPantalla').value = screen.width;
        </script>
    </form>
</body>
</html>
