<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_excepciones" %>
<%-- Excepciones de la lista de precios: sus elementos con precio, descripción y descuento; agregar, guardar y quitar el elegido. --%>
<samtags:BusquedaAvanzadaMultiple ID="bus_catalogo" runat="server" a_str_tabla="cat_catalogo" a_bol_postBack="true" />
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Eliminar" ToolTip="Eliminar" CausesValidation="false" />
<asp:GridView ID="grd_catalogo" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" SelectedRowStyle-CssClass="grilla_seleccion">
    <Columns>
        <asp:TemplateField>
            <ItemTemplate>
                <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id_catalogo") %>' Style="display:none" />
                <asp:Label ID="lbl_idAct" runat="server" Text='<%# Eval("id") %>' Style="display:none" />
                <asp:LinkButton ID="lnk_seleccionar" runat="server" CommandName="Select" Text="&raquo;" CausesValidation="false" />
            </ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="cat_catalogo_catalogo_codigo" HeaderText="Código" />
        <asp:BoundField DataField="cat_catalogo_catalogo" HeaderText="Elemento" />
        <asp:TemplateField HeaderText="Precio">
            <ItemTemplate><asp:TextBox ID="txt_precio" runat="server" Width="90px" Text='<%# Eval("precioventa") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precio" runat="server" TargetControlID="txt_precio" FilterType="Custom, Numbers" /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="Descripción">
            <ItemTemplate><asp:TextBox ID="txt_descripcion" runat="server" Text='<%# Eval("descripcion") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="Descuento">
            <ItemTemplate><asp:TextBox ID="txt_porcDto" runat="server" Width="60px" Text='<%# Eval("porcDto") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcDto" runat="server" TargetControlID="txt_porcDto" FilterType="Custom, Numbers" /></ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="btn_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
