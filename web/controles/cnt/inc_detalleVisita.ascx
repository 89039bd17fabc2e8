<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cnt_inc_detalleVisita" %>
<%-- Visitas del contrato (027): cada una abre su página; "Nueva visita" crea otra. --%>
<asp:HyperLink ID="hyp_nueva" runat="server" CssClass="lnk" Text="Nueva visita" />
<asp:GridView ID="grd_visitas" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false">
    <Columns>
        <asp:TemplateField HeaderText="Visita"><ItemTemplate><asp:HyperLink ID="hyp_visita" runat="server" Text='<%# Eval("contratoDetalleVisita") %>' NavigateUrl='<%# "~/forms/cnt/cnt_contratoDetalleVisita.aspx?cdv=" & Eval("id") %>' /></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="tempario" HeaderText="Rutina" />
        <asp:BoundField DataField="frecuencia" HeaderText="Frecuencia (días)" />
        <asp:BoundField DataField="fechaInicio_ff" HeaderText="Desde" DataFormatString="{0:dd/MM/yyyy}" />
        <asp:BoundField DataField="fechaFin_ff" HeaderText="Hasta" DataFormatString="{0:dd/MM/yyyy}" />
        <asp:BoundField DataField="equipos" HeaderText="Equipos" />
    </Columns>
</asp:GridView>
