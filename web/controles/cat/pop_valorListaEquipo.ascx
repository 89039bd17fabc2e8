<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_valorListaEquipo" %>
<%-- Precios del elemento en las listas de precios activas (redondeados a los decimales del ajuste num_decimales_mostrar): precio y descripción. --%>
<asp:GridView ID="grd_catalogo" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo">
    <Columns>
        <asp:TemplateField HeaderText="Lista de precios">
            <ItemTemplate><asp:Label ID="lbl_idAct" runat="server" Text='<%# Eval("id") %>' Style="display:none" /><%# Eval("cat_listaPrecio_listaPrecio") %></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="moneda" HeaderText="Moneda" />
        <asp:TemplateField HeaderText="Precio">
            <ItemTemplate><asp:TextBox ID="txt_precio" runat="server" Width="90px" Text='<%# Eval("precioventa") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precio" runat="server" TargetControlID="txt_precio" FilterType="Custom, Numbers" /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="Descripción">
            <ItemTemplate><asp:TextBox ID="txt_descripcion" runat="server" Text='<%# Eval("descripcion") %>' /></ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="btn_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
