<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_pop_detallecobroserializado" %>
<asp:GridView ID="grd_detalleCobro" runat="server" AutoGenerateColumns="false" CssClass="grilla" AllowPaging="true" PageSize="10">
    <Columns>
        <asp:TemplateField><ItemTemplate>
            <asp:HiddenField ID="hdd_idequipo" runat="server" Value='<%# Eval("id_equipo") %>' />
            <asp:Label ID="lbl_telemento" runat="server" />: <%# Eval("equipo") %> <asp:Label ID="lbl_tcodigo" runat="server" />: <%# Eval("serial") %>
            <asp:GridView ID="grd_detalle" runat="server" AutoGenerateColumns="false" CssClass="grilla">
                <Columns>
                    <asp:BoundField DataField="tarifa" HeaderText="res_etiquetas_alq,tarifa" />
                    <asp:BoundField DataField="dias" HeaderText="res_etiquetas_alq,dias" />
                    <asp:BoundField DataField="valor" HeaderText="res_etiquetas_alq,valor" />
                    <asp:BoundField DataField="total" HeaderText="res_etiquetas_alq,total" />
                </Columns>
            </asp:GridView>
        </ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
