<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_doc_pregunta" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<asp:Panel ID="pan_formulario" runat="server" DefaultButton="imbGuardar">
<asp:HiddenField ID="hddEstadoFormulario" runat="server" />
<asp:Label ID="lbl_estadoFormulario" runat="server" CssClass="lbl" />
<asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" Text="Ayuda" />
<ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" />
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_pregunta" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_pregunta" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_pregunta" runat="server" ControlToValidate="txt_pregunta" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_pregunta_codigo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_pregunta_codigo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_orden" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_orden_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_orden_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_orden" runat="server" />
            <asp:TextBox ID="txt_orden_bus" runat="server" Visible="false" />
            <asp:RequiredFieldValidator ID="rfv_orden" runat="server" ControlToValidate="txt_orden" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden" runat="server" TargetControlID="txt_orden" FilterType="Custom, Numbers" ValidChars=",." />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden_bus" runat="server" TargetControlID="txt_orden_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_activa" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_activa" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_activa" runat="server" ControlToValidate="rbl_activa" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_valor" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_valor_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_valor_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_valor" runat="server" />
            <asp:TextBox ID="txt_valor_bus" runat="server" Visible="false" />
            <asp:RequiredFieldValidator ID="rfv_valor" runat="server" ControlToValidate="txt_valor" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor" runat="server" TargetControlID="txt_valor" FilterType="Custom, Numbers" ValidChars=",." />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_valor_bus" runat="server" TargetControlID="txt_valor_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_evaluacion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_evaluacion" runat="server" a_str_tabla="doc_evaluacion" a_bol_postBack="false" /></td></tr>
</table>
<asp:ValidationSummary ID="vlsFormulario" runat="server" ValidationGroup="form" CssClass="vld" />
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/images/botones/guardar.gif" ValidationGroup="form" />
<uc1:bocadillo ID="Bocadillo" runat="server" />
</asp:Panel>
