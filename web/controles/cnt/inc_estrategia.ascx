<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cnt_inc_generarEstrtegia" %>
<%-- Estrategia de la visita del contrato (027): rutina, frecuencia y vigencia. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_nombre" runat="server" CssClass="lbl" Text="Visita:" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_nombre" runat="server" CssClass="txt_formulario" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_tempario" runat="server" CssClass="lbl" Text="Rutina:" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tempario" runat="server" a_str_tabla="cat_catalogo" a_str_campo="catalogo" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_frecuencia" runat="server" CssClass="lbl" Text="Frecuencia (días):" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_frecuencia" runat="server" CssClass="txt_numero" onkeypress="return pulsaNumero(event, this.id, false, false);" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_inicio" runat="server" CssClass="lbl" Text="Desde:" /></td>
        <td class="td_campo"><samtags:FechaAvanzada ID="fec_inicio" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_fin" runat="server" CssClass="lbl" Text="Hasta:" /></td>
        <td class="td_campo"><samtags:FechaAvanzada ID="fec_fin" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_porTrabajo" runat="server" CssClass="lbl" Text="Por trabajo:" /></td>
        <td class="td_campo"><asp:CheckBox ID="chb_porTrabajo" runat="server" /></td></tr>
</table>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Siguiente" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
