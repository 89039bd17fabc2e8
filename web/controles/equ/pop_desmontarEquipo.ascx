<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_pop_desmontarEquipo" %>
<%@ Register TagPrefix="obt" Namespace="obtetor" Assembly="obtetor" %>
<%-- Desmontar un componente de su equipo (036), con o sin orden de trabajo, y luego montar otro. --%>
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lblEquipoDesmontar" runat="server" CssClass="lbl" Text="Componente" /></td>
        <td class="td_campo"><asp:Label ID="lbl_equipoDesmontar" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_montadoEn" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lblEquipoPadre" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_ot" runat="server" CssClass="lbl" Text="OT" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_ot" runat="server" a_str_tabla="doc_documento_ot" /></td>
    </tr>
    <tr id="tr_horometro" runat="server">
        <td class="td_tituloCampo"><asp:Label ID="lbl_horometroActual" runat="server" CssClass="lbl" /></td>
        <td class="td_campo">
            <asp:TextBox ID="txt_horometroActual" runat="server" Width="90px" />
            <asp:RequiredFieldValidator ID="rfv_horometroActual" runat="server" ControlToValidate="txt_horometroActual" CssClass="vld" Text="*" ValidationGroup="horometro" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometroActual" runat="server" TargetControlID="txt_horometroActual" FilterType="Numbers, Custom" />
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_ultimaLectura_fh" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:FechaAvanzada ID="fec_ultimaLectura_fh" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_notas" runat="server" CssClass="lbl" Text="Notas" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_notas" runat="server" TextMode="MultiLine" CssClass="txt_formulario" /></td>
    </tr>
    <tr><td colspan="2"><asp:Label ID="lbl_movera" runat="server" CssClass="lbl" /></td></tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_id_tercero" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tercero" runat="server" a_str_tabla="ter_tercero" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_id_sucursal" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" /></td>
    </tr>
</table>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" ToolTip="Desmontar" CausesValidation="false" Width="20px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
<br /><asp:Label ID="lbl_montarOtro" runat="server" CssClass="lbl" />
<obt:controles_equ_pop_montarEquipo ID="pop_montarEquipo1" runat="server" Visible="false" />
