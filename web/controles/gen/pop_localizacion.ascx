<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_pop_localizacion" %>
<%-- Popup de localización (013): una localización nueva de un ítem del catálogo en la bodega, o las existencias por localización. --%>
<table id="tbl_local" runat="server" class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_localizacion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_localizacion" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_catalogo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_catalgo" runat="server" a_str_tabla="cat_catalogo" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_existenciaMax" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_existenciaMax" runat="server" Text="0" onkeypress="javascript:return pulsaNumero(event,this.id,false,false,'');" /></td></tr>
</table>
<table id="tbl_localizaciones" runat="server" visible="false">
    <tr><td>
        <asp:GridView ID="grd_localizaciones" runat="server" AutoGenerateColumns="false" ShowFooter="true" CssClass="grilla">
            <Columns>
                <asp:TemplateField HeaderText="res_metadata,gen_localizacion_localizacion">
                    <ItemTemplate><asp:Label ID="lbl_idLoc" runat="server" Text='<%# Eval("id") %>' Visible="false" /><%# Eval("localizacion") %></ItemTemplate>
                    <FooterTemplate><asp:Label ID="lbl_bodega" runat="server" /></FooterTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="res_metadata,gen_localizacion_existencia">
                    <ItemTemplate><asp:TextBox ID="txt_existencia" runat="server" Text='<%# Eval("existencia") %>' /></ItemTemplate>
                    <FooterTemplate><asp:Label ID="lbl_exis" runat="server" /> / <asp:Label ID="lbl_existencia" runat="server" /></FooterTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="res_metadata,gen_localizacion_existenciamaxima">
                    <ItemTemplate><asp:TextBox ID="txt_existenciaMaxima" runat="server" Text='<%# Eval("existenciaMaxima") %>' /></ItemTemplate>
                    <FooterTemplate><asp:Label ID="lbl_exisMax" runat="server" /> / <asp:Label ID="lbl_existenciamaxima" runat="server" /></FooterTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
    </td></tr>
</table>
<samtags:BotonImagen ID="btnAceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
