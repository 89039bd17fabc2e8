<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_tarifa" %>
<asp:Label ID="lbl_tarifa" runat="server" CssClass="lbl" /> <samtags:BusquedaAvanzadaMultiple ID="bus_tarifa" runat="server" a_str_tabla="cat_catalogo_otro" a_bol_postBack="true" />
<asp:Label ID="lbl_item" runat="server" CssClass="lbl" /> <samtags:BusquedaAvanzadaMultiple ID="bus_itemdocumento" runat="server" a_str_tabla="doc_itemDocumento" a_bol_postBack="true" />
<asp:GridView ID="grv_tarifa" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField><ItemTemplate><asp:HiddenField ID="hdd_id" runat="server" Value='<%# Eval("id") %>' /><asp:HiddenField ID="hdd_idtarifa" runat="server" Value='<%# Eval("id_catalogo") %>' /><asp:HiddenField ID="hdd_iditemdocumento" runat="server" Value='<%# Eval("id_itemdocumento") %>' /><asp:HiddenField ID="hdd_iddetalle" runat="server" Value='<%# Eval("id_detallealquiler") %>' /><%# Eval("tarifa") %></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="periodoalq" />
        <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_valor" runat="server" Width="70px" Text='<%# Eval("valor") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_descuento" runat="server" Width="40px" Text='<%# Eval("descuento") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_iva" runat="server" Width="40px" Text='<%# Eval("iva") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:DropDownList ID="drp_tipotarifa" runat="server" /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_horasincluidas" runat="server" Width="40px" Text='<%# Eval("horasincluidas") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cantidadincluidas" runat="server" Width="40px" Text='<%# Eval("cantidadincluida") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:ImageButton ID="imb_eliminar" runat="server" ImageUrl="~/img/eliminar.svg" CommandName="eliminarTarifa" CommandArgument='<%# Eval("id") %>' CausesValidation="false" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="btn_guardartarifa" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
