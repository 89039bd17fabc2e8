<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_tarifasRepuesto" %>
<%-- Tarifas del elemento: elegir el tipo y la tarifa la enlaza; eliminar un enlace. --%>
<asp:Label ID="lbl_tipoTarifa" runat="server" CssClass="lbl" />
<samtags:BusquedaAvanzada ID="bus_tipotarifa" runat="server" a_str_tabla="alq_tipotarifa" />
<asp:Label ID="lbl_tarifas" runat="server" CssClass="lbl" />
<samtags:BusquedaAvanzada ID="bus_tarifa" runat="server" a_str_tabla="cat_catalogo_otro" a_bol_postBack="true" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" Visible="false" />
<asp:GridView ID="grv_tarifas" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="10" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" PagerStyle-CssClass="grilla_paginador">
    <Columns>
        <asp:BoundField DataField="codigo" HeaderText="Código" />
        <asp:BoundField DataField="tarifa" HeaderText="Tarifa" />
        <asp:BoundField DataField="tipotarifa" HeaderText="Tipo de tarifa" />
        <asp:BoundField DataField="precio_total" HeaderText="Precio" />
        <asp:TemplateField>
            <ItemTemplate><asp:LinkButton ID="lnk_eliminar" runat="server" CommandName="eliminarTarifa" CommandArgument='<%# Eval("id") %>' Text="Eliminar" CausesValidation="false" /></ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
