<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_inc_localizacion" %>
<%-- Pestaña de las bodegas (013): las localizaciones de la bodega; se renombran en la grilla y se agregan en el popup. --%>
<samtags:BotonImagen ID="bti_nuevo" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Nueva localización" Width="24px" CausesValidation="false" />
<samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Actualizar" Width="24px" CausesValidation="false" />
<asp:GridView ID="gri_localizacion" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="20" CssClass="grilla" EmptyDataText="Sin localizaciones">
    <Columns>
        <asp:TemplateField HeaderText="res_metadata,gen_localizacion_localizacion">
            <ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false" />
                <asp:TextBox ID="txt_localizacion" runat="server" Text='<%# Eval("localizacion") %>' CssClass="lbl" /></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="catalogo" HeaderText="res_metadata,cat_catalogo_catalogo" />
        <asp:BoundField DataField="codigoInventario" HeaderText="Código de inventario" />
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="btnAceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
