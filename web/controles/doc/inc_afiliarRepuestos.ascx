<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_inc_afiliarRepuestos" %>
<%-- Afiliar repuestos al alquiler (026): bodega, repuestos con existencia, fecha de entrega, cantidad y tarifas. --%>
<table class="tbl_formulario">
    <tr><td><asp:Label ID="lbl_afilacion" runat="server" CssClass="lbl" /></td><td><asp:DropDownList ID="drp_opcionafiliacion" runat="server" AutoPostBack="true" /> <asp:Label ID="lbl_numEquipos" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_bodega" runat="server" CssClass="lbl" /></td><td><samtags:BusquedaAvanzadaMultiple ID="bus_bodega" runat="server" a_str_tabla="gen_bodega" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_repuesto" runat="server" CssClass="lbl" /></td><td><samtags:BusquedaAvanzadaMultiple ID="bus_repuesto" runat="server" a_str_tabla="cat_catalogo" a_bol_postBack="true" /> <asp:CheckBox ID="chk_repuestosEquipo" runat="server" AutoPostBack="true" /></td></tr>
</table>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
<asp:Label ID="lbl_repuestosAfiliados" runat="server" CssClass="lbl" />
<div id="div_repuestos" runat="server">
<asp:GridView ID="grv_repuestos" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idRepuesto" runat="server" Text='<%# Eval("id") %>' /><asp:Label ID="lbl_iditem" runat="server" Text='<%# Eval("id") %>' Visible="false" /><asp:Label ID="lbl_idcatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' Visible="false" /> <%# Eval("cat_catalogo_catalogo") %> <%# Eval("cantidadSolicitada") %> <asp:Label ID="lbl_repuesto" runat="server" /> <asp:Label ID="lbl_serial" runat="server" /> <asp:Label ID="lbl_documentos" runat="server" /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:GridView ID="grv_tarifas" runat="server" AutoGenerateColumns="true" CssClass="grilla" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
</div>
<asp:Label ID="lbl_repuestosSinAlquiler" runat="server" CssClass="lbl" />
<asp:Label ID="lbl_fechaEntrega" runat="server" CssClass="lbl" /> <samtags:FechaAvanzada ID="fec_entrega" runat="server" />
<div id="div_repuestosSinAlquiler" runat="server">
<asp:GridView ID="grv_repuestonSinalquiler" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField>
            <HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate>
            <ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' /><asp:Label ID="lbl_id_catalogo" runat="server" Text='<%# Eval("id_catalogo") %>' Visible="false" /><asp:Label ID="lbl_idcatalogo" runat="server" Visible="false" /><asp:Label ID="lbl_id_bodega" runat="server" Text='<%# Eval("id_bodega") %>' Visible="false" /><asp:Label ID="lbl_iditem" runat="server" Visible="false" /> <asp:Label ID="lbl_repuesto" runat="server" Text='<%# Eval("cat_catalogo_catalogo") %>' /> <%# Eval("cat_catalogo_codigoInventario") %> <%# Eval("existencia", "{0:0.##}") %></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" Width="50px" onkeypress="return pulsaNumero(event);" /> <samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" a_bol_postBack="false" /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate>
            <asp:Label ID="lbl_tarifas" runat="server" /> <samtags:BusquedaAvanzada ID="bus_tarifas" runat="server" a_str_tabla="doc_itemDocumento" a_bol_postBack="true" OnSeleccionar="s_seleccionartarifa" />
            <asp:Label ID="lbl_tipotarifa" runat="server" /> <samtags:BusquedaAvanzada ID="bus_tipotarifa" runat="server" a_str_tabla="alq_tipotarifa" a_bol_postBack="true" OnSeleccionar="s_seleccionartarifa" />
            <asp:GridView ID="grv_tarifas" runat="server" AutoGenerateColumns="false" CssClass="grilla" OnRowDeleting="s_tarifasEliminar">
                <Columns>
                    <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:BoundField DataField="itemdocumento" />
                    <asp:BoundField DataField="tipotarifa" />
                    <asp:CommandField ShowDeleteButton="true" />
                </Columns>
            </asp:GridView>
        </ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
</div>
<samtags:BotonImagen ID="bti_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
