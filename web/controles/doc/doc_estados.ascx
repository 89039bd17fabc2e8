<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_doc_doc_estados" %>
<asp:GridView ID="grd_estados" runat="server" AutoGenerateColumns="false" CssClass="grilla doc_estados" ShowHeader="true">
    <Columns>
        <asp:BoundField DataField="estado" HeaderText="Estado" />
        <asp:BoundField DataField="fecha" HeaderText="Fecha" DataFormatString="{0:dd/MM/yyyy HH:mm}" />
        <asp:BoundField DataField="usuario" HeaderText="Usuario" />
    </Columns>
</asp:GridView>
