<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_cabecera" %>
<div class="cabecera">
    <asp:Label ID="lbl_usuario" runat="server" CssClass="lbl_usuario" />
    <asp:Label ID="lbl_empresa" runat="server" CssClass="lbl_empresa" />
    <asp:HyperLink ID="hpl_inicio" runat="server" CssClass="lnk_cabecera" Text="Inicio" />
    <asp:HyperLink ID="hpl_cambiarClave" runat="server" CssClass="lnk_cabecera" Text="Cambiar contraseña" />
    <asp:HyperLink ID="hpl_salir" runat="server" CssClass="lnk_cabecera" Text="Salir" />
</div>
