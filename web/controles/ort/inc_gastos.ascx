<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_inc_gastos" %>
<%@ Register Src="~/controles/general/busquedaAvanzada.ascx" TagName="busquedaAvanzada_0" TagPrefix="uc" %>
<%@ Register Src="~/controles/general/popup.ascx" TagName="popup_1" TagPrefix="uc" %>
<asp:Label ID="lbl_gasto" runat="server" />
<asp:Label ID="lbl_gastos" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_gasto" runat="server" a_str_tabla="gas_gasto" a_str_campo="gasto" />
<asp:Label ID="lbl_subtipo" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_subtipo" runat="server" a_str_tabla="cat_subtipoCatalogo" />
<asp:Label ID="lbl_otro" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_otro" runat="server" a_str_tabla="cat_catalogo_otro" a_str_campo="catalogo" />
<samtags:BotonImagen ID="bti_aprobar" runat="server" ImageUrl="~/images/botones/aprobar.gif" ToolTip="bti_aprobar" />
<asp:GridView ID="grd_detalleGasto" runat="server" AutoGenerateColumns="false" CssClass="grilla" DataKeyNames="id">
    <Columns>
        <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Visible="false" Text='<%# Eval("id") %>' /><%# Eval("codigoInventario") %></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="catalogo" HeaderText="Elemento" />
        <asp:TemplateField HeaderText="Detalle"><ItemTemplate><asp:TextBox ID="txt_detalle" runat="server" Text='<%# Eval("detalle") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Valor"><ItemTemplate><asp:TextBox ID="txt_valor" runat="server" Width="70px" Text='<%# Eval("valor") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Cantidad"><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" Width="50px" Text='<%# Eval("cantidad") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:ImageButton ID="imbDetalle" runat="server" ImageUrl="~/images/botones/editar.gif" CausesValidation="false" /><asp:ImageButton ID="imbEliminar" runat="server" CommandName="Delete" ImageUrl="~/images/botones/eliminar.gif" CausesValidation="false" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
<asp:Label ID="lbl_mensajeGasto" runat="server" />
<asp:Label ID="lbl_mensajeGasto2" runat="server" />
<samtags:BotonImagen ID="bti_guardarGasto" runat="server" ImageUrl="~/images/botones/guardargasto.gif" ToolTip="bti_guardarGasto" />
<asp:UpdatePanel ID="UpdatePanel2" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
<asp:Label ID="lbl_mensaje" runat="server" />
<table id="tbl_gasto" runat="server"></table>
<uc:popup_1 ID="popupInterno1" runat="server" />
