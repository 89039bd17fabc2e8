<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_inc_seleccionarTecnico" %>
<table class="tbl_seleccionarTecnico">
    <tr><td colspan="2"><asp:Label ID="Label3" runat="server" Text="Técnicos" CssClass="lbl_subtitulo" /></td></tr>
    <tr><td><asp:Label ID="lbl_usuario" runat="server" /></td><td><samtags:BusquedaAvanzadaMultiple ID="busTecnicos" runat="server" a_str_tabla="seg_usuario" a_str_campo="nombre" a_str_filtros="habilitado=1 and seg_cargo_esTecnico=1" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_cargo" runat="server" /></td><td><samtags:BusquedaAvanzada ID="bus_cargo" runat="server" a_str_tabla="seg_cargo" a_str_campo="cargo" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_grupo" runat="server" /></td><td><samtags:BusquedaAvanzada ID="bus_grupo" runat="server" a_str_tabla="seg_grupo" a_str_campo="grupo" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_zona" runat="server" /></td><td><samtags:BusquedaAvanzada ID="bus_zona" runat="server" a_str_tabla="gen_zona" a_str_campo="zona" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_habilitado" runat="server" /></td><td>
        <asp:RadioButtonList ID="rbl_habilitado" runat="server" RepeatDirection="Horizontal" AutoPostBack="true">
            <asp:ListItem Value="1" Selected="True" />
            <asp:ListItem Value="0" />
        </asp:RadioButtonList></td></tr>
    <tr><td><asp:Label ID="lbl_competente" runat="server" /></td><td>
        <asp:RadioButtonList ID="rbl_competente" runat="server" RepeatDirection="Horizontal">
            <asp:ListItem Value="1" />
            <asp:ListItem Value="0" />
        </asp:RadioButtonList></td></tr>
</table>
