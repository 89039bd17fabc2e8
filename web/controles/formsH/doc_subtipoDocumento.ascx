<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_doc_subtipoDocumento" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<asp:Panel ID="pan_formulario" runat="server" DefaultButton="imbGuardar">
<asp:HiddenField ID="hddEstadoFormulario" runat="server" />
<asp:Label ID="lbl_estadoFormulario" runat="server" CssClass="lbl" />
<asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" Text="Ayuda" />
<ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" />
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_subtipoDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_subtipoDocumento" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_subtipoDocumento" runat="server" ControlToValidate="txt_subtipoDocumento" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_subtipoDocumento_codigo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_subtipoDocumento_codigo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_tipoDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tipoDocumento" runat="server" a_str_tabla="doc_tipoDocumento" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_prefijo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_prefijo" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_prefijo" runat="server" ControlToValidate="txt_prefijo" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_consecutivo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_consecutivo_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_consecutivo_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_consecutivo" runat="server" />
            <asp:TextBox ID="txt_consecutivo_bus" runat="server" Visible="false" />
            <asp:RequiredFieldValidator ID="rfv_consecutivo" runat="server" ControlToValidate="txt_consecutivo" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_consecutivo" runat="server" TargetControlID="txt_consecutivo" FilterType="Custom, Numbers" ValidChars=",." />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_consecutivo_bus" runat="server" TargetControlID="txt_consecutivo_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_programar" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_programar" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_programar" runat="server" ControlToValidate="rbl_programar" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_bloqueaDes" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_bloqueaDes" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_ejecDevolucion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_ejecDevolucion" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_ejecDevolucion" runat="server" ControlToValidate="rbl_ejecDevolucion" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_cerrarSol" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_cerrarSol" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_carg_urgente" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_carg_urgente" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_carg_solicitante" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_carg_solicitante" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_centroCosto" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_centroCosto" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_cantidadAuxiliar" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_cantidadAuxiliar" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_incoterm" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_incoterm" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
    <tr id="tr_tipoCobro" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_tipocobro" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_tipocobro" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_mostrarpendiente" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_mostrarpendien" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
</table>
<asp:ValidationSummary ID="vlsFormulario" runat="server" ValidationGroup="form" CssClass="vld" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/images/botones/guardar.gif" ValidationGroup="form" />
<uc1:bocadillo ID="Bocadillo" runat="server" />
</asp:Panel>
