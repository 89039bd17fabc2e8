<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_doc_inc_detalle" %>
<%-- Ítems de un documento (001): árbol sangrado con montos en la moneda del documento y totales del documento al pie;
     las casillas eligen las columnas (cada valor es el índice de su columna) y Aceptar guarda la elección. --%>
<asp:CheckBoxList ID="chbValores" runat="server" RepeatDirection="Horizontal" RepeatColumns="8" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/images/botones/aceptar.gif" />
<asp:GridView ID="grd_items" runat="server" AutoGenerateColumns="false" ShowFooter="true" CssClass="grilla" EmptyDataText="">
  <Columns>
    <asp:BoundField DataField="cat_catalogo_codigoInventario" HeaderText="Código" />
    <asp:TemplateField HeaderText="Ítem"><ItemTemplate>
      <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false" />
      <asp:Label ID="lbl_item" runat="server" Text='<%# Eval("itemDocumento") %>' />
      <asp:Label ID="lbl_documentoOrigen" runat="server" Text="+" CssClass="lbl_origen" />
      <asp:Label ID="lbl_uso_datos" runat="server" />
    </ItemTemplate></asp:TemplateField>
    <asp:BoundField DataField="cantidadPlaneado" HeaderText="Cant. planeada" />
    <asp:BoundField DataField="cantidadEjecutado" HeaderText="Cant. ejecutada" />
    <asp:TemplateField HeaderText="Total planeado"><ItemTemplate><%# Eval("totalPlaneado") %></ItemTemplate><FooterTemplate><asp:Label ID="lbl_TOTTotalPlaneado" runat="server" /></FooterTemplate></asp:TemplateField>
    <asp:TemplateField HeaderText="Total ejecutado"><ItemTemplate><%# Eval("totalEjecutado") %></ItemTemplate><FooterTemplate><asp:Label ID="lbl_TOTTotalEjecutado" runat="server" /></FooterTemplate></asp:TemplateField>
    <asp:TemplateField HeaderText="Costo planeado"><ItemTemplate><%# Eval("costoPlaneado") %></ItemTemplate><FooterTemplate><asp:Label ID="lbl_TOTcostoPlaneado" runat="server" /></FooterTemplate></asp:TemplateField>
    <asp:TemplateField HeaderText="Costo ejecutado"><ItemTemplate><%# Eval("costoEjecutado") %></ItemTemplate><FooterTemplate><asp:Label ID="lbl_TOTcostoEjecutado" runat="server" /></FooterTemplate></asp:TemplateField>
    <asp:TemplateField HeaderText="IVA planeado"><ItemTemplate><%# Eval("ivaPlaneado") %></ItemTemplate><FooterTemplate><asp:Label ID="lbl_TOTIvaPlaneado" runat="server" /></FooterTemplate></asp:TemplateField>
    <asp:BoundField DataField="ivaEjecutado" HeaderText="IVA ejecutado" />
    <asp:BoundField DataField="subtotalPlaneado" HeaderText="Subtotal planeado" />
    <asp:BoundField DataField="subtotalEjecutado" HeaderText="Subtotal ejecutado" />
    <asp:BoundField DataField="dtoPlaneado" HeaderText="Dto. planeado" />
    <asp:BoundField DataField="dtoEjecutado" HeaderText="Dto. ejecutado" />
    <asp:BoundField DataField="VALORUNITARIOplaneado" HeaderText="Valor unitario" />
    <asp:BoundField DataField="cantAuxiliar" HeaderText="Cant. auxiliar" />
    <asp:TemplateField HeaderText="Adjuntos"><ItemTemplate><samtags:Adjunto ID="adjuntos" runat="server" /></ItemTemplate></asp:TemplateField>
  </Columns>
</asp:GridView>
