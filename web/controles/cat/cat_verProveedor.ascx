<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_cat_verProveedor" %>
<%-- Proveedores de un elemento (040): el último precio cotizado y el último de compra (estados APR y CER) de cada uno. --%>
<asp:GridView ID="grd_proveedores" runat="server" CssClass="grilla" AutoGenerateColumns="false" HeaderStyle-CssClass="grilla_titulo">
    <Columns>
        <asp:BoundField DataField="tercero" HeaderText="Proveedor" />
        <asp:BoundField DataField="valorCotizacion" HeaderText="Valor cotizado" />
        <asp:BoundField DataField="valorCotizacion_doc" HeaderText="Documento" />
        <asp:BoundField DataField="valorCompra" HeaderText="Valor de compra" />
        <asp:BoundField DataField="valorCompra_doc" HeaderText="Documento" />
    </Columns>
</asp:GridView>
