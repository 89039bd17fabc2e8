<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_inc_documentosAlquiler" %>
<%-- Pestaña del alquiler (012): sus documentos por subtipo. --%>
<asp:GridView ID="grd_documentos" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:HyperLinkField DataTextField="documento" DataNavigateUrlFields="lnk" HeaderText="Documento" />
        <asp:BoundField DataField="numero" HeaderText="Número" />
        <asp:BoundField DataField="estado" HeaderText="Estado" />
        <asp:BoundField DataField="prioridad" HeaderText="Prioridad" />
        <asp:BoundField DataField="fecha" HeaderText="Fecha" />
        <asp:BoundField DataField="fechaCierre" HeaderText="Cierre" />
    </Columns>
</asp:GridView>
