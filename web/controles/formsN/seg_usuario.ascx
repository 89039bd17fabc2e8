<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_seg_usuario" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<%-- Formulario de usuarios (007) en la ventana de formNuevo (nc=seg_usuario): el mismo del vertical. --%>
<asp:Panel ID="pan_formulario" runat="server" DefaultButton="imbGuardar">
<asp:HiddenField ID="hddEstadoFormulario" runat="server" />
<asp:Label ID="lbl_estadoFormulario" runat="server" CssClass="lbl" />
<asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" Text="Ayuda" />
<ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" />
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_usuario" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_usuario" runat="server" MaxLength="100" />
            <asp:RequiredFieldValidator ID="rfv_usuario" runat="server" ControlToValidate="txt_usuario" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="Usuario" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_perfil" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_perfil" runat="server" a_str_tabla="seg_perfil" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_cargo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_cargo" runat="server" a_str_tabla="seg_cargo" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_grupo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_grupo" runat="server" a_str_tabla="seg_grupo" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_zona" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_zona" runat="server" a_str_tabla="gen_zona" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_nombre" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_nombre" runat="server" MaxLength="200" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_profesion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_profesion" runat="server" MaxLength="200" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_email" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_email" runat="server" MaxLength="200" />
            <asp:RequiredFieldValidator ID="rfv_email" runat="server" ControlToValidate="txt_email" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="Correo electrónico" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_direccion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_direccion" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_telefono" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_telefono" runat="server" MaxLength="200" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_costoHora" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_costoHora_busDesde" runat="server" Visible="false" />
            <asp:TextBox ID="txt_costoHora" runat="server" Width="90px" />
            <asp:Label ID="lbl_costoHora_busA" runat="server" Visible="false" />
            <asp:TextBox ID="txt_costoHora_bus" runat="server" Width="90px" Visible="false" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_costoHora" runat="server" TargetControlID="txt_costoHora" FilterType="Custom, Numbers" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_costoHora_bus" runat="server" TargetControlID="txt_costoHora_bus" FilterType="Custom, Numbers" ValidChars="," /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_porcentajeComision" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_porcentajeComision_busDesde" runat="server" Visible="false" />
            <asp:TextBox ID="txt_porcentajeComision" runat="server" Width="90px" />
            <asp:Label ID="lbl_porcentajeComision_busA" runat="server" Visible="false" />
            <asp:TextBox ID="txt_porcentajeComision_bus" runat="server" Width="90px" Visible="false" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeComision" runat="server" TargetControlID="txt_porcentajeComision" FilterType="Custom, Numbers" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeComision_bus" runat="server" TargetControlID="txt_porcentajeComision_bus" FilterType="Custom, Numbers" ValidChars="," /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_accesoActivo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_accesoActivo" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" /><asp:ListItem Value="0" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_cambiarClave" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_cambiarClave" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" /><asp:ListItem Value="0" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_aplicaRecargo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_aplicaRecargo" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" /><asp:ListItem Value="0" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_aplicaRecargo" runat="server" ControlToValidate="rbl_aplicaRecargo" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="Aplica recargo" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_sexo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_sexo" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" /><asp:ListItem Value="0" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_sexo" runat="server" ControlToValidate="rbl_sexo" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="Sexo" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_habilitado" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_habilitado" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" /><asp:ListItem Value="0" /></samtags:ListaOpciones></td></tr>
</table>
<asp:ValidationSummary ID="vlsFormulario" runat="server" ValidationGroup="form" CssClass="vlsApp" />
<asp:Label ID="lbl_mansajeError" runat="server" CssClass="lbl_error" />
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/img/ingresar.svg" ValidationGroup="form" />
</asp:Panel>
<uc1:bocadillo ID="Bocadillo" runat="server" />
