<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_paginaInicio_recordatorios" %>
<samtags:TabsPersonalizados ID="tbp" runat="server" />
<asp:GridView ID="grd_recordatorios" runat="server" AutoGenerateColumns="false" CssClass="grilla" EmptyDataText="No hay recordatorios.">
    <Columns>
        <asp:BoundField DataField="fecha" HeaderText="Fecha" DataFormatString="{0:dd/MM/yyyy}" />
        <asp:BoundField DataField="titulo" HeaderText="Recordatorio" />
        <asp:BoundField DataField="comentario" HeaderText="Comentario" />
    </Columns>
</asp:GridView>
