<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_doc_documento_ot" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<%@ Register Src="~/controles/equ/equ_documentosCurso.ascx" TagName="documentosCurso" TagPrefix="uc1" %>
<asp:Panel ID="pan_formulario" runat="server" DefaultButton="imbGuardar">
<asp:HiddenField ID="hddEstadoFormulario" runat="server" />
<asp:Label ID="lbl_estadoFormulario" runat="server" CssClass="lbl" />
<asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" Text="Ayuda" />
<ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" />
<table class="tbl_general">
    <tr><td class="td_tituloCampo"></td>
        <td class="td_campo"><asp:Label ID="lbl_documento_numero_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_documento_numero_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_documento_numero" runat="server" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero" runat="server" TargetControlID="txt_documento_numero" FilterType="Custom, Numbers" ValidChars=",." />
            <asp:TextBox ID="txt_documento_numero_bus" runat="server" Visible="false" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_documento_numero_bus" runat="server" TargetControlID="txt_documento_numero_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_subtipoDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_subtipoDocumento" runat="server" a_str_tabla="doc_subtipoDocumento" a_bol_postBack="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_documento_codigo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_documento_codigo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_fecha_fh" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_fecha_fh_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_fecha_fh_busA" runat="server" CssClass="lbl" Visible="false" />
            <samtags:FechaAvanzada ID="fec_fecha_fh" runat="server" />
            <samtags:FechaAvanzada ID="fec_fecha_fh_bus" runat="server" Visible="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_tipoServicio" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tipoServicio" runat="server" a_str_tabla="gen_tipoServicio" a_bol_postBack="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_departamentoSolicitud" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_departamentoSolicitud" runat="server" a_str_tabla="ort_departamentoSolicitud" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_usuario_coordinador" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_usuario_coordinador" runat="server" a_str_tabla="seg_usuario" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_tercero_cliente" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tercero_cliente" runat="server" a_str_tabla="ter_tercero" a_bol_postBack="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_clienteBloqueado" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_sucursal" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" a_bol_postBack="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_patch" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_sucursalBloqueado" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_equipo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_bol_postBack="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_horometro" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr id="tr_taxonomia" runat="server"><td class="td_tituloCampo"><asp:Label ID="lbl_taxonomia" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:Taxonomia ID="tax_taxonomia" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"></td>
        <td class="td_campo"><uc1:documentosCurso ID="eqSols" runat="server" Visible="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_sistema" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_sistema" runat="server" a_str_tabla="cat_sistema" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_prioridadDocumento" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_prioridadDocumento" runat="server" a_str_tabla="doc_prioridadDocumento" a_bol_postBack="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_fechaLimite_fh" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_fechaLimite_fh_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_fechaLimite_fh_busA" runat="server" CssClass="lbl" Visible="false" />
            <samtags:FechaAvanzada ID="fec_fechaLimite_fh" runat="server" />
            <samtags:FechaAvanzada ID="fec_fechaLimite_fh_bus" runat="server" Visible="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_fechaSugerida_fh" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_fechaSugerida_fh_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_fechaSugerida_fh_busA" runat="server" CssClass="lbl" Visible="false" />
            <samtags:FechaAvanzada ID="fec_fechaSugerida_fh" runat="server" />
            <samtags:FechaAvanzada ID="fec_fechaSugerida_fh_bus" runat="server" Visible="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_fechaCompromiso_fh" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_fechaCompromiso_fh_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_fechaCompromiso_fh_busA" runat="server" CssClass="lbl" Visible="false" />
            <samtags:FechaAvanzada ID="fec_fechaCompromiso_fh" runat="server" />
            <samtags:FechaAvanzada ID="fec_fechaCompromiso_fh_bus" runat="server" Visible="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_fechaGarantia_ff" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_fechaGarantia_ff_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_fechaGarantia_ff_busA" runat="server" CssClass="lbl" Visible="false" />
            <samtags:FechaAvanzada ID="fec_fechaGarantia_ff" runat="server" />
            <samtags:FechaAvanzada ID="fec_fechaGarantia_ff_bus" runat="server" Visible="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_fechaCierre_ff" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_fechaCierre_ff_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_fechaCierre_ff_busA" runat="server" CssClass="lbl" Visible="false" />
            <samtags:FechaAvanzada ID="fec_fechaCierre_ff" runat="server" />
            <samtags:FechaAvanzada ID="fec_fechaCierre_ff_bus" runat="server" Visible="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_zona" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_zona" runat="server" a_str_tabla="gen_zona" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_tercero" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tercero" runat="server" a_str_tabla="ter_tercero" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_documento_ot" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_documento_ot" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_documento_ot" runat="server" ControlToValidate="txt_documento_ot" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_ComentarioCancelada" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_ComentarioCancelada" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_Comentarios" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_Comentarios" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_trabajos" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_trabajos" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_recomendaciones" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_recomendaciones" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_compromisos" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_compromisos" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_porcentajeCliente" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_porcentajeCliente_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_porcentajeCliente_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_porcentajeCliente" runat="server" />
            <asp:TextBox ID="txt_porcentajeCliente_bus" runat="server" Visible="false" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeCliente" runat="server" TargetControlID="txt_porcentajeCliente" FilterType="Custom, Numbers" ValidChars=",." />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeCliente_bus" runat="server" TargetControlID="txt_porcentajeCliente_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_porcentajeDistribuidor" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_porcentajeDistribuidor_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_porcentajeDistribuidor_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_porcentajeDistribuidor" runat="server" />
            <asp:TextBox ID="txt_porcentajeDistribuidor_bus" runat="server" Visible="false" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeDistribuidor" runat="server" TargetControlID="txt_porcentajeDistribuidor" FilterType="Custom, Numbers" ValidChars=",." />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeDistribuidor_bus" runat="server" TargetControlID="txt_porcentajeDistribuidor_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_porcentajeFabricante" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_porcentajeFabricante_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_porcentajeFabricante_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_porcentajeFabricante" runat="server" />
            <asp:TextBox ID="txt_porcentajeFabricante_bus" runat="server" Visible="false" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeFabricante" runat="server" TargetControlID="txt_porcentajeFabricante" FilterType="Custom, Numbers" ValidChars=",." />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_porcentajeFabricante_bus" runat="server" TargetControlID="txt_porcentajeFabricante_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_segunTempario" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_segunTempario" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_distribuyeCentros" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_distribuyeCentros" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_motivoCancelacion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_motivoCancelacion" runat="server" a_str_tabla="ort_motivoCancelacion" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"></td>
        <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="busContactos" runat="server" a_str_tabla="ter_contacto" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_contacto" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_contacto" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_contacto" runat="server" ControlToValidate="txt_contacto" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_cargo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_cargo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_direccionUbicacion" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_direccionUbicacion" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_telefono" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_telefono" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_telefono" runat="server" ControlToValidate="txt_telefono" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_fax" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_fax" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_email" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_email" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_tercero_proveedor" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tercero_proveedor" runat="server" a_str_tabla="ter_tercero" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_motivoServicio" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_motivoServicio" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_diagnosticoInicial" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:TextoAvanzado ID="txt_diagnosticoInicial" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_duracionEstimada" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_duracionEstimada_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_duracionEstimada_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_duracionEstimada" runat="server" />
            <asp:TextBox ID="txt_duracionEstimada_bus" runat="server" Visible="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_reclamacionFabrica" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_reclamacionFabrica" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_id_contrato" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_contrato" runat="server" a_str_tabla="cnt_contrato" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_enTaller" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:ListaOpciones ID="rbl_enTaller" runat="server" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Sí" /><asp:ListItem Value="0" Text="No" /></samtags:ListaOpciones>
            <asp:RequiredFieldValidator ID="rfv_enTaller" runat="server" ControlToValidate="rbl_enTaller" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_estados" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_estados" runat="server" a_str_tabla="doc_estadoTipoDocumento" a_bol_postBack="false" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_separador" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr><td class="td_tituloCampo"></td>
        <td class="td_campo"><asp:TextBox ID="txt_prefijo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_mensajeNoCrear" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"></td></tr>
    <tr id="Tr1" runat="server" visible="false"><td></td></tr>
    <tr id="Tr2" runat="server" visible="false"><td></td></tr>
</table>
<asp:ValidationSummary ID="vlsFormulario" runat="server" ValidationGroup="form" CssClass="vld" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/images/botones/guardar.gif" ValidationGroup="form" />
<asp:Label ID="Label2" runat="server" CssClass="lbl" />
<asp:Label ID="Label1" runat="server" CssClass="lbl" />
<asp:HyperLink ID="lnk_nuevo" runat="server" Visible="false" />
<asp:HyperLink ID="lnk_imprimir" runat="server" Visible="false" />
<asp:HyperLink ID="lnk_editar" runat="server" Visible="false" />
<uc1:bocadillo ID="Bocadillo" runat="server" />
</asp:Panel>
