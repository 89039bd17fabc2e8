<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_descuento" %>
<%-- Descuento de la lista de precios por tipo de catálogo (porcentaje; vacío lo desactiva). --%>
<asp:GridView ID="grd_tipocatalogo" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo">
    <Columns>
        <asp:TemplateField HeaderText="Tipo de catálogo">
            <ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Style="display:none" /><%# Eval("cat_tipocatalogo_tipocatalogo") %></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="Porcentaje">
            <ItemTemplate><asp:TextBox ID="txt_porcentaje" runat="server" Width="70px" Text='<%# If(Convert.ToString(Eval("active")) = "False" OrElse Convert.ToString(Eval("active")) = "0", "", Convert.ToString(Eval("porcentaje"))) %>' /></ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
