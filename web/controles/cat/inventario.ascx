<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_cat_inventario" %>
<%-- Existencias de un elemento del catálogo por bodega (053): mínimo, máximo y localización editables, costo con
     permiso, localización en la ventana de la página; debajo, sus movimientos paginados. --%>
<asp:GridView ID="grd_inventario" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo">
    <Columns>
        <asp:TemplateField>
            <ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Style="display:none" /></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="bodega" HeaderText="res_campoGrilla,cat_catalogo_bodega_bodega" />
        <asp:TemplateField HeaderText="res_campoGrilla,cat_catalogo_bodega_existenciaMinima">
            <ItemTemplate><asp:TextBox ID="txt_existenciamin" runat="server" Width="70px" Text='<%# Eval("existenciaminima") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="res_campoGrilla,cat_catalogo_bodega_existenciaMaxima">
            <ItemTemplate><asp:TextBox ID="txt_existenciamax" runat="server" Width="70px" Text='<%# Eval("existenciamaxima") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="res_campoGrilla,cat_catalogo_bodega_localizacion">
            <ItemTemplate>
                <asp:TextBox ID="txt_localizacion" runat="server" Width="90px" Text='<%# Eval("localizacion") %>' />
                <asp:LinkButton ID="lnk_localizacion" runat="server" CommandName="local" CommandArgument='<%# "0|" & Eval("id") %>' Text="..." CausesValidation="false"
                    Visible='<%# Convert.ToString(Eval("local")) = "1" OrElse Convert.ToString(Eval("local")) = "True" %>' />
            </ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="disponible" HeaderText="res_campoGrilla,cat_catalogo_bodega_disponible" DataFormatString="{0:N2}" />
        <asp:BoundField DataField="existencia" HeaderText="res_campoGrilla,cat_catalogo_bodega_existencia" DataFormatString="{0:N2}" />
        <asp:BoundField DataField="reservado" HeaderText="res_campoGrilla,cat_catalogo_bodega_reservado" DataFormatString="{0:N2}" />
        <asp:BoundField DataField="enordenes" HeaderText="res_campoGrilla,cat_catalogo_bodega_enOrdenes" DataFormatString="{0:N2}" />
        <asp:BoundField DataField="costo_total" HeaderText="res_campoGrilla,cat_catalogo_bodega_costo" />
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
<asp:GridView ID="grd_movimiento" runat="server" AutoGenerateColumns="false" AllowPaging="true" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" PagerStyle-CssClass="grilla_paginador">
    <Columns>
        <asp:BoundField DataField="doc_documento_documento" HeaderText="res_campoGrilla,doc_itemDocumento_documento" />
        <asp:BoundField DataField="doc_documento_fecha_fh" HeaderText="res_campoGrilla,doc_itemDocumento_fecha" DataFormatString="{0:dd/MM/yyyy HH:mm}" />
        <asp:BoundField DataField="gen_bodega_bodega" HeaderText="res_campoGrilla,doc_itemDocumento_bodega" />
        <asp:BoundField DataField="cantidadEjecutado" HeaderText="res_campoGrilla,doc_itemDocumento_cantidad" DataFormatString="{0:N2}" />
    </Columns>
</asp:GridView>
