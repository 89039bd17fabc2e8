<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_resumenOtro" %>
<%-- Resumen del elemento: cada fila, una descripción y su valor. --%>
<asp:GridView ID="grd" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" ShowHeader="false">
    <Columns>
        <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_descripcion" runat="server" Text='<%# Eval("descripcion") %>' /></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="valor" />
    </Columns>
</asp:GridView>
