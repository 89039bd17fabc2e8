<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seguridad_inc_usuariosGrupo" %>
<%-- Pestaña de los grupos (051): los usuarios de cargos técnicos (o del cargo elegido) que son del grupo. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="Label1" runat="server" CssClass="lbl" Text="Acceso activo" /></td>
        <td class="td_campo"><asp:RadioButtonList ID="rbl_activo" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
            <asp:ListItem Value="1" Text="Sí" Selected="True" /><asp:ListItem Value="0" Text="No" /></asp:RadioButtonList></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="Label2" runat="server" CssClass="lbl" Text="Cargo" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_cargo" runat="server" a_str_tabla="seg_cargo" a_bol_postBack="true" /></td></tr>
</table>
<asp:CheckBoxList ID="cbl_usuarios" runat="server" />
<samtags:BotonImagen ID="btn_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
