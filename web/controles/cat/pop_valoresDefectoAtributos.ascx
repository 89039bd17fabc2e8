<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_valoresDefectoAtributos" %>
<%-- Valores por defecto y orden de los atributos no variables del modelo; la entrada según el tipo del atributo. --%>
<asp:GridView ID="grd_valores" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo">
    <Columns>
        <asp:TemplateField HeaderText="Atributo">
            <ItemTemplate>
                <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Style="display:none" />
                <asp:Label ID="lbl_id_tipo" runat="server" Text='<%# Eval("id_tipo") %>' Style="display:none" />
                <%# Eval("atributo") %>
            </ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="Valor por defecto">
            <ItemTemplate>
                <asp:TextBox ID="txt_valorDefecto" runat="server" Text='<%# Eval("catalogo_atributo") %>' Visible="false" />
                <asp:DropDownList ID="drpValor" runat="server" Visible="false" />
                <asp:CheckBoxList ID="chbValores" runat="server" Visible="false" RepeatLayout="Flow" />
                <samtags:FechaAvanzada ID="fecvalor" runat="server" Visible="false" />
            </ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="Orden">
            <ItemTemplate>
                <asp:Label ID="lbl_orden" runat="server" Text='<%# Eval("orden") %>' Style="display:none" />
                <asp:DropDownList ID="drpOrden" runat="server" />
            </ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
