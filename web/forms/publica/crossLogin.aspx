<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.forms_publica_crossLogin" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head>
    <title>Gestión de mantenimiento - Ingreso</title>
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="scm_general" runat="server" />
        <div id="pnl_login" runat="server" style="display:block">
            <table cellpadding="0" cellspacing="0">
                <tr>
                    <td>Usuario:</td>
                    <td><asp:TextBox ID="txt_login" runat="server" MaxLength="50" /></td>
                </tr>
                <tr>
                    <td>Contraseña:</td>
                    <td><asp:TextBox ID="txt_pass" runat="server" TextMode="Password" MaxLength="50" /></td>
                </tr>
            </table>
            <asp:TextBox ID="txt_urlCallback" runat="server" style="display:none" />
            <asp:Button ID="btn_login" runat="server" Text="Ingresar" />
            <a href="#" onclick="document.getElementById('pnl_login').style.display='none';document.getElementById('pnl_recordarContrasena').style.display='block';return false;">Recordar contraseña</a>
            <br />
            <asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
            <asp:Label ID="lbl_mensaje_exitoso" runat="server" Visible="false" />
        </div>
        <div id="pnl_recordarContrasena" runat="server" style="display:none">
            <table cellpadding="0" cellspacing="0">
                <tr>
                    <td>Usuario:</td>
                    <td><input id="txtUsuario_Recordar" name="txtUsuario_Recordar" type="text" maxlength="50" /></td>
                </tr>
                <tr>
                    <td>Correo electrónico:</td>
                    <td><input id="txtEmail" name="txtEmail" type="text" maxlength="100" /></td>
                </tr>
            </table>
            <asp:LinkButton ID="bti_recordar" runat="server" Text="Enviar" />
            <a href="#" onclick="document.getElementById('pnl_recordarContrasena').style.display='none';document.getElementById('pnl_login').style.display='block';return false;">Volver a intentar</a>
            <br />
            <asp:Label ID="lbl_error_recordar" runat="server" CssClass="vld" Visible="false" />
        </div>
    </form>
</body>
</html>
