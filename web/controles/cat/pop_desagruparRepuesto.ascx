<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_desagruparRepuesto" %>
<%-- Desagrupar el repuesto en sus componentes en una bodega: máximo de unidades, existencias de los componentes y cantidad. --%>
<samtags:BusquedaAvanzada ID="bus_bodegaDestino" runat="server" a_str_tabla="gen_bodega" a_bol_postBack="true" />
<asp:Label ID="lbl_cantidadConformar" runat="server" CssClass="lbl" Text="Cantidad:" />
<asp:TextBox ID="txt_cantidadConformar" runat="server" Width="60px" Text="0" />
<ajaxToolkit:FilteredTextBoxExtender ID="ftb_cantidad" runat="server" TargetControlID="txt_cantidadConformar" FilterType="Numbers" />
<asp:RequiredFieldValidator ID="rfv_cantidad" runat="server" ControlToValidate="txt_cantidadConformar" ValidationGroup="desagrupar" Text="*" />
<asp:Label ID="lbl_maximo" runat="server" CssClass="lbl" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Desagrupar" ToolTip="Desagrupar" ValidationGroup="desagrupar" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
<asp:GridView ID="gri_repuestos" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" Visible="false">
    <Columns>
        <asp:BoundField DataField="cat_catalogo.repuesto_hijo_catalogo.repuesto" HeaderText="Componente" />
        <asp:BoundField DataField="cantidad" HeaderText="Cantidad por unidad" DataFormatString="{0:N2}" />
        <asp:BoundField DataField="existencia" HeaderText="Existencia" />
    </Columns>
</asp:GridView>
