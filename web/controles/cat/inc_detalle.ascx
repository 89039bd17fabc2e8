<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_detalle" %>
<%-- Componentes del repuesto (cat_detalleRepuesto): agregar (sin ciclos), cantidades y eliminar el elegido. --%>
<asp:Label ID="lbl_repuesto" runat="server" CssClass="lbl" Text="Repuesto:" />
<samtags:BusquedaAvanzada ID="bus_repuestos" runat="server" a_str_tabla="cat_catalogo_repuesto" />
<samtags:BotonImagen ID="bti_agregar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Agregar" ToolTip="Agregar" CausesValidation="false"  />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Eliminar" ToolTip="Eliminar" CausesValidation="false"  />
<asp:GridView ID="gri_repuestos" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" SelectedRowStyle-CssClass="grilla_seleccion">
    <Columns>
        <asp:TemplateField>
            <ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Style="display:none" /><asp:LinkButton ID="lnk_seleccionar" runat="server" CommandName="Select" Text="&raquo;" CausesValidation="false" /></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="cat_catalogo.repuesto_hijo_catalogo.repuesto" HeaderText="Repuesto" />
        <asp:BoundField DataField="cat_catalogo_repuesto_hijo_catalogo_codigo" HeaderText="Código" />
        <asp:BoundField DataField="cat_catalogo_repuesto_hijo_codigoInventario" HeaderText="Código de inventario" />
        <asp:TemplateField HeaderText="Cantidad">
            <ItemTemplate>
                <asp:TextBox ID="txt_cantidad" runat="server" Width="70px" Text='<%# Eval("cantidad") %>' />
                <asp:RequiredFieldValidator ID="rfv_cantidad" runat="server" ControlToValidate="txt_cantidad" ValidationGroup="detalle" Text="*" ErrorMessage="Cantidad" />
            </ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<asp:ValidationSummary ID="vlsGrilla" runat="server" ValidationGroup="detalle" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="true" ValidationGroup="detalle" />
