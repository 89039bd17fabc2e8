<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_paginaInicio_apariencia" %>
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampoLargo"><asp:Label ID="lbl_graficas" runat="server" CssClass="lbl" Text="Bloques de inicio:" /></td>
        <td class="td_campoLargo">
            <asp:DropDownList ID="drp_graficas" runat="server">
                <asp:ListItem Value="">Texto</asp:ListItem>
                <asp:ListItem Value="2">Gráfica</asp:ListItem>
                <asp:ListItem Value="3">Tabla</asp:ListItem>
            </asp:DropDownList>
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampoLargo"><asp:Label ID="lbl_top" runat="server" CssClass="lbl" Text="Registros por página:" /></td>
        <td class="td_campoLargo"><asp:TextBox ID="txt_top" runat="server" CssClass="txt_formulario" Width="60px" /></td>
    </tr>
    <tr>
        <td colspan="2"><asp:CheckBox ID="chk_formularioHorizontal" runat="server" Text="Formulario al lado de la grilla" /></td>
    </tr>
    <tr>
        <td colspan="2"><asp:CheckBox ID="chk_ocultarBotones" runat="server" Text="Ocultar los botones sin permiso" /></td>
    </tr>
</table>
<asp:Button ID="btn_guardar" runat="server" Text="Guardar preferencias" CausesValidation="false" />
<asp:Button ID="btn_eliminar" runat="server" Text="Borrar todas mis preferencias" CausesValidation="false" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
