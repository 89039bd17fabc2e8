<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_doc_documento_solicitud" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<%@ Register Src="~/controles/equ/equ_documentosCurso.ascx" TagName="documentosCurso" TagPrefix="uc1" %>
<asp:Panel ID="pan_formulario" runat="server" DefaultButton="imbGuardar">
<asp:HiddenField ID="hddEstadoFormulario" runat="server" />
<asp:Label ID="lbl_estadoFormulario" runat="server" CssClass="lbl" />
<asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" Text="Ayuda" />
<ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" />
<table id="tbl_formulario" runat="server" class="tbl_general"><tr><td>
<table id="tbl" runat="server" class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_mensajeNoCrear" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"></td>
        <td class="td_campo"><asp:TextBox ID="txt_prefijo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_separador" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"></td>
        <td class="td_campo"><asp:Label ID="lbl_documento_numero_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_documento_numero_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_documento_numero" runat="server" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero" runat="server" TargetControlID="txt_documento_numero" FilterType="Custom, Numbers" ValidChars=",." />
            <asp:TextBox ID="txt_documento_numero_bus" runat="server" Visible="false" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero_bus" runat="server" TargetControlID="txt_documento_numero_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_subtipoDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_subtipoDocumento" runat="server" a_str_tabla="doc_subtipoDocumento" a_bol_postBack="true" /></td></tr>
    <tr id="Codigo" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_documento_codigo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_documento_codigo" runat="server" /></td></tr>
    <tr id="Fecha" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_fecha_fh" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_fecha_fh_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_fecha_fh_busA" runat="server" CssClass="lbl" Visible="false" />
            <samtags:FechaAvanzada ID="fec_fecha_fh" runat="server" />
            <samtags:FechaAvanzada ID="fec_fecha_fh_bus" runat="server" Visible="false" /></td></tr>
    <tr id="Prioridad" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_id_prioridadDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_prioridadDocumento" runat="server" a_str_tabla="doc_prioridadDocumento" a_bol_postBack="true" /></td></tr>
    <tr id="FLimite" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_fechaLimite_fh" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_fechaLimite_fh_bus" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_fechaLimite_fh_busA" runat="server" CssClass="lbl" Visible="false" />
            <samtags:FechaAvanzada ID="fec_fechaLimite_fh" runat="server" />
            <samtags:FechaAvanzada ID="fec_fechaLimite_fh_bus" runat="server" Visible="false" /></td></tr>
    <tr id="Fsugerida" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_fechasugerida_ff" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_fechasugerida_ff_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_fechasugerida_ff_busA" runat="server" CssClass="lbl" Visible="false" />
            <samtags:FechaAvanzada ID="fec_fechasugerida_ff" runat="server" />
            <samtags:FechaAvanzada ID="fec_fechasugerida_ff_bus" runat="server" Visible="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_fechaCierre_ff" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_fechaCierre_ff_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_fechaCierre_ff_busA" runat="server" CssClass="lbl" Visible="false" />
            <samtags:FechaAvanzada ID="fec_fechaCierre_ff" runat="server" />
            <samtags:FechaAvanzada ID="fec_fechaCierre_ff_bus" runat="server" Visible="false" /></td></tr>
    <tr id="cliente" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_id_tercero_cliente" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tercero_cliente" runat="server" a_str_tabla="ter_tercero" a_bol_postBack="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_clienteBloqueado" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr id="Sucursal" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_id_sucursal" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" a_bol_postBack="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_patch" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_sucursalBloqueado" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_equipo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_bol_postBack="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_horometro2" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_horometro" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_horometro" runat="server" /></td></tr>
    <tr id="tr_taxonomia" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_taxonomia" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:Taxonomia ID="tax_taxonomia" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"></td>
        <td class="td_campo"><uc1:documentosCurso ID="eqOts" runat="server" Visible="false" /></td></tr>
    <tr id="Zona" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_id_zona" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_zona" runat="server" a_str_tabla="gen_zona" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_contacto" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr id="Contactos" runat="server"><td class="td_tituloCampo"></td>
        <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="busContactos" runat="server" a_str_tabla="ter_contacto" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_usuarioAsignado" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_UsuarioAsignado" runat="server" a_str_tabla="seg_usuario" a_bol_postBack="false" /></td></tr>
    <tr id="Solicitante" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_solicitante" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_solicitante" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_solicitante" runat="server" ControlToValidate="txt_solicitante" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr id="Cargo" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_cargo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_cargo" runat="server" /></td></tr>
    <tr id="Direccion" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_direccion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_direccion" runat="server" /></td></tr>
    <tr id="Telefono" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_telefono" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_telefono" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_telefono" runat="server" ControlToValidate="txt_telefono" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr id="Fax" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_fax" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_fax" runat="server" /></td></tr>
    <tr id="Email" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_email" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_email" runat="server" /></td></tr>
    <tr id="Departamento" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_id_departamentoSolicitud" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_departamentoSolicitud" runat="server" a_str_tabla="ort_departamentoSolicitud" a_bol_postBack="false" /></td></tr>
    <tr id="Medio" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_id_medioSolicitud" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_medioSolicitud" runat="server" a_str_tabla="doc_medioSolicitud" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_notas" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_notas" runat="server" /></td></tr>
    <tr id="Proveedor" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_id_tercero_proveedor" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tercero_proveedor" runat="server" a_str_tabla="ter_tercero" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_solucionTelefonica" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_solucionTelefonica" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_estados" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_estados" runat="server" a_str_tabla="doc_estadoTipoDocumento" a_bol_postBack="false" /></td></tr>
    <tr id="Tr1" runat="server" visible="false"><td></td></tr>
</table>
</td></tr></table>
<asp:ValidationSummary ID="vlsFormulario" runat="server" ValidationGroup="form" CssClass="vld" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/images/botones/guardar.gif" ValidationGroup="form" />
<asp:HyperLink ID="lnk_nuevo" runat="server" Visible="false" />
<asp:HyperLink ID="lnk_imprimir" runat="server" Visible="false" />
<asp:HyperLink ID="lnk_editar" runat="server" Visible="false" />
<asp:HyperLink ID="lnk_archivar" runat="server" Visible="false" />
<asp:Label ID="Label2" runat="server" CssClass="lbl" />
<uc1:bocadillo ID="Bocadillo" runat="server" />
</asp:Panel>
