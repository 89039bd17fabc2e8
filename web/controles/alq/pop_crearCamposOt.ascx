<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_pop_crearCamposOt" %>
<table class="tbl_formulario">
    <tr><td><asp:Label ID="lbl_id_tipoServicio" runat="server" CssClass="lbl" /></td><td><samtags:BusquedaAvanzada ID="bus_tipoServicio" runat="server" a_str_tabla="gen_tipoServicio" a_bol_postBack="false" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_usuario_coordinador" runat="server" CssClass="lbl" /></td><td><samtags:BusquedaAvanzada ID="bus_usuario_coordinador" runat="server" a_str_tabla="seg_usuario" a_bol_postBack="false" /></td></tr>
    <tr><td><asp:Label ID="lbl_id_departamentoSolicitud" runat="server" CssClass="lbl" /></td><td><samtags:BusquedaAvanzada ID="bus_departamentoSolicitud" runat="server" a_str_tabla="ort_departamentoSolicitud" a_bol_postBack="false" /></td></tr>
    <tr><td><asp:Label ID="lbl_fechaSugerida_fh" runat="server" CssClass="lbl" /></td><td><asp:Label ID="lbl_fechaSugerida_fh_busDesde" runat="server" /><samtags:FechaAvanzada ID="fec_fechaSugerida_fh" runat="server" /><asp:Label ID="lbl_fechaSugerida_fh_busA" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_motivoServicio" runat="server" CssClass="lbl" /></td><td><samtags:TextoAvanzado ID="txt_motivoServicio" runat="server" /></td></tr>
</table>
<asp:ImageButton ID="imbGuardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" CausesValidation="false" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" /> <asp:Label ID="lbl_mensaje_vacio" runat="server" />
