<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_dis_inc_detalle" %>
<%-- Detalle del evento de disponibilidad (016): elementos del evento y de las obras de su equipo, por subtipo. --%>
<asp:GridView ID="grd_catalogo" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false">
    <Columns>
        <asp:TemplateField Visible="false">
            <ItemTemplate>
                <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' />
                <asp:Label ID="lbl_idObra" runat="server" Text='<%# Eval("idObra") %>' />
                <asp:Label ID="lbl_idcatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' />
            </ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="catalogo" HeaderText="res_metadata,dis_evento_catalogo_id_catalogo" />
        <asp:TemplateField HeaderText="res_metadata,dis_evento_catalogo_cantidad">
            <ItemTemplate>
                <asp:TextBox ID="txt_cantidad" runat="server" CssClass="txt_numero" Text='<%# Eval("cantidad") %>' />
                <asp:RangeValidator ID="rnv_cantidad" runat="server" ControlToValidate="txt_cantidad" Text="*" CssClass="vld" MinimumValue="-1" MaximumValue="999999999" Type="Double" />
            </ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="res_metadata,dis_evento_catalogo_valorUnitario">
            <ItemTemplate><asp:TextBox ID="txt_valorUnitario" runat="server" CssClass="txt_numero" Text='<%# Eval("valorUnitario") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="res_metadata,dis_evento_catalogo_equipoAuxiliar">
            <ItemTemplate><asp:CheckBox ID="chb" runat="server" Checked='<%# Not TypeOf Eval("equipoauxiliar") Is DBNull AndAlso CBool(Eval("equipoauxiliar")) %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="subtipo" />
        <asp:TemplateField HeaderText="res_metadata,dis_evento_catalogo_observaciones">
            <ItemTemplate><asp:TextBox ID="txt_observaciones" runat="server" CssClass="txt_formulario" Text='<%# Eval("observaciones") %>' /></ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Guardar" />
