<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_cat_detalleExistencias" %>
<%-- Existencia del elemento en cada bodega. --%>
<asp:GridView ID="grd_existencias" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo">
    <Columns>
        <asp:BoundField DataField="bodega" HeaderText="Bodega" />
        <asp:BoundField DataField="existencia" HeaderText="Existencia" DataFormatString="{0:N2}" />
    </Columns>
    <EmptyDataTemplate><span class="grilla_vacia">No hay datos para mostrar.</span></EmptyDataTemplate>
</asp:GridView>
