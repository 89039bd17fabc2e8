<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_busquedaAvanzadaMultiple" %>
<span class="busquedaAvanzadaMultiple">
    <asp:TextBox ID="txt_busqueda" runat="server" CssClass="txt_busqueda" Width="90px" />
    <samtags:BotonImagen ID="bti_busqueda" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Buscar" CausesValidation="false" CssClass="bti_busqueda" />
    <asp:Panel ID="pnl_listado" runat="server" CssClass="pnl_listadoMultiple" ScrollBars="Auto">
        <asp:CheckBoxList ID="cbl_listado" runat="server" RepeatLayout="Flow" />
    </asp:Panel>
    <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
</span>
