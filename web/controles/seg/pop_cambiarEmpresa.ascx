<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_pop_cambiarEmpresa" %>
<%-- Barra de los usuarios (051): pasa el usuario a otra empresa (un técnico sólo a una empresa hoja). --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_empresa" runat="server" CssClass="lbl" Text="Empresa" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_empresa" runat="server" a_str_tabla="gen_empresa" a_bol_postBack="false" /></td></tr>
</table>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" Width="24px" />
<asp:ValidationSummary ID="vlsFormulario" runat="server" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
