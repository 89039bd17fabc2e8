<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_nuevaCotizacion" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hpl_menu" runat="server" /><br />
<asp:HyperLink ID="hyp_detalle" runat="server" /><br />
<asp:HyperLink ID="hyp_Estado" runat="server" /><br />
<asp:HyperLink ID="hyp_nuevaCOT" runat="server" /><br />
<asp:HyperLink ID="hyp_imprimir" runat="server" /><br />
<asp:Label ID="lbl_nuevaCOT" runat="server" /><br />
<asp:Label ID="lbl_estado" runat="server" /><br />
<asp:Label ID="lbl_cliente" runat="server" /><br />
<asp:TextBox ID="txt_buscar" runat="server" /><br />
<asp:Button ID="btn_buscar" runat="server" /><br />
<asp:GridView ID="grv_cliente" runat="server" AutoGenerateColumns="false">
    <Columns>
        <asp:TemplateField>
            <ItemTemplate><asp:LinkButton ID="lnk_seleccionar" runat="server" CommandArgument='<%# Eval("id") %>' OnClick="seleccionGrilla" Text='<%# Eval("tercero") %>' CausesValidation="false" /></ItemTemplate>
        </asp:TemplateField>
        <asp:HyperLinkField DataNavigateUrlFields="id" DataNavigateUrlFormatString="detalleCliente.aspx?id={0}" Text="Detalle" />
    </Columns>
</asp:GridView><br />
<asp:HyperLink ID="hyp_cliente" runat="server" /><br />
<asp:Label ID="lbl_sucursal" runat="server" /><br />
<asp:DropDownList ID="drpSucursal" runat="server" /><br />
<asp:RequiredFieldValidator ID="rfv_sucursal" runat="server" ControlToValidate="drpSucursal" Text="*" /><br />
<asp:Label ID="lbl_subtipo" runat="server" /><br />
<asp:DropDownList ID="drpSubtipo" runat="server" /><br />
<asp:Label ID="lbl_asunto" runat="server" /><br />
<asp:TextBox ID="txt_asunto" runat="server" /><br />
<asp:RequiredFieldValidator ID="rfv_asunto" runat="server" ControlToValidate="txt_asunto" Text="*" /><br />
<asp:Label ID="lbl_contacto" runat="server" /><br />
<asp:TextBox ID="txt_contacto" runat="server" /><br />
<asp:RequiredFieldValidator ID="rfv_contacto" runat="server" ControlToValidate="txt_contacto" Text="*" /><br />
<asp:Label ID="lbl_email" runat="server" /><br />
<asp:TextBox ID="txt_email" runat="server" /><br />
<asp:RequiredFieldValidator ID="rfv_email" runat="server" ControlToValidate="txt_email" Text="*" /><br />
<asp:Label ID="lbl_prioridad" runat="server" /><br />
<asp:DropDownList ID="drpPrioridad" runat="server" /><br />
<asp:Label ID="lbl_encabezado" runat="server" /><br />
<asp:DropDownList ID="drp_encabezado" runat="server" /><br />
<asp:Button ID="btn_encabezado" runat="server" /><br />
<asp:TextBox ID="txt_encabezado" runat="server" TextMode="MultiLine" Rows="3" /><br />
<asp:Label ID="lbl_notas" runat="server" /><br />
<asp:TextBox ID="txt_notas" runat="server" TextMode="MultiLine" Rows="3" /><br />
<asp:RequiredFieldValidator ID="rfv_notas" runat="server" ControlToValidate="txt_notas" Text="*" /><br />
<asp:Button ID="btnCrear" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:ValidationSummary ID="vsm_sol" runat="server" /><br />
</form>
</body>
</html>
