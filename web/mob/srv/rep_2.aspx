<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_rep_2" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:Label ID="lbl_firmar" runat="server" /><br />
<asp:Label ID="lbl_paso2" runat="server" /><br />
<asp:Label ID="lbl_otT" runat="server" /><br />
<asp:Label ID="lbl_clienteT" runat="server" /><br />
<asp:Label ID="lblOT" runat="server" /><br />
<asp:Label ID="lblCliente" runat="server" /><br />
<asp:GridView ID="grvTiempos" runat="server" AutoGenerateColumns="false">
    <Columns>
        <asp:BoundField DataField="desde_fh" HeaderText="Inicio" />
        <asp:TemplateField HeaderText="Fin"><ItemTemplate><asp:TextBox ID="txtCantidad" runat="server" Text='<%# Eval("hasta_h") %>' Columns="5" /></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="cat_catalogo.actividad_catalogo.actividad" HeaderText="Actividad" />
        <asp:BoundField DataField="seg_usuario_nombre" HeaderText="Técnico" />
    </Columns>
</asp:GridView><br />
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
