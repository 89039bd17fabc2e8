<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_doc_estadoTipoDocumento" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<asp:Panel ID="pan_formulario" runat="server" DefaultButton="imbGuardar">
<asp:HiddenField ID="hddEstadoFormulario" runat="server" />
<asp:Label ID="lbl_estadoFormulario" runat="server" CssClass="lbl" />
<asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" Text="Ayuda" />
<ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" />
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_estadoTipoDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_estadoTipoDocumento" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_estadoTipoDocumento" runat="server" ControlToValidate="txt_estadoTipoDocumento" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_estadoTipoDocumento_codigo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_estadoTipoDocumento_codigo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_tipoDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tipoDocumento" runat="server" a_str_tabla="doc_tipoDocumento" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_afectaIndicador" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_afectaIndicador" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_afectaIndicador" runat="server" ControlToValidate="rbl_afectaIndicador" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_editaDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_editaDocumento" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_editaDocumento" runat="server" ControlToValidate="rbl_editaDocumento" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_Orden" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_Orden_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_Orden_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_Orden" runat="server" />
            <asp:TextBox ID="txt_Orden_bus" runat="server" Visible="false" />
            <asp:RequiredFieldValidator ID="rfv_Orden" runat="server" ControlToValidate="txt_Orden" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_Orden" runat="server" TargetControlID="txt_Orden" FilterType="Custom, Numbers" ValidChars=",." />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_Orden_bus" runat="server" TargetControlID="txt_Orden_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_puedeRegresar" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_puedeRegresar" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_puedeRegresar" runat="server" ControlToValidate="rbl_puedeRegresar" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_color" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:PaletaColores ID="paleta_color" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_afectaInventario" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_afectaInventario" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_afectaInventario" runat="server" ControlToValidate="rbl_afectaInventario" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr id="tr_permisos" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_permisos" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_permisos" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_permisos" runat="server" ControlToValidate="rbl_permisos" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_descripcion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_descripcion" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_sp" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_sp" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_sp_ejecucionfinal" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_sp_ejecucionfinal" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_tiempoEjecucion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_tiempoEjecucion" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_observacionesObligatorio" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_observacionesObligatorio" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_observacionesObligatorio" runat="server" ControlToValidate="rbl_observacionesObligatorio" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_motivosObligatorio" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_motivosObligatorio" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
</table>
<asp:ValidationSummary ID="vlsFormulario" runat="server" ValidationGroup="form" CssClass="vld" />
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/images/botones/guardar.gif" ValidationGroup="form" />
<uc1:bocadillo ID="Bocadillo" runat="server" />
</asp:Panel>
