<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seguridad_inc_componente" %>
<%-- Componentes del modelo (cat_posicion): agregar un modelo como componente, dimensiones X/Y/Z y nombre de la posición, eliminar. --%>
<asp:Panel ID="pnl_componente" runat="server">
<table class="tbl_general">
    <tr>
        <td><samtags:BusquedaAvanzada ID="bus_componentes" runat="server" a_str_tabla="cat_catalogo_equipo" /></td>
        <td><samtags:BotonImagen ID="btn_agregar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Agregar" ToolTip="Agregar" CausesValidation="false" /></td>
    </tr>
    <tr>
        <td id="td_grilla" runat="server" colspan="2">
            <div id="div_grilla" runat="server">
            <asp:GridView ID="grd_componente" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="10" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" PagerStyle-CssClass="grilla_paginador">
                <Columns>
                    <asp:TemplateField>
                        <ItemTemplate>
                            <asp:Label ID="lbl_idRegistro" runat="server" Text='<%# Eval("id") %>' Style="display:none" />
                            <asp:LinkButton ID="lnk_eliminar" runat="server" CommandName="Eliminar" CommandArgument='<%# Eval("id") %>' Text="Eliminar" CausesValidation="false" />
                        </ItemTemplate>
                    </asp:TemplateField>
                    <asp:BoundField DataField="componente" HeaderText="Componente" />
                    <asp:TemplateField HeaderText="X">
                        <ItemTemplate><asp:Label ID="lbl_dimX" runat="server" Text='<%# Eval("id_dimension_x") %>' Style="display:none" /><asp:DropDownList ID="drp_dimensionX" runat="server" /></ItemTemplate>
                    </asp:TemplateField>
                    <asp:TemplateField HeaderText="Y">
                        <ItemTemplate><asp:Label ID="lbl_dimY" runat="server" Text='<%# Eval("id_dimension_y") %>' Style="display:none" /><asp:DropDownList ID="drp_dimensionY" runat="server" /></ItemTemplate>
                    </asp:TemplateField>
                    <asp:TemplateField HeaderText="Z">
                        <ItemTemplate><asp:Label ID="lbl_dimZ" runat="server" Text='<%# Eval("id_dimension_z") %>' Style="display:none" /><asp:DropDownList ID="drp_dimensionZ" runat="server" /></ItemTemplate>
                    </asp:TemplateField>
                    <asp:TemplateField HeaderText="Posición">
                        <ItemTemplate><asp:TextBox ID="txt_posicion" runat="server" Text='<%# Eval("posicion") %>' /></ItemTemplate>
                    </asp:TemplateField>
                </Columns>
            </asp:GridView>
            </div>
        </td>
    </tr>
</table>
<samtags:BotonImagen ID="btn_actualizar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
</asp:Panel>
