<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_dis_inc_cantidades" %>
<%-- Cantidades de la obra (016): elementos con cantidad, valor, promedio diario, máximo y mínimo. --%>
<asp:Label ID="lbl_equipo" runat="server" CssClass="lbl" Text="Elemento:" />
<samtags:BusquedaAvanzada ID="bus_catalogo" runat="server" a_str_tabla="cat_catalogo" a_str_campo="catalogo" a_bol_postBack="true" />
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" AlternateText="Quitar" CausesValidation="false" />
<asp:GridView ID="grd_catalogo" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false">
    <Columns>
        <asp:TemplateField Visible="false"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Cantidad">
            <ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" CssClass="txt_numero" Text='<%# Eval("cantidad") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="catalogo" HeaderText="Elemento" />
        <asp:TemplateField HeaderText="Valor unitario">
            <ItemTemplate>
                <asp:TextBox ID="txt_valorUnitario" runat="server" CssClass="txt_numero" Text='<%# Eval("valorUnitario") %>' />
                <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valorUnitario" runat="server" TargetControlID="txt_valorUnitario" FilterType="Custom, Numbers" />
            </ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="total" HeaderText="Total" />
        <asp:TemplateField HeaderText="Promedio diario">
            <ItemTemplate><asp:TextBox ID="txt_promediodia" runat="server" CssClass="txt_numero" Text='<%# Eval("promedioDia") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="valormaximo">
            <ItemTemplate><asp:TextBox ID="txt_valorMaximo" runat="server" CssClass="txt_numero" Text='<%# Eval("maximo") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="valorminimo">
            <ItemTemplate><asp:TextBox ID="txt_valorMinimo" runat="server" CssClass="txt_numero" Text='<%# Eval("minimo") %>' /></ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Guardar" />
