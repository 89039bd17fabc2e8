<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seguridad_inc_competencias" %>
<%-- Pestaña de los usuarios (051): los modelos de equipo y tipos de servicio en que el usuario es competente, por familia. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo">Familia</td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_familia" runat="server" a_str_tabla="gen_familia" a_bol_postBack="true" /></td></tr>
</table>
<asp:GridView ID="grd_equipoServicio" runat="server" CssClass="grilla" EmptyDataText="Sin equipos en la familia" />
<samtags:BotonImagen ID="btn_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
