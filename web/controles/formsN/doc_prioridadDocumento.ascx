<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_doc_prioridadDocumento" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<asp:Panel ID="pan_formulario" runat="server" DefaultButton="imbGuardar">
<asp:HiddenField ID="hddEstadoFormulario" runat="server" />
<asp:Label ID="lbl_estadoFormulario" runat="server" CssClass="lbl" />
<asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" Text="Ayuda" />
<ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" />
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_prioridadDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_prioridadDocumento" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_prioridadDocumento" runat="server" ControlToValidate="txt_prioridadDocumento" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_prioridadDocumento_codigo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_prioridadDocumento_codigo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_tiempoRespuesta" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_tiempoRespuesta_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_tiempoRespuesta_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_tiempoRespuesta" runat="server" />
            <asp:TextBox ID="txt_tiempoRespuesta_bus" runat="server" Visible="false" />
            <asp:RequiredFieldValidator ID="rfv_tiempoRespuesta" runat="server" ControlToValidate="txt_tiempoRespuesta" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_tiempoRespuesta" runat="server" TargetControlID="txt_tiempoRespuesta" FilterType="Custom, Numbers" ValidChars=",." />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_tiempoRespuesta_bus" runat="server" TargetControlID="txt_tiempoRespuesta_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_tipoDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tipoDocumento" runat="server" a_str_tabla="doc_tipoDocumento" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_estrategiaPrioridad" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_estrategiaPrioridad" runat="server" a_str_tabla="doc_estrategiaPrioridad" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_orden" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_orden" runat="server" /></td></tr>
</table>
<asp:ValidationSummary ID="vlsFormulario" runat="server" ValidationGroup="form" CssClass="vld" />
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/images/botones/guardar.gif" ValidationGroup="form" />
<uc1:bocadillo ID="Bocadillo" runat="server" />
</asp:Panel>
