<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_detallecobro" %>
<asp:GridView ID="grd_detalleCobro" runat="server" AutoGenerateColumns="false" CssClass="grilla" AllowPaging="true" PageSize="10">
    <Columns>
        <asp:TemplateField><ItemTemplate>
            <asp:HiddenField ID="hdd_iddetalle" runat="server" Value='<%# Eval("id_detallealquiler") %>' />
            <asp:Label ID="lbl_telemento" runat="server" />: <%# Eval("elemento") %> <asp:Label ID="lbl_tcodigo" runat="server" />: <%# Eval("codigo") %>
            <asp:Label ID="lbl_tdespacho" runat="server" />: <%# Eval("despacho") %> <asp:Label ID="lbl_tdevolucion" runat="server" />: <%# Eval("devolucion") %>
            <asp:GridView ID="grd_detalle" runat="server" AutoGenerateColumns="false" CssClass="grilla" ShowFooter="true">
                <Columns>
                    <asp:BoundField DataField="tarifa" HeaderText="res_etiquetas_alq,tarifa" />
                    <asp:BoundField DataField="cantidad" HeaderText="res_etiquetas_alq,cantidad" />
                    <asp:BoundField DataField="dias" HeaderText="res_etiquetas_alq,dias" />
                    <asp:BoundField DataField="valor" HeaderText="res_etiquetas_alq,valor" />
                    <asp:TemplateField HeaderText="res_etiquetas_alq,total"><ItemTemplate><%# Eval("total") %></ItemTemplate><FooterTemplate><asp:Label ID="lbl_total" runat="server" /></FooterTemplate></asp:TemplateField>
                </Columns>
            </asp:GridView>
        </ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
