<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_doc_inc_pendientes" %>
<%@ Register Src="~/controles/general/busquedaAvanzada.ascx" TagName="busquedaAvanzada_0" TagPrefix="uc" %>
<%-- Pendientes de la OT: elemento, cantidad y tipo de documento al que se llevan (los sugeridos); agregar y quitar. --%>
<asp:GridView ID="grd_pendientes" runat="server" CssClass="grilla" AutoGenerateColumns="false" DataKeyNames="id" EmptyDataText="No hay pendientes.">
    <Columns>
        <asp:BoundField DataField="catalogo" HeaderText="Elemento" />
        <asp:BoundField DataField="cantidad" HeaderText="Cantidad" DataFormatString="{0:0.##}" />
        <asp:BoundField DataField="tipoDocumento" HeaderText="Documento" />
        <asp:TemplateField><ItemTemplate><asp:ImageButton ID="imbEliminar" runat="server" CommandName="Delete" ImageUrl="~/images/botones/eliminar.gif" AlternateText="Quitar" CausesValidation="false" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
Elemento <uc:busquedaAvanzada_0 ID="bus_catalogo" runat="server" a_str_tabla="cat_catalogo" a_str_campo="catalogo" />
Cantidad <asp:TextBox ID="txt_cantidad" runat="server" Width="50px" />
Documento <asp:DropDownList ID="drp_tipoDocumento" runat="server" DataTextField="tipoDocumento" DataValueField="id" />
<asp:ImageButton ID="bti_agregar" runat="server" ImageUrl="~/images/botones/agregar.gif" AlternateText="Agregar" CausesValidation="false" />
<asp:Label ID="lbl_mensaje" runat="server" />
