<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cnt_inc_informacionEquipos" %>
<%-- Información de los equipos de la visita del contrato (027): visitas generadas y la próxima. --%>
<asp:GridView ID="grd_equipos" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false">
    <Columns>
        <asp:BoundField DataField="equipo" HeaderText="Equipo" />
        <asp:BoundField DataField="serial" HeaderText="Serial" />
        <asp:BoundField DataField="visitas" HeaderText="Visitas" />
        <asp:TemplateField HeaderText="Próxima visita"><ItemTemplate><asp:HyperLink ID="hyp_proxima" runat="server" Text='<%# Eval("proximaVisita", "{0:dd/MM/yyyy}") %>' NavigateUrl='<%# Eval("proximaVisita", "~/forms/cnt/cnt_cronogramaMantenimiento.aspx?f={0:yyyyMMdd}") %>' /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_atras" runat="server" ImageUrl="~/img/menuAnterior.svg" AlternateText="Atrás" CausesValidation="false" />
