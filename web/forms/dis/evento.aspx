<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.forms_dis_evento" Title="Disponibilidad del equipo" %>
<%@ Register Src="~/controles/cnt/pop_turnos.ascx" TagName="Turnos" TagPrefix="cnt" %>
<%-- Disponibilidad del equipo: el turno de producción del equipo en la fecha (016). --%>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_tituloPagina" runat="server" CssClass="lbl_tituloPagina" Text="Disponibilidad del equipo" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Popup ID="popInterno" runat="server" />
    <table class="tbl_general">
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_equipo" runat="server" CssClass="lbl" Text="Equipo:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_str_campo="equipo" /></td>
            <td class="td_tituloCampo"><asp:Label ID="lbl_fecha" runat="server" CssClass="lbl" Text="Fecha:" /></td>
            <td class="td_campo"><samtags:FechaAvanzada ID="fec_fecha" runat="server" /></td>
            <td><samtags:BotonImagen ID="bti_ver" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Ver" CausesValidation="false" /></td>
        </tr>
    </table>
    <cnt:Turnos ID="tur_turno" runat="server" />
</asp:Content>
