<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_inc_actividades" %>
<%-- Pestaña de los tipos de servicio (013): las actividades del catálogo configuradas para un tercero. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_tercero" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tercero" runat="server" a_str_tabla="ter_tercero" a_bol_postBack="true" /></td></tr>
</table>
<asp:Label ID="lbl_numeroREG" runat="server" CssClass="lbl_nota" />
<asp:GridView ID="grd_items" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField>
            <HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" AutoPostBack="true" OnCheckedChanged="chbl_todasActividades_SelectedIndexChanged" /></HeaderTemplate>
            <ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" />
                <asp:Label ID="lbl_id_actividad" runat="server" Text='<%# Eval("id") %>' Visible="false" />
                <asp:Label ID="lbl_id_configuracionServicio" runat="server" Text="0" Visible="false" /></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="catalogoActividad" HeaderText="Actividad" />
        <asp:BoundField DataField="cat_catalogo_actividad_catalogo_codigo" HeaderText="Código" />
        <asp:BoundField DataField="cat_catalogo_actividad_gen_familia_familia" HeaderText="Familia" />
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
