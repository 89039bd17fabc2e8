<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_ter_sucursal" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<asp:Panel ID="pan_formulario" runat="server" DefaultButton="imbGuardar">
<asp:HiddenField ID="hddEstadoFormulario" runat="server" />
<asp:Label ID="lbl_estadoFormulario" runat="server" CssClass="lbl" />
<asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" Text="Ayuda" />
<ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" />
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_sucursal" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_sucursal" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_sucursal" runat="server" ControlToValidate="txt_sucursal" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" />
            <samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_sucursal_codigo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_sucursal_codigo" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_sucursal_codigo" runat="server" ControlToValidate="txt_sucursal_codigo" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_codigorecursiva" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_codigorecursiva" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_tercero" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tercero" runat="server" a_str_tabla="ter_tercero" a_bol_postBack="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_listaprecios" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_listaprecios" runat="server" a_str_tabla="cat_listaPrecio" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_zona" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_zona" runat="server" a_str_tabla="gen_zona" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_usuario_asesor" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_usuario_asesor" runat="server" a_str_tabla="seg_usuario" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_usuario_tecnico" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_usuario_tecnico" runat="server" a_str_tabla="seg_usuario" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_contacto" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_contacto" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_telefono" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_telefono" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_telefono" runat="server" ControlToValidate="txt_telefono" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_Fax" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_Fax" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_Email" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_Email" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_Direccion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_Direccion" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_Direccion" runat="server" ControlToValidate="txt_Direccion" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_estadoTercero" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_estadoTercero" runat="server" a_str_tabla="ter_estadoTercero" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_sucursales" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_paraVenta" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_paraVenta" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_paraVenta" runat="server" ControlToValidate="rbl_paraVenta" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_paraSoporte" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_paraSoporte" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_paraSoporte" runat="server" ControlToValidate="rbl_paraSoporte" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_paraAlquiler" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_paraAlquiler" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_paraAlquiler" runat="server" ControlToValidate="rbl_paraAlquiler" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
</table>
<asp:ValidationSummary ID="vlsFormulario" runat="server" ValidationGroup="form" CssClass="vld" />
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/images/botones/guardar.gif" ValidationGroup="form" />
<uc1:bocadillo ID="Bocadillo" runat="server" />
</asp:Panel>
