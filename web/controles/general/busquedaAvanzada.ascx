<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_busquedaAvanzada" %>
<span class="busquedaAvanzada">
    <asp:TextBox ID="txt_busqueda" runat="server" CssClass="txt_busqueda" Width="90px" />
    <samtags:BotonImagen ID="bti_busqueda" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Buscar" CausesValidation="false" CssClass="bti_busqueda" />
    <asp:DropDownList ID="drpListado" runat="server" />
    <asp:RequiredFieldValidator ID="rfv_listado" runat="server" ControlToValidate="drpListado" InitialValue="-1" Enabled="false" CssClass="vld" Text="*" />
    <asp:HyperLink ID="hpl_nuevo" runat="server" Text="+" CssClass="hpl_nuevo" Visible="false" ToolTip="Nuevo" />
    <asp:HiddenField ID="hdd_nuevo" runat="server" />
    <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
</span>
