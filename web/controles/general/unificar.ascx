<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_unificar" %>
<%@ Register Src="~/controles/general/busquedaAvanzada.ascx" TagName="BusquedaAvanzada" TagPrefix="uc" %>
<%-- Unificar (038): el registro origen pasa al destino. --%>
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_origen" runat="server" CssClass="lbl" Text="Origen:" /></td>
        <td class="td_campo"><uc:BusquedaAvanzada ID="bus_Origen" runat="server" a_str_grupoValidacion="unificar" /></td>
        <td><asp:Image ID="img_flecha" runat="server" ImageUrl="~/img/menuAnterior.svg" AlternateText="&rarr;" /></td>
        <td class="td_tituloCampo"><asp:Label ID="lbl_destino" runat="server" CssClass="lbl" Text="Destino:" /></td>
        <td class="td_campo"><uc:BusquedaAvanzada ID="bus_Destino" runat="server" a_str_grupoValidacion="unificar" /></td>
    </tr>
    <tr>
        <td colspan="5">
            <asp:CheckBox ID="chb_eliminarOrigen" runat="server" Text="Eliminar el origen" />
            <asp:CheckBox ID="chb_copiarArchivos" runat="server" />
            <samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" ValidationGroup="unificar" />
        </td>
    </tr>
</table>
<asp:Label ID="lbl_respuesta" runat="server" CssClass="lbl_mensaje" />
<asp:ValidationSummary ID="vls_unificar" runat="server" ValidationGroup="unificar" />
