<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cnt_pop_detalleProgramacion" %>
<%-- Resultado de la programación de técnicos del cronograma (027): orden, técnico, inicio y motivo. --%>
<asp:GridView ID="grd_programacion" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false">
    <Columns>
        <asp:BoundField DataField="ot" HeaderText="Orden" />
        <asp:BoundField DataField="tecnico" HeaderText="Técnico" />
        <asp:BoundField DataField="desde" HeaderText="Desde" />
        <asp:BoundField DataField="motivo" HeaderText="Resultado" />
    </Columns>
</asp:GridView>
