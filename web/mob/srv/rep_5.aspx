<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_srv_rep_5" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:HyperLink ID="hpr_siguiente" runat="server" /><br />
<asp:Label ID="lbl_paso5" runat="server" /><br />
<asp:Label ID="lbl_otT" runat="server" /><br />
<asp:Label ID="lbl_clienteT" runat="server" /><br />
<asp:Label ID="lblOT" runat="server" /><br />
<asp:Label ID="lblCliente" runat="server" /><br />
<asp:Label ID="lbl_equipo" runat="server" /><br />
<asp:DropDownList ID="drp_equipo" runat="server" /><br />
<asp:Label ID="lbl_fecha" runat="server" /><br />
<asp:DropDownList ID="drpDia" runat="server" /><br />
<asp:DropDownList ID="drpMes" runat="server" /><br />
<asp:DropDownList ID="drpAno" runat="server" /><br />
<asp:Label ID="lbl_hora" runat="server" /><br />
<asp:DropDownList ID="drpHora" runat="server" /><br />
<asp:DropDownList ID="drpMinuto" runat="server" /><br />
<asp:Label ID="lbl_horometro" runat="server" /><br />
<asp:TextBox ID="txthorometro" runat="server" /><br />
<asp:Label ID="lbl_estado" runat="server" /><br />
<asp:DropDownList ID="drp_estado" runat="server" /><br />
<asp:GridView ID="grvAtributos" runat="server" AutoGenerateColumns="false">
    <Columns>
        <asp:TemplateField>
            <ItemTemplate><asp:HiddenField ID="hid_id" runat="server" Value='<%# Eval("id") %>' /><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id_atributo") %>' Visible="false" />
                <%# Server.HtmlEncode(Convert.ToString(Eval("cat_atributo_atributo"))) %><%# Eval("ultimo_valor") %></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField>
            <ItemTemplate><asp:TextBox ID="txt_valor" runat="server" Text='<%# Eval("valor") %>' Columns="6" />
                <asp:Label ID="lbl_vmn" runat="server" Text='<%# Eval("valorMinimo") %>' /> - <asp:Label ID="lbl_vmx" runat="server" Text='<%# Eval("ValorMaximo") %>' /></ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView><br />
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
