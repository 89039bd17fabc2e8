<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_ajustar" %>
<%-- Tropicalizar el tempario: por porcentaje o con lo ejecutado entre dos fechas. --%>
<asp:RadioButtonList ID="rbl_tempario" runat="server" RepeatDirection="Horizontal">
    <asp:ListItem Value="0" Text="Por porcentaje" Selected="True" />
    <asp:ListItem Value="1" Text="Por histórico" />
</asp:RadioButtonList>
<table id="tbl_porc" runat="server" class="tbl_general">
    <tr>
        <td><asp:Label ID="lbl_porcTropicalizado" runat="server" CssClass="lbl" Text="Tropicalización:" /></td>
        <td>
            <asp:TextBox ID="txt_porcTropicalizacion" runat="server" Width="70px" /><asp:Label ID="lbl_porc" runat="server" Text="%" />
            <asp:RequiredFieldValidator ID="rfv_pocTropicalizacion" runat="server" ControlToValidate="txt_porcTropicalizacion" ValidationGroup="ajustar" Text="*" />
            <asp:RangeValidator ID="rgv_porcTropicalizacion" runat="server" ControlToValidate="txt_porcTropicalizacion" ValidationGroup="ajustar" Type="Double" MinimumValue="0" MaximumValue="1000" Text="*" />
        </td>
        <td><samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Tropicalizar" ToolTip="Tropicalizar" ValidationGroup="ajustar" /></td>
    </tr>
</table>
<table id="tbl_historico" runat="server" class="tbl_general">
    <tr>
        <td><asp:Label ID="lbl_fecha" runat="server" CssClass="lbl" Text="Entre:" /></td>
        <td><samtags:FechaAvanzada ID="fec_fecha1" runat="server" /></td>
        <td><samtags:FechaAvanzada ID="fec_fecha2" runat="server" /></td>
        <td><samtags:BotonImagen ID="bti_aceptarH" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Tropicalizar" ToolTip="Tropicalizar" CausesValidation="false" /></td>
    </tr>
</table>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
