<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_buscarEquipo" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hyp_menu" runat="server" /><br />
<asp:HyperLink ID="hyp_volver" runat="server" /><br />
<asp:Label ID="lbl_titulo" runat="server" /><br />
<asp:Label ID="lbl_buscarEn" runat="server" /><br />
<asp:RadioButtonList ID="rbl_suc_cli" runat="server">
    <asp:ListItem Value="0" Selected="True" /><asp:ListItem Value="1" /><asp:ListItem Value="2" Text="Todos" />
</asp:RadioButtonList><br />
<asp:Label ID="lbl_serial" runat="server" /><br />
<asp:TextBox ID="txt_serial" runat="server" /><br />
<asp:Label ID="lbl_codigo" runat="server" /><br />
<asp:TextBox ID="txt_codigo" runat="server" /><br />
<asp:Label ID="lbl_modelo" runat="server" /><br />
<samtags:BusquedaMobile ID="busqueda_mobile1" runat="server" /><br />
<asp:Button ID="bti_aceptar" runat="server" /><br />
<asp:GridView ID="grv_equipos" runat="server" AutoGenerateColumns="false">
    <Columns>
        <asp:TemplateField>
            <ItemTemplate><asp:LinkButton ID="bti_okSeleccionar" runat="server" CommandArgument='<%# Eval("id") %>' OnClick="bti_okSeleccionar_Click" Text='<%# Eval("equipo") %>' CausesValidation="false" /></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="equipo_serial" HeaderText="Serial" />
        <asp:BoundField DataField="estado" HeaderText="Estado" />
        <asp:BoundField DataField="sucursal" HeaderText="Sucursal" />
    </Columns>
</asp:GridView><br />
<asp:Label ID="lbl_mensajeEquipo" runat="server" /><br />
<asp:HyperLink ID="hyp_nuevoEquipo" runat="server" /><br />
</form>
</body>
</html>
