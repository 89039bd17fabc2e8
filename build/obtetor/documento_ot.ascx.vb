' Loads one doc_documento_ot record, with its base doc_documento, into this control's fields and
' lookups, and writes the fields back on save. s_enlazar fills the controls.
' Aplicacion.f_bol_registroEditable decides whether each lookup gets a selected id or a stored
' *_aux text, and whether the form opens for editing or reading. s_guardarFormulario copies the
' controls into a new or reloaded object and inserts or updates it. It then saves taxonomy,
' equipment traceability and contacts in turn, each only while the result string is still empty.
' Both methods share a_int_idRegistroSeleccionado, which s_enlazar sets and the save uses to
' choose insert or update.
Imports System.Text.RegularExpressions
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web
Imports samm_controles

Partial Public Class controles_seg_doc_documento_ot
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar for the loaded record and read only there; it picks id-based binding for
    ''' editable records and text-only display otherwise.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean
    ' Private m_int_idContrato As Integer (la propiedad de ViewState de la pieza .2 guarda el contrato)

    Protected WithEvents txt_prefijo As Global.System.Web.UI.WebControls.TextBox

    ''' <summary>
    ''' Fills every control from the record with id p_int_idRegistro; for zero or negative ids only
    ''' the client filter is set and the controls keep their current values.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim strConfig As String
        ' Reads the company's 'PermitirServicioProspecto' setting; Rows(0) needs at least one
        ' matching row, otherwise the DataTable indexer throws.
        strConfig = gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual()).Rows(0)("valor").ToString
        ' Restricts the client lookup to clients when the stored value contains "False"; an empty
        ' value or any other text also admits prospects.
        If strConfig <> "" And strConfig.Contains("False") Then
            CType(bus_tercero_cliente, samm_controles.busquedaAvanzada).a_str_filtros = "esCliente=1"
        Else
            CType(bus_tercero_cliente, samm_controles.busquedaAvanzada).a_str_filtros = "(esProspecto=1 or esCliente=1)"
        End If
        If p_int_idRegistro > 0 Then
            Dim objDocumento_ot As New doc_documento_ot(p_int_idRegistro, web.f_int_usuarioActual)
            Dim objDocumento As New doc_documento(p_int_idRegistro, web.f_int_usuarioActual)
            ' Stored before the editability check and the form-state logic below, which both
            ' depend on the selected id and uid.
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = objDocumento_ot.f_str_getUid
            'Valida si el registro es editable
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_documento.ot")
            If Not m_bol_registroEditable Then
                ' Called only for non-editable records; in that case every lookup below is shown
                ' through its *_aux text property rather than through ValorSeleccionado.
                objDocumento_ot.f_str_enlazarAuxiliares()
            End If
            txt_documento_ot.Text = objDocumento_ot.a_str_documento_ot
            txt_motivoServicio.Texto = objDocumento_ot.a_str_motivoServicio
            ' The radio lists use "1" and "0" as values; the save converts them back to Boolean.
            If objDocumento_ot.a_bol_enTaller Then
                rbl_enTaller.SelectedValue = "1"
            Else
                rbl_enTaller.SelectedValue = "0"
            End If
            txt_diagnosticoInicial.Texto = objDocumento_ot.a_str_diagnosticoInicial
            txt_contacto.Text = objDocumento_ot.a_str_contacto
            txt_cargo.Text = objDocumento_ot.a_str_cargo
            txt_telefono.Text = objDocumento_ot.a_str_telefono
            txt_fax.Text = objDocumento_ot.a_str_fax
            txt_email.Text = objDocumento_ot.a_str_email
            txt_direccionUbicacion.Texto = objDocumento_ot.a_str_direccionUbicacion
            ' The "F" format gives fixed-point with the culture's default decimals, e.g. 3.5 is
            ' shown as "3.50" under a two-decimal culture; the save parses it back with CDbl.
            txt_duracionEstimada.Text = String.Format("{0:F}", objDocumento_ot.a_dbl_duracionEstimada)
            CType(fec_fechaGarantia_ff, fechaAvanzada).FechaSeleccionada = objDocumento_ot.a_dat_fechaGarantia_ff
            CType(fec_fechaCompromiso_fh, fechaAvanzada).FechaSeleccionada = objDocumento_ot.a_dat_fechaCompromiso_fh
            txt_trabajos.Texto = objDocumento_ot.a_str_trabajos
            txt_recomendaciones.Texto = objDocumento_ot.a_str_recomendaciones
            txt_compromisos.Texto = objDocumento_ot.a_str_compromisos
            txt_reclamacionFabrica.Text = objDocumento_ot.a_str_reclamacionFabrica
            txt_porcentajeCliente.Text = String.Format("{0:F}", objDocumento_ot.a_dbl_porcentajeCliente)
            txt_porcentajeDistribuidor.Text = String.Format("{0:F}", objDocumento_ot.a_dbl_porcentajeDistribuidor)
            txt_porcentajeFabricante.Text = String.Format("{0:F}", objDocumento_ot.a_dbl_porcentajeFabricante)
            'TAXONOMIA
            tax_taxonomia.a_int_idObjeto = p_int_idRegistro

            ' The hour-meter label is only touched when equipment is set; with id 0 it keeps
            ' whatever visibility it already had.
            If objDocumento_ot.a_int_id_equipo <> 0 Then
                Dim objEquipo As New equ_equipo(objDocumento_ot.a_int_id_equipo, web.f_int_usuarioActual)
                Dim objCatalogo_Equipo As New cat_catalogo_equipo(objEquipo.a_int_id_catalogo_equipo, web.f_int_usuarioActual)

                If objCatalogo_Equipo.a_bol_manejaHorometro Then
                    lbl_horometro.Visible = True
                    ' The label shows the resource caption followed by " : " and the equipment's
                    ' current hour-meter value.
                    lbl_horometro.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "horometroActual") & " : " & objEquipo.a_dbl_horometroActual
                Else
                    lbl_horometro.Visible = False
                End If
            End If
            If objDocumento_ot.a_bol_segunTempario Then
                rbl_segunTempario.SelectedValue = "1"
            Else
                rbl_segunTempario.SelectedValue = "0"
            End If
            If objDocumento_ot.a_bol_distribuyeCentros Then
                rbl_distribuyeCentros.SelectedValue = "1"
            Else
                rbl_distribuyeCentros.SelectedValue = "0"
            End If
            If m_bol_registroEditable Then
                bus_tipoServicio.ValorSeleccionado = objDocumento_ot.a_int_id_tipoServicio
                bus_tipoServicio.a_str_texto = ""
            Else
                bus_tipoServicio.a_str_texto = objDocumento_ot.a_str_tipoServicio_aux
            End If

            If m_bol_registroEditable Then
                bus_tercero_cliente.ValorSeleccionado = objDocumento_ot.a_int_id_tercero_cliente
                bus_tercero_cliente.a_str_texto = ""
                ' Runs after the client id is assigned, so s_bus_tercero works with the loaded
                ' client.
                Me.s_bus_tercero(False)
            Else
                bus_tercero_cliente.a_str_texto = objDocumento_ot.a_str_tercero_cliente_aux
            End If
            If m_bol_registroEditable Then
                bus_sucursal.ValorSeleccionado = objDocumento_ot.a_int_id_sucursal
                bus_sucursal.a_str_texto = ""
                Me.s_bus_sucursal(False)
            Else
                bus_sucursal.a_str_texto = objDocumento_ot.a_str_sucursal_aux
            End If
            ' The branch is always loaded by id, editable or not, so the blocked-state warning
            ' appears in both modes.
            Dim objSucursal As New ter_sucursal(objDocumento_ot.a_int_id_sucursal, web.f_int_usuarioActual)
            ' A branch state id above 1 shows the warning label, made of the resource text plus
            ' the state's name, looked up with user id -1 as other lookups here do.
            If objSucursal.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(objSucursal.a_int_id_estadoTercero, -1).a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If
            If m_bol_registroEditable Then
                bus_equipo.ValorSeleccionado = objDocumento_ot.a_int_id_equipo
                bus_equipo.a_str_texto = ""
                Me.s_bus_equipo(False)
            Else
                bus_equipo.a_str_texto = objDocumento_ot.a_str_equipo_aux
            End If
            If m_bol_registroEditable Then
                bus_usuario_coordinador.ValorSeleccionado = objDocumento_ot.a_int_id_usuario_coordinador
                bus_usuario_coordinador.a_str_texto = ""
            Else
                bus_usuario_coordinador.a_str_texto = objDocumento_ot.a_str_usuario_coordinador_aux
            End If
            If m_bol_registroEditable Then
                bus_motivoCancelacion.ValorSeleccionado = objDocumento_ot.a_int_id_motivoCancelacion
                bus_motivoCancelacion.a_str_texto = ""
            Else
                bus_motivoCancelacion.a_str_texto = objDocumento_ot.a_str_motivoCancelacion_aux
            End If
            If m_bol_registroEditable Then
                bus_sistema.ValorSeleccionado = objDocumento_ot.a_int_id_sistema
                bus_sistema.a_str_texto = ""
            Else
                bus_sistema.a_str_texto = objDocumento_ot.a_str_sistema_aux
            End If
            If m_bol_registroEditable Then
                bus_departamentoSolicitud.ValorSeleccionado = objDocumento_ot.a_int_id_departamentoSolicitud
                bus_departamentoSolicitud.a_str_texto = ""
            Else
                bus_departamentoSolicitud.a_str_texto = objDocumento_ot.a_str_departamentoSolicitud_aux
            End If
            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = objDocumento_ot.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = objDocumento_ot.a_str_zona_aux
            End If
            If m_bol_registroEditable Then
                bus_contrato.ValorSeleccionado = objDocumento_ot.a_int_id_contrato
                bus_contrato.a_str_texto = ""
            Else
                bus_contrato.a_str_texto = objDocumento_ot.a_str_contrato_aux
            End If

            txt_documento_codigo.Text = objDocumento_ot.a_str_documento_codigo
            txt_documento_numero.Text = objDocumento_ot.a_int_documento_numero
            txt_prefijo.Text = objDocumento_ot.a_str_prefijo
            CType(fec_fecha_fh, fechaAvanzada).FechaSeleccionada = objDocumento_ot.a_dat_fecha_fh
            CType(fec_fechaSugerida_fh, fechaAvanzada).FechaSeleccionada = objDocumento_ot.a_dat_fechaSugerida_fh
            CType(fec_fechaCierre_ff, fechaAvanzada).FechaSeleccionada = objDocumento_ot.a_dat_fechaCierre_ff
            CType(fec_fechaLimite_fh, fechaAvanzada).FechaSeleccionada = objDocumento_ot.a_dat_fechaLimite_fh
            If m_bol_registroEditable Then
                bus_subtipoDocumento.ValorSeleccionado = objDocumento_ot.a_int_id_subtipoDocumento
                ' s_setPrefijo runs after the subtype is selected so the prefix box reflects that
                ' subtype.
                CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, True, True)
                bus_subtipoDocumento.a_str_texto = ""
            Else
                bus_subtipoDocumento.a_str_texto = objDocumento_ot.a_str_subtipoDocumento_aux
            End If
            If m_bol_registroEditable Then
                bus_tercero_proveedor.ValorSeleccionado = objDocumento_ot.a_int_id_tercero_proveedor
                bus_tercero_proveedor.a_str_texto = ""
            Else
                bus_tercero_proveedor.a_str_texto = objDocumento_ot.a_str_tercero_proveedor_aux
            End If
            If m_bol_registroEditable Then
                bus_prioridadDocumento.ValorSeleccionado = objDocumento_ot.a_int_id_prioridadDocumento
                bus_prioridadDocumento.a_str_texto = ""
            Else
                bus_prioridadDocumento.a_str_texto = objDocumento_ot.a_str_prioridadDocumento_aux
            End If

            ' Collects the ids of the document's active contacts into one comma-separated string
            ' for the multi-select lookup.
            busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & objDocumento.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto", ",")

            'Define estado del formulario dependiendo si el registro es editable o no
            If m_bol_registroEditable Then
                ' An editable record opens for editing only when the user has the matching create
                ' or edit right; any other case, and every non-editable record, opens read-only.
                If a_int_idRegistroSeleccionado = 0 And a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.edicion
                Else
                    If a_int_idRegistroSeleccionado > 0 And a_bln_puedeEditar Then
                        a_enu_estadoFormulario = enu_estadoFormulario.edicion
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.lectura
                    End If
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.lectura
            End If

            ' The state comes from the base doc_documento, not from the doc_documento_ot object.
            bus_estados.ValorSeleccionado = objDocumento.a_int_id_estadoTipoDocumento
        End If
    End Sub

    ''' <summary>
    ''' Builds the record from the controls and persists it; any failure leaves its text in
    ''' lbl_mensaje and the save button enabled.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim resultado As String = ""
        Dim objDocumento_ot As doc_documento_ot
        Dim objDocumento As doc_documento
        Dim intIdEquipoAnterior As Integer

        ' A zero id means a new record; otherwise the stored record is reloaded so fields not on
        ' the form keep their values.
        If a_int_idRegistroSeleccionado = 0 Then
            objDocumento_ot = New doc_documento_ot(web.f_int_usuarioActual)
        Else
            objDocumento_ot = New doc_documento_ot(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            ' The three percentages are copied only for existing records; an empty box stores 0,
            ' and CDbl throws on text that is not a number in the current culture.
            If txt_porcentajeCliente.Text <> "" Then
                objDocumento_ot.a_dbl_porcentajeCliente = CDbl(txt_porcentajeCliente.Text)
            Else
                objDocumento_ot.a_dbl_porcentajeCliente = 0
            End If
            If txt_porcentajeDistribuidor.Text <> "" Then
                objDocumento_ot.a_dbl_porcentajeDistribuidor = CDbl(txt_porcentajeDistribuidor.Text)
            Else
                objDocumento_ot.a_dbl_porcentajeDistribuidor = 0
            End If
            If txt_porcentajeFabricante.Text <> "" Then
                objDocumento_ot.a_dbl_porcentajeFabricante = CDbl(txt_porcentajeFabricante.Text)
            Else
                objDocumento_ot.a_dbl_porcentajeFabricante = 0
            End If
        End If
        ' Remembers the equipment before the form overwrites it; compared after saving to decide
        ' whether traceability must be updated.
        intIdEquipoAnterior = objDocumento_ot.a_int_id_equipo

        objDocumento_ot.a_str_documento_ot = txt_documento_ot.Text
        objDocumento_ot.a_str_motivoServicio = txt_motivoServicio.Texto
        ' A VB string compared with Nothing equals the empty string, so an unselected list is
        ' skipped; "1" and "0" convert to True and False.
        If rbl_enTaller.SelectedValue <> Nothing Then
            objDocumento_ot.a_bol_enTaller = rbl_enTaller.SelectedValue
        End If
        objDocumento_ot.a_str_diagnosticoInicial = txt_diagnosticoInicial.Texto
        objDocumento_ot.a_str_contacto = txt_contacto.Text
        objDocumento_ot.a_str_cargo = txt_cargo.Text
        objDocumento_ot.a_str_telefono = txt_telefono.Text
        objDocumento_ot.a_str_fax = txt_fax.Text
        objDocumento_ot.a_str_email = txt_email.Text
        objDocumento_ot.a_str_direccionUbicacion = txt_direccionUbicacion.Texto
        ' -1 marks an empty lookup; in that case the object's existing id is left unchanged, and
        ' the same rule holds for every lookup below.
        If bus_zona.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_zona = bus_zona.ValorSeleccionado
        End If
        If txt_duracionEstimada.Text <> "" Then
            objDocumento_ot.a_dbl_duracionEstimada = CDbl(txt_duracionEstimada.Text)
        Else
            objDocumento_ot.a_dbl_duracionEstimada = 0
        End If
        ' Empty date boxes leave the object's date untouched instead of clearing it.
        If fec_fechaGarantia_ff.Texto <> "" Then
            objDocumento_ot.a_dat_fechaGarantia_ff = CType(fec_fechaGarantia_ff, fechaAvanzada).FechaSeleccionada
        End If
        If fec_fechaCompromiso_fh.Texto <> "" Then
            objDocumento_ot.a_dat_fechaCompromiso_fh = CType(fec_fechaCompromiso_fh, fechaAvanzada).FechaSeleccionada
        End If
        objDocumento_ot.a_str_trabajos = txt_trabajos.Texto
        objDocumento_ot.a_str_recomendaciones = txt_recomendaciones.Texto
        objDocumento_ot.a_str_compromisos = txt_compromisos.Texto
        objDocumento_ot.a_str_reclamacionFabrica = txt_reclamacionFabrica.Text
        If rbl_segunTempario.SelectedValue <> Nothing Then
            objDocumento_ot.a_bol_segunTempario = rbl_segunTempario.SelectedValue
        End If
        If rbl_distribuyeCentros.SelectedValue <> Nothing Then
            objDocumento_ot.a_bol_distribuyeCentros = rbl_distribuyeCentros.SelectedValue
        End If
        If bus_tipoServicio.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_tipoServicio = bus_tipoServicio.ValorSeleccionado
        End If
        If bus_equipo.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_equipo = bus_equipo.ValorSeleccionado
        End If
        If bus_usuario_coordinador.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_usuario_coordinador = bus_usuario_coordinador.ValorSeleccionado
        End If
        If bus_motivoCancelacion.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_motivoCancelacion = bus_motivoCancelacion.ValorSeleccionado
        End If
        If bus_sucursal.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        End If
        If bus_sistema.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_sistema = bus_sistema.ValorSeleccionado
        End If
        If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_departamentoSolicitud = bus_departamentoSolicitud.ValorSeleccionado
        End If
        If bus_contrato.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_contrato = bus_contrato.ValorSeleccionado
        End If

        ' Loaded with the current id (0 for a new record) and handed to s_almacenarCMM after an
        ' update.
        objDocumento = New doc_documento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        objDocumento_ot.a_str_documento_codigo = txt_documento_codigo.Text
        If txt_documento_numero.Text <> "" Then
            objDocumento_ot.a_int_documento_numero = CInt(txt_documento_numero.Text)
        End If
        ' The prefix always comes from the selected subtype, whatever the prefix box holds, and is
        ' written back to the box.
        objDocumento_ot.a_str_prefijo = New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1).a_str_prefijo
        txt_prefijo.Text = objDocumento_ot.a_str_prefijo
        If fec_fecha_fh.Texto <> "" Then
            ' A date later than now stops the save: e.g. tomorrow's date shows fechaInvalida and
            ' exits before anything is inserted or updated.
            If CType(fec_fecha_fh, fechaAvanzada).FechaSeleccionada <= Now() Then
                objDocumento_ot.a_dat_fecha_fh = CType(fec_fecha_fh, fechaAvanzada).FechaSeleccionada
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                Exit Sub
            End If
        End If
        If fec_fechaSugerida_fh.Texto <> "" Then
            objDocumento_ot.a_dat_fechaSugerida_fh = CType(fec_fechaSugerida_fh, fechaAvanzada).FechaSeleccionada
        End If
        If fec_fechaCierre_ff.Texto <> "" Then
            objDocumento_ot.a_dat_fechaCierre_ff = CType(fec_fechaCierre_ff, fechaAvanzada).FechaSeleccionada
        End If
        If fec_fechaLimite_fh.Texto <> "" Then
            objDocumento_ot.a_dat_fechaLimite_fh = CType(fec_fechaLimite_fh, fechaAvanzada).FechaSeleccionada
        End If
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        End If
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
        End If
        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
        End If
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            objDocumento_ot.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
        End If
        Dim equipoConsultaDocumento As New equ_equipo(objDocumento_ot.a_int_id_equipo, -1)

        ' Replaces the code read from txt_documento_ot with one built from the equipment's serial
        ' and name and the displayed branch and client texts.
        objDocumento_ot.a_str_documento_ot = OT.f_str_CMMOT(equipoConsultaDocumento.a_str_equipo_serial, equipoConsultaDocumento.a_str_equipo, _
                                                            bus_sucursal.TextoSeleccionado, bus_tercero_cliente.TextoSeleccionado)

        If a_int_idRegistroSeleccionado = 0 Then
            ' New records start in the initial state of their subtype, take the contract kept by
            ' m_int_idContrato, and, when "src" is given, link to that source document.
            objDocumento_ot.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(objDocumento_ot.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
            objDocumento_ot.a_int_id_contrato = m_int_idContrato
            If Request.QueryString("src") <> "" Then
                objDocumento_ot.a_int_id_documento = CInt(Request.QueryString("src"))
            End If
            Dim objDocumentoAnterior As doc_documento
            ' With no "src" this loads id 0; its subtype and state feed the flow check below.
            objDocumentoAnterior = New doc_documento(objDocumento_ot.a_int_id_documento, web.f_int_usuarioActual)
            ' With a "vst" parameter the record is inserted, creation actions run with zero ids,
            ' the record is reloaded to show its assigned number, and the visit record is linked
            ' to the new id.
            If Request.QueryString("vst") <> "" Then
                resultado = objDocumento_ot.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
                If resultado = "" Then resultado = FormularioDocumento.f_str_accionesAlCrearDocumento(0, objDocumento_ot.a_int_id, 0)
                If resultado = "" Then
                    objDocumento_ot = New doc_documento_ot(objDocumento_ot.a_int_id, web.f_int_usuarioActual)
                    txt_documento_numero.Text = objDocumento_ot.a_int_documento_numero
                    Dim objVisita As New cnt_visitaFija(Request.QueryString("vst"), web.f_int_usuarioActual)
                    objVisita.a_int_id_documento_ot = objDocumento_ot.a_int_id
                    resultado = objVisita.f_strActualizar(Nothing)
                End If
            Else 'inserta un nuevo registro y así mismo inserta los items conforme al documento anterior
                Dim validaReplicarItemsEnFlujoDocumento As enu_replicarItems
                ' Checks whether a document flow exists from the previous document's subtype and
                ' state to the new subtype; noExiste blocks the insert with errorFlujoDocumento.
                validaReplicarItemsEnFlujoDocumento = Documento.f_int_validaReplicarItemsEnFlujoDocumento(objDocumentoAnterior.a_int_id_subtipoDocumento, objDocumentoAnterior.a_int_id_estadoTipoDocumento, objDocumento_ot.a_int_id_subtipoDocumento, web.f_str_empresaActual("doc_flujoDocumento"))
                If validaReplicarItemsEnFlujoDocumento <> enu_replicarItems.noExiste Then
                    resultado = objDocumento_ot.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
                    If resultado = "" Then
                        Dim documentoNumero As Integer
                        ' documentoNumero starts at 0 and whatever value it holds after the call
                        ' is shown as the document number.
                        resultado = FormularioDocumento.f_str_accionesAlCrearDocumento(a_int_idRegistroDuplicar, objDocumento_ot.a_int_id, documentoNumero)
                        txt_documento_numero.Text = documentoNumero
                    End If
                Else
                    resultado = Resources.res_mensajes.errorFlujoDocumento
                End If
            End If
        Else
            ' Existing records are updated; s_almacenarCMM then receives the base document and the
            ' current result.
            resultado = objDocumento_ot.f_strActualizar(Nothing)
            'Cuando guarda un documento establece valores auxiliares copiando desde los maestros
            s_almacenarCMM(objDocumento, resultado)
        End If
        'Taxonomía
        If resultado = "" And tr_taxonomia.Visible = True Then
            ' Taxonomy is saved only after a successful save and only when its row is visible.
            Dim objTaxonomia As New samm_logica.Taxonomia
            resultado = objTaxonomia.f_str_guardarTaxonomia(tax_taxonomia.a_str_idRegistroSeleccionadoTaxonomia, "doc_documento.ot", objDocumento_ot.a_int_id, web.f_int_usuarioActual, web.f_str_licencia(True), web.f_str_empresaActual)
        End If
        ' Trace: equipment 5 changed to 8 with no earlier error triggers a traceability update
        ' with equipment 8 and the current branch; unchanged equipment skips it.
        If intIdEquipoAnterior <> objDocumento_ot.a_int_id_equipo And resultado = "" Then
            resultado = Equipo.f_str_actualizarTrazabilidadDocumento(objDocumento_ot.a_int_id, objDocumento_ot.a_int_id_equipo, objDocumento_ot.a_int_id_sucursal, web.f_str_empresaActual("equ_trazabilidad"), web.f_str_licencia(True), web.f_int_usuarioActual)
        End If
        ' Contacts are rewritten only when the list is non-empty; an empty selection makes no
        ' call, so stored contacts stay as they were.
        If resultado = "" And busContactos.ValorSeleccionado <> "" Then
            Dim objDocumento_contacto As New doc_documento_contacto(web.f_int_usuarioActual)
            resultado = objDocumento_contacto.f_str_actualizarXdocumento(Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), objDocumento_ot.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))
        End If
        ' Every step above runs only while resultado is empty, so the first failing step's text is
        ' the one shown here.
        If resultado <> "" Then
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & resultado
        Else
            ' Differs only after an insert, when the id changes from 0 to the new record's id.
            If a_int_idRegistroSeleccionado <> objDocumento_ot.a_int_id Then
                a_int_idRegistroSeleccionado = objDocumento_ot.a_int_id
                ' "nx" must be letters, digits or underscores only before it is placed in the
                ' script that passes the new id to the opener window's s_busquedaAvanzada_<nx>
                ' function and closes this window.
                If Request.QueryString("nx") <> "" AndAlso Regex.IsMatch(Request.QueryString("nx"), "^\w+$") Then
                    CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" + a_int_idRegistroSeleccionado.ToString + "','s_busquedaAvanzada_" + Request.QueryString("nx") + "()');window.close()", False)
                End If
                s_cambiarEstadoControles()
            End If
        End If
        ' On success the document links are shown and the save button is disabled, so the same
        ' form cannot be saved twice.
        If resultado = "" Then
            s_mostrarLinks(objDocumento_ot.a_int_id)
            Me.imbGuardar.Enabled = False
        End If

    End Sub

End Class
