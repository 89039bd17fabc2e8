<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cnt_inc_informacionEquipos" %>
<%-- Información de los equipos de la visita del contrato (027): visitas generadas y la próxima. --%>
<asp:GridView ID="grd_equipos" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false">
    <Columns>
        <asp:BoundField DataField="equipo" HeaderText="Equipo" />
        <asp:BoundField DataField="serial" HeaderText="Serial" />
        <asp:BoundField DataField="visitas" HeaderText="Visitas" />
        <asp:HyperLinkField DataTextField="proximaVisita" DataTextFormatString="{0:dd/MM/yyyy}" HeaderText="Próxima visita"
            DataNavigateUrlFields="proximaVisita" DataNavigateUrlFormatString="../../forms/cnt/cnt_cronogramaMantenimiento.aspx?f={0:yyyyMMdd}" />
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_atras" runat="server" ImageUrl="~/img/menuAnterior.svg" AlternateText="Atrás" CausesValidation="false" />
