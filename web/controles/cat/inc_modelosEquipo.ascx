<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_modelosEquipo" %>
<%-- Modelos de una familia que llevan el atributo (con su orden), aplicar a todos; o, si la sección es de documentos, los subtipos de documento del atributo. --%>
<table id="tbl_Equipo" runat="server" class="tbl_general">
    <tr>
        <td><asp:Label ID="lbl" runat="server" CssClass="lbl" Text="Familia:" /></td>
        <td><samtags:BusquedaAvanzada ID="bus_familia" runat="server" a_str_tabla="gen_familia" a_bol_postBack="true" /></td>
        <td><samtags:BotonImagen ID="btn_aplicarTodaFamilia" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aplicar a todos" ToolTip="Aplicar a todos" CausesValidation="false" /></td>
    </tr>
    <tr>
        <td colspan="3">
            <asp:Label ID="lbl0" runat="server" CssClass="lbl" Text="Modelos:" />
            <table id="tbl_pocosModelos" runat="server"><tr><td>
            <asp:GridView ID="grv_modelos" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="20" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" PagerStyle-CssClass="grilla_paginador">
                <Columns>
                    <asp:TemplateField>
                        <HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate>
                        <ItemTemplate>
                            <asp:CheckBox ID="chb_seleccionar" runat="server" />
                            <asp:Label ID="lbl_seleccionar" runat="server" Text='<%# Eval("checked") %>' Style="display:none" />
                            <asp:Label ID="lbl_idModelo" runat="server" Text='<%# Eval("id_modelo") %>' Style="display:none" />
                        </ItemTemplate>
                    </asp:TemplateField>
                    <asp:BoundField DataField="modelo" HeaderText="Modelo" />
                    <asp:TemplateField HeaderText="Orden">
                        <ItemTemplate><asp:TextBox ID="txt_orden" runat="server" Width="50px" Text='<%# Eval("orden") %>' /></ItemTemplate>
                    </asp:TemplateField>
                </Columns>
            </asp:GridView>
            </td></tr></table>
            <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
            <samtags:BotonImagen ID="bti_guardarModelos" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar modelos" ToolTip="Guardar modelos" CausesValidation="false" />
        </td>
    </tr>
</table>
<table id="tbl_Documentos" runat="server" class="tbl_general">
    <tr>
        <td><asp:Label ID="lbl_tipo" runat="server" CssClass="lbl" /></td>
        <td><samtags:BusquedaAvanzadaMultiple ID="bum_tipoDocumento" runat="server" a_str_tabla="doc_tipoDocumento" a_bol_postBack="true" /></td>
        <td><asp:Label ID="lbl_subtipo" runat="server" CssClass="lbl" /></td>
        <td><samtags:BusquedaAvanzadaMultiple ID="bum_subtipoDocumento" runat="server" a_str_tabla="doc_subtipoDocumento" a_bol_postBack="true" /></td>
    </tr>
    <tr>
        <td colspan="4">
            <table id="Table2" runat="server"><tr><td>
                <samtags:BotonImagen ID="bti_elimiar_subtipodocumentoAtributo" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Quitar" ToolTip="Quitar" CausesValidation="false" />
            </td></tr></table>
            <asp:GridView ID="grd_subtipos" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo">
                <Columns>
                    <asp:TemplateField>
                        <HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate>
                        <ItemTemplate>
                            <asp:CheckBox ID="chb_seleccionar" runat="server" Checked="true" />
                            <asp:Label ID="lbl_idSubtipo" runat="server" Text='<%# Eval("id_subtipoDocumento") %>' Style="display:none" />
                        </ItemTemplate>
                    </asp:TemplateField>
                    <asp:BoundField DataField="doc_subtipoDocumento_subtipoDocumento" HeaderText="Subtipo" />
                    <asp:BoundField DataField="doc_subtipoDocumento_prefijo" HeaderText="Prefijo" />
                    <asp:TemplateField HeaderText="Orden">
                        <ItemTemplate><asp:TextBox ID="txt_orden" runat="server" Width="50px" Text='<%# Eval("orden") %>' /></ItemTemplate>
                    </asp:TemplateField>
                </Columns>
            </asp:GridView>
            <table id="Table3" runat="server"><tr><td>
                <samtags:BotonImagen ID="bti_guardarSubtipos" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar subtipos" ToolTip="Guardar subtipos" CausesValidation="false" />
            </td></tr></table>
        </td>
    </tr>
</table>
