<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.mob_ini_login" %>
<%@ Register TagPrefix="mobile" Namespace="System.Web.UI.MobileControls" Assembly="samm_framework" %>
<!DOCTYPE html>
<html>
<head><title>Gestión de mantenimiento - Ingreso</title><meta name="viewport" content="width=device-width" /></head>
<body>
<mobile:StyleSheet ID="StyleSheet1" runat="server" />
<mobile:Form ID="form1" runat="server" Title="Gestión de mantenimiento - Ingreso">
    <mobile:DeviceSpecific ID="DeviceSpecific1" runat="server" />
    <div class="mob_cabecera"><b>Gestión de mantenimiento</b></div>
    <mobile:Label ID="lbl_usuario" runat="server">Usuario: </mobile:Label>
    <mobile:TextBox ID="txtUsuario" runat="server" MaxLength="50" /><br />
    <mobile:Label ID="lbl_clave" runat="server">Contraseña: </mobile:Label>
    <mobile:TextBox ID="txtContrasenia" runat="server" Password="True" MaxLength="50" /><br />
    <mobile:SelectionList ID="drpEmpresa" runat="server" /><br />
    <mobile:Command ID="Command1" runat="server" OnClick="Login_Click" Text="Ingresar" />
    <mobile:Label ID="lblMensaje" runat="server" ForeColor="Red" />
</mobile:Form>
</body>
</html>
