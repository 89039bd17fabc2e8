<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_inc_descuentos" %>
<%-- Pestaña de los cargos (051): el descuento mínimo y máximo del cargo por subtipo de catálogo. --%>
<asp:GridView ID="grd_comision" runat="server" AutoGenerateColumns="false" CssClass="grilla" EmptyDataText="Sin subtipos de catálogo">
    <Columns>
        <asp:TemplateField HeaderText="Subtipo de catálogo">
            <ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false" /><%# Eval("subtipoCatalogo") %></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="cat_tipoCatalogo_tipoCatalogo" HeaderText="Tipo de catálogo" />
        <asp:TemplateField HeaderText="Descuento mínimo"><ItemTemplate><asp:TextBox ID="txt_minimo" runat="server" Width="60px" /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Descuento máximo"><ItemTemplate><asp:TextBox ID="txt_maximo" runat="server" Width="60px" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
