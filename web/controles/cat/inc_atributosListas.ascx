<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_atributosListas" %>
<%-- Atributos de la lista de chequeo bajo su sección, con su orden: agregar por sección, guardar el orden y quitar los marcados. --%>
<table class="tbl_general">
    <tr>
        <td><asp:Label ID="lbl_pruebaCheckList" runat="server" CssClass="lbl" /></td>
        <td><samtags:BusquedaAvanzada ID="bus_seccionAtributo" runat="server" a_str_tabla="cat_seccionAtributo" a_bol_postBack="true" /></td>
        <td><asp:Label ID="lbl_pruebaCheckList_codigo" runat="server" CssClass="lbl" /></td>
        <td><samtags:BusquedaAvanzadaMultiple ID="bus_atributo" runat="server" a_str_tabla="cat_atributo" a_bol_postBack="true" /></td>
    </tr>
</table>
<samtags:BotonImagen ID="imb_eliminarAtributo" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Quitar" ToolTip="Quitar" CausesValidation="false" />
<asp:GridView ID="gri_atributos" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo">
    <Columns>
        <asp:TemplateField>
            <HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate>
            <ItemTemplate>
                <asp:CheckBox ID="chb_seleccionar" runat="server" />
                <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Style="display:none" />
                <asp:Label ID="lbl_id_atributo" runat="server" Text='<%# Eval("id_atributo") %>' Style="display:none" />
            </ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="Atributo_Atributo" HeaderText="Atributo" />
        <asp:BoundField DataField="Atributo_Codigo" HeaderText="Código" />
        <asp:BoundField DataField="Atributo_TipoAtributo" HeaderText="Tipo" />
        <asp:TemplateField HeaderText="Orden">
            <ItemTemplate><asp:TextBox ID="txt_OrdenAtributo" runat="server" Width="50px" Text='<%# Eval("Atributo_Orden") %>' Visible='<%# Convert.ToString(Eval("id_atributo")) <> "0" %>' /></ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<asp:TreeView ID="trv_atributos" runat="server" ShowCheckBoxes="Leaf" EnableClientScript="false" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
