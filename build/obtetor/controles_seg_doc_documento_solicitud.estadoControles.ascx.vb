' Drives a service-request form control through three display states keyed on
' a_enu_estadoFormulario. The block for 2 locks the fields with _blo styles. The block for 1
' clears the form and switches to _bus search styles, and the block for 0 restores plain styles
' and prepares editing through s_controlesEdicion. s_enlazar loads a stored record into the
' controls and then picks the state itself: editable records show lookup ids, other records show
' auxiliary display text. s_cambiarEstadoControles only reads the state value, so the state must
' be set before it runs for the matching styles to appear.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports samm_controles.busquedaAvanzada
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica.Miscelanea
Imports samm_web.web
Imports System.Web.HttpServerUtility
Imports samm_web
Imports samm_web.FormularioDocumento
Partial Public Class controles_seg_doc_documento_solicitud
    Inherits formularioASCX

    ''' <summary>
    ''' The base restyling runs first. The three If blocks then test the state one after another, so
    ''' one block applies for 0, 1 or 2 and none for any other value. The subtype, priority and
    ''' closing-date steps after the blocks run whatever the state is.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Read-only state: lookups get the _blo suffix, text and date boxes their _blo classes,
        ' the status lookup is disabled, and number, prefix and separator take the
        ' lbl_docResaltado class.
        If Me.a_enu_estadoFormulario = 2 Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            CType(Me.bus_departamentoSolicitud, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(Me.bus_medioSolicitud, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(Me.bus_equipo, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(Me.bus_sucursal, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(Me.bus_zona, samm_controles.busquedaAvanzada).CssClass = "_blo"

            Me.txt_cargo.CssClass = "txt_formulario_blo"
            Me.txt_direccion.CssClass = "txt_formulario_blo"
            Me.fec_fecha_fh.CssClass = "txt_fecha_blo"
            Me.fec_fecha_fh.CssClassHora = "txt_hora_blo"
            Me.fec_fechasugerida_ff.CssClass = "txt_fecha_blo"
            Me.fec_fechaLimite_fh.CssClass = "txt_fecha_blo"
            Me.fec_fechaLimite_fh.CssClassHora = "txt_hora_blo"
            Me.txt_horometro.CssClass = "txt_formulario_blo"
            CType(Me.bus_UsuarioAsignado, samm_controles.busquedaAvanzada).CssClass = "_blo"
            Me.fec_fechasugerida_ff.CssClassHora = "txt_hora_blo"
            Me.txt_email.CssClass = "txt_formulario_blo"
            Me.txt_fax.CssClass = "txt_formulario_blo"
            Me.txt_telefono.CssClass = "txt_formulario_blo"
            Me.txt_solicitante.CssClass = "txt_formulario_blo"
            Me.txt_notas.CssClass = "txt_formulario_blo"
            Me.fec_fechaCierre_ff.CssClass = "txt_fecha_blo"
            Me.fec_fechaCierre_ff.CssClassHora = "txt_hora_blo"
            Me.rbl_solucionTelefonica.CssClass = "rbl_blo"
            Me.txt_documento_codigo.CssClass = "txt_formulario_blo"
            CType(Me.bus_subtipoDocumento, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(Me.bus_tercero_cliente, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(Me.bus_tercero_proveedor, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(Me.bus_prioridadDocumento, samm_controles.busquedaAvanzada).CssClass = "_blo"
            ' Postback is switched off here, but the common step after the state blocks turns
            ' subtype postback back on, so in effect only the priority lookup stays without
            ' postback.
            Me.bus_subtipoDocumento.a_bol_postBack = False
            Me.bus_prioridadDocumento.a_bol_postBack = False
            CType(Me.bus_estados, samm_controles.busquedaAvanzada).CssClass = "_blo"
            Me.bus_estados.a_bol_deshabilitar = True
            Me.txt_documento_numero.CssClass = "lbl_docResaltado"
            Me.txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
            ' The read-only and search states both pass &sol=1 to the equipment lookup; the edit
            ' state leaves whatever value it already had.
            bus_equipo.a_str_parametros = "&sol=1"
            tax_taxonomia.Visible = True
            tax_taxonomia.CssClass = "_blo"
            lbl_taxonomia.Visible = True


        End If
        ' Search state: s_limpiarControles runs first so values from a loaded record are not
        ' carried into the search fields. Every field then gets a _bus class, and the status
        ' lookup is enabled.
        If Me.a_enu_estadoFormulario = 1 Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            ' s_limpiarControles has already set this flag to False just above, so this line only
            ' repeats it.
            bus_sucursal.a_bol_recursivoTodoelArbol = False
            CType(Me.bus_departamentoSolicitud, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(Me.bus_medioSolicitud, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(Me.bus_equipo, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(Me.bus_sucursal, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(Me.bus_zona, samm_controles.busquedaAvanzada).CssClass = "_bus"

            Me.txt_cargo.CssClass = "txt_formulario_bus"
            CType(Me.bus_UsuarioAsignado, samm_controles.busquedaAvanzada).CssClass = "_bus"
            Me.txt_direccion.CssClass = "txt_formulario_bus"
            Me.fec_fecha_fh.CssClass = "txt_fecha_bus"
            Me.fec_fecha_fh.CssClassHora = "txt_hora_bus"
            Me.fec_fechasugerida_ff.CssClass = "txt_fecha_bus"
            Me.fec_fechasugerida_ff.CssClassHora = "txt_hora_bus"
            Me.fec_fechaLimite_fh.CssClass = "txt_fecha_bus"
            Me.fec_fechaLimite_fh.CssClassHora = "txt_hora_bus"
            Me.txt_email.CssClass = "txt_formulario_bus"
            Me.txt_fax.CssClass = "txt_formulario_bus"
            Me.txt_telefono.CssClass = "txt_formulario_bus"
            Me.txt_solicitante.CssClass = "txt_formulario_bus"
            Me.txt_notas.CssClass = "txt_formulario_bus"
            Me.fec_fechaCierre_ff.CssClass = "txt_fecha_bus"
            Me.fec_fechaCierre_ff.CssClassHora = "txt_hora_bus"
            Me.rbl_solucionTelefonica.CssClass = "rbl_bus"
            Me.txt_documento_codigo.CssClass = "txt_formulario_bus"
            CType(Me.bus_subtipoDocumento, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(Me.bus_tercero_cliente, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(Me.bus_tercero_proveedor, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(Me.bus_prioridadDocumento, samm_controles.busquedaAvanzada).CssClass = "_bus"
            Me.bus_prioridadDocumento.a_bol_postBack = False
            Me.bus_subtipoDocumento.a_bol_postBack = False
            bus_estados.a_bol_deshabilitar = False
            CType(Me.bus_estados, samm_controles.busquedaAvanzada).CssClass = "_bus"
            Me.txt_documento_numero.CssClass = "txt_entero_bus"
            Me.txt_prefijo.CssClass = "txt_formulario_bus"
            ' The separator falls back to the plain lbl class here, while number and prefix use
            ' search input classes.
            lbl_separador.CssClass = "lbl"
            bus_equipo.a_str_parametros = "&sol=1"
            tax_taxonomia.CssClass = "_bus"
            ' Taxonomy and hour-meter fields are hidden while searching; the read-only and edit
            ' blocks make the taxonomy visible again.
            tax_taxonomia.Visible = False
            lbl_taxonomia.Visible = False
            Me.txt_horometro.Visible = False
            Me.lbl_horometro.Visible = False
            ' An empty filter followed by a rebind lets the equipment search list all equipment,
            ' whereas the edit state binds only equipment marked active.
            CType(Me.bus_equipo, samm_controles.busquedaAvanzada).a_str_filtros = ""
            bus_equipo.s_enlazar()
        End If
        ' Edit state: s_controlesEdicion runs first to set defaults, validation and bindings. The
        ' classes are then reset, and the status lookup stays disabled.
        If Me.a_enu_estadoFormulario = 0 Then
            s_controlesEdicion()
            s_ocultarControlesBusqueda()

            ' Lookups get an empty class and text and date boxes get the base class names without
            ' any suffix.
            CType(Me.bus_UsuarioAsignado, samm_controles.busquedaAvanzada).CssClass = ""
            CType(Me.bus_departamentoSolicitud, samm_controles.busquedaAvanzada).CssClass = ""
            CType(Me.bus_medioSolicitud, samm_controles.busquedaAvanzada).CssClass = ""
            CType(Me.bus_equipo, samm_controles.busquedaAvanzada).CssClass = ""
            CType(Me.bus_sucursal, samm_controles.busquedaAvanzada).CssClass = ""
            CType(Me.bus_zona, samm_controles.busquedaAvanzada).CssClass = ""

            Me.txt_cargo.CssClass = "txt_formulario"
            Me.txt_direccion.CssClass = "txt_formulario"
            Me.fec_fecha_fh.CssClass = "txt_fecha"
            Me.fec_fecha_fh.CssClassHora = "txt_hora"
            Me.fec_fechasugerida_ff.CssClass = "txt_fecha"
            Me.fec_fechasugerida_ff.CssClassHora = "txt_hora"
            Me.fec_fechaLimite_fh.CssClass = "txt_fecha"
            Me.fec_fechaLimite_fh.CssClassHora = "txt_hora"
            Me.txt_email.CssClass = "txt_formulario"
            Me.txt_fax.CssClass = "txt_formulario"
            Me.txt_telefono.CssClass = "txt_formulario"
            Me.txt_solicitante.CssClass = "txt_formulario"
            Me.txt_notas.CssClass = "txt_formulario"
            Me.fec_fechaCierre_ff.CssClass = "txt_fecha"
            Me.fec_fechaCierre_ff.CssClassHora = "txt_hora"
            Me.rbl_solucionTelefonica.CssClass = "rbl"
            Me.txt_documento_codigo.CssClass = "txt_formulario"
            CType(Me.bus_subtipoDocumento, samm_controles.busquedaAvanzada).CssClass = ""
            CType(Me.bus_tercero_cliente, samm_controles.busquedaAvanzada).CssClass = ""
            CType(Me.bus_tercero_proveedor, samm_controles.busquedaAvanzada).CssClass = ""
            CType(Me.bus_prioridadDocumento, samm_controles.busquedaAvanzada).CssClass = ""
            CType(Me.bus_estados, samm_controles.busquedaAvanzada).CssClass = ""
            Me.bus_estados.a_bol_deshabilitar = True
            Me.txt_documento_numero.CssClass = "lbl_docResaltado"
            Me.txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"
            tax_taxonomia.Visible = True
            tax_taxonomia.CssClass = ""
            lbl_taxonomia.Visible = True
            ' The filter is set before s_enlazar so the rebind uses it; only equipment whose
            ' active flag is 'True' can be picked while editing.
            CType(Me.bus_equipo, samm_controles.busquedaAvanzada).a_str_filtros = "equ_estadoEquipo_activo='True'"
            bus_equipo.s_enlazar()
        End If
        ' Every 'return' and every 'false;' is stripped from the client drop-change script, so the
        ' script no longer returns false. Together with postback being switched on, this applies
        ' in every state. Example: 'doX(); return false;' becomes 'doX();  '.
        bus_subtipoDocumento.a_str_onClientDropChange = Me.bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "")
        Me.bus_subtipoDocumento.a_bol_postBack = True
        ' A selected subtype (id above 0) narrows the priority lookup to the priority ids linked
        ' to that subtype, wrapped as ' id in (... )'. If no priorities are linked, the temporary
        ' filter is left as it was, and the lookup is re-bound either way.
        If Me.bus_subtipoDocumento.ValorSeleccionado > 0 Then
            'harcer validaciones para saber si hay prioridades para el subtipo de documento
            Dim dttSubtipoDoc_prioridad As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual())
            If dttSubtipoDoc_prioridad.Rows.Count > 0 Then
                CType(Me.bus_prioridadDocumento, samm_controles.busquedaAvanzada).a_str_filtroTemporal = " id in (" & f_str_campoToComas(dttSubtipoDoc_prioridad, "id_prioridadDocumento", ",") & " )"
            End If
            bus_prioridadDocumento.s_enlazar()
        End If
        s_esconderCampoFechaCierre()
    End Sub
    ''' <summary>
    ''' An existing record (id not 0) only gets its creation date locked. A new record gets a
    ''' subtype filter and default values. Both paths then mark subtype, limit and suggested dates,
    ''' medium, client, branch and taxonomy as required in the 'form' validation group and bind
    ''' those lookups after the settings are in place.
    ''' </summary>
    Public Sub s_controlesEdicion()
        ' The prefix box is always read-only while editing; its client id is handed to the subtype
        ' lookup further down.
        txt_prefijo.ReadOnly = True
        Dim dttSubTdocumentos As DataTable
        If Not (Me.a_int_idRegistroSeleccionado = 0) Then
            fec_fecha_fh.a_bol_deshabilitar = True
        Else
            'Cargar preferencias
            If Me.Request.QueryString("src") <> "" Then
                ' When the 'src' query string holds a value, s_precargarInfo is called and the
                ' role-based subtype filter and default subtype below are skipped.
                s_precargarInfo()
            Else
                ' Looks up the active subtypes of document type 1 granted to the current role. If
                ' any exist, the subtype lookup is limited to those; if none, every type-1 subtype
                ' is offered. Example: a role granted only subtypes 4 and 9 sees those two, while
                ' a role with no grants sees all of type 1.
                Dim dttSubTDoc As DataTable = seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos(
                                                                                "active = 1 and id_perfil = " & web.f_str_rolActual() &
                                                                                " and  id_subtipoDocumento in (" &
                                                                                    "select id from doc_subtipoDocumento " &
                                                                                        "where id_tipoDocumento = " & 1 &
                                                                                    ")", "", "",
                                                                                    web.f_str_empresaActual())
                If dttSubTDoc.Rows.Count > 0 Then
                    CType(Me.bus_subtipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id_tipoDocumento=" & 1 & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual() & " and active = 1) "
                Else
                    CType(Me.bus_subtipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id_tipoDocumento=" & 1
                End If
                ' The default subtype for type 1 is selected after the filter is set, so the later
                ' subtype bind has both in place.
                Me.bus_subtipoDocumento.ValorSeleccionado = f_int_subtipoPredeterminado(1)
            End If

            ' New-record defaults are applied whether or not s_precargarInfo ran: medium id 1, the
            ' date from f_dta_fechaConfigurada with the date field left editable, and the
            ' linked-document control reset to equipment -1 and re-bound.
            Me.bus_medioSolicitud.ValorSeleccionado = 1
            CType(Me.fec_fecha_fh, samm_controles.fechaAvanzada).FechaSeleccionada = web.f_dta_fechaConfigurada()
            fec_fecha_fh.a_bol_deshabilitar = False
            CType(Me.eqOts, lnk_Documento).a_ind_idEquipo = -1
            Me.eqOts.s_enlazar()
        End If

        ' These subtype settings must be in place before the s_enlazar call below for the bind to
        ' use them.
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = Me.txt_prefijo.ClientID
        CType(Me.bus_subtipoDocumento, samm_controles.busquedaAvanzada).a_str_grupoValidacion = "form"
        Me.bus_subtipoDocumento.a_bln_obligatorio = True

        Me.bus_subtipoDocumento.s_enlazar()

        ''fecha limite
        Me.fec_fechaLimite_fh.a_str_grupoValidacion = "form"
        Me.fec_fechaLimite_fh.a_bln_obligatorio = True

        ''fecha sugerida
        Me.fec_fechasugerida_ff.a_str_grupoValidacion = "form"
        Me.fec_fechasugerida_ff.a_bln_obligatorio = True

        ''medio solicitud
        CType(Me.bus_medioSolicitud, samm_controles.busquedaAvanzada).a_str_grupoValidacion = "form"
        Me.bus_medioSolicitud.a_bln_obligatorio = True

        Me.bus_medioSolicitud.s_enlazar()

        ''tercero cliente
        CType(Me.bus_tercero_cliente, samm_controles.busquedaAvanzada).a_str_grupoValidacion = "form"
        Me.bus_tercero_cliente.a_bln_obligatorio = True

        ''Sucursal
        CType(Me.bus_sucursal, samm_controles.busquedaAvanzada).a_str_grupoValidacion = "form"
        Me.bus_sucursal.a_bln_obligatorio = True


        Me.bus_tercero_cliente.s_enlazar()

        Me.bus_sucursal.s_enlazar()

        Me.bus_prioridadDocumento.s_enlazar()

        s_habilitarCalculoFechaLimite()

        ''Taxonomia
        CType(Me.tax_taxonomia, samm_controles.taxonomia).a_str_grupoValidacion = "form"
        Me.tax_taxonomia.a_bln_obligatorio = True
        Me.tax_taxonomia.s_enlazar()

        ' Requester details come from the record id, chosen subtype and current user. A Nothing or
        ' empty result leaves name, position and email unchanged. Only the first row is read, and
        ' CStr throws on a DBNull value, so those three columns are expected to hold values.
        dttSubTdocumentos = Documento.f_str_cargarSolicitante(Me.a_int_idRegistroSeleccionado, Me.bus_subtipoDocumento.ValorSeleccionado, web.f_int_usuarioActual(), web.f_str_empresaActual("seg_usuario"))
        If Not dttSubTdocumentos Is Nothing Then
            If dttSubTdocumentos.Rows.Count > 0 Then
                txt_solicitante.Text = CStr(dttSubTdocumentos.Rows(0)("nombre"))
                txt_cargo.Text = CStr(dttSubTdocumentos.Rows(0)("seg_cargo_cargo"))
                txt_email.Text = CStr(dttSubTdocumentos.Rows(0)("email"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the form to blank; the search state calls it before restyling. Lookups use s_limpiar,
    ''' dates are set to Nothing, and direccion and notas are cleared through their Texto property.
    ''' The equipment lookup and linked-document control are re-bound after clearing, the latter
    ''' with equipment -1 as for a new record.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        Me.bus_departamentoSolicitud.s_limpiar()
        Me.bus_medioSolicitud.s_limpiar()
        Me.bus_equipo.s_limpiar()
        Me.bus_sucursal.s_limpiar()
        Me.bus_zona.s_limpiar()
        Me.bus_estados.s_limpiar()
        CType(Me.fec_fecha_fh, samm_controles.fechaAvanzada).FechaSeleccionada = Nothing
        CType(Me.fec_fechasugerida_ff, samm_controles.fechaAvanzada).FechaSeleccionada = Nothing
        CType(Me.fec_fechaLimite_fh, samm_controles.fechaAvanzada).FechaSeleccionada = Nothing
        Me.txt_email.Text = ""
        Me.txt_fax.Text = ""
        Me.txt_telefono.Text = ""
        Me.txt_solicitante.Text = ""
        Me.txt_cargo.Text = ""
        Me.txt_direccion.Texto = ""
        Me.txt_notas.Texto = ""
        CType(Me.fec_fechaCierre_ff, samm_controles.fechaAvanzada).FechaSeleccionada = Nothing
        Me.rbl_solucionTelefonica.SelectedValue = Nothing
        Me.txt_documento_codigo.Text = ""
        Me.bus_equipo.s_enlazar()
        lbl_horometro.Text = ""
        Me.bus_subtipoDocumento.s_limpiar()
        Me.bus_tercero_cliente.s_limpiar()
        Me.bus_tercero_proveedor.s_limpiar()
        Me.bus_prioridadDocumento.s_limpiar()
        Me.txt_documento_numero.Text = ""
        Me.txt_prefijo.Text = ""
        ' Contacts are cleared with an empty comma list, the same form in which s_enlazar fills
        ' them.
        Me.busContactos.ValorSeleccionado = ""
        Me.bus_UsuarioAsignado.s_limpiar()
        CType(Me.eqOts, lnk_Documento).a_ind_idEquipo = -1
        Me.eqOts.s_enlazar()
        Me.bus_sucursal.a_bol_recursivoTodoelArbol = False
        Me.lbl_patch.Text = ""
        Me.lbl_clienteBloqueado.Text = ""
        Me.lbl_sucursalBloqueado.Text = ""
        Me.tax_taxonomia.s_limpiar()
    End Sub


    ''' <summary>
    ''' After the base focus, focus goes to the subtype lookup's client id, making the subtype the
    ''' first field the user lands on.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(Me.bus_subtipoDocumento.a_str_clientID)
    End Sub
    ''' <summary>
    ''' Loads one stored request into the controls and chooses the form state. The client filter is
    ''' set for any id; ids of zero or less change nothing else.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Reads the 'PermitirServicioProspecto' setting of the 'documentos' module for the current
        ' company. A value containing 'False' limits the client lookup to clients, and any other
        ' value, including empty, also admits prospects. Example: 'False' gives esCliente=1 and
        ' 'True' gives (esProspecto=1 or esCliente=1).
        Dim str_modulo As String = gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0)("valor").ToString
        If str_modulo <> "" And str_modulo.Contains("False") Then
            CType(Me.bus_tercero_cliente, samm_controles.busquedaAvanzada).a_str_filtros = "esCliente=1"
        Else
            CType(Me.bus_tercero_cliente, samm_controles.busquedaAvanzada).a_str_filtros = "(esProspecto=1 or esCliente=1)"
        End If
        If p_int_idRegistro > 0 Then
            ' Two objects are loaded for the same id. The request object supplies most fields, and
            ' the general document object supplies the id for contacts and the status.
            Dim v_obj_documentoSolicitud As doc_documento_solicitud = New doc_documento_solicitud(p_int_idRegistro, web.f_int_usuarioActual) 'Cargar los datos del documento
            Dim v_obj_doc As doc_documento = New doc_documento(p_int_idRegistro, web.f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = v_obj_documentoSolicitud.f_str_getUid
            ' Editability comes from the record's uid and the 'doc_documento.solicitud' key and
            ' drives every paired block below. Editable records set lookup ids and clear any
            ' display text. Other records call f_str_enlazarAuxiliares first and show the
            ' auxiliary texts instead of ids.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_documento.solicitud")

            If Not m_bol_registroEditable Then
                v_obj_documentoSolicitud.f_str_enlazarAuxiliares()
            End If
            If m_bol_registroEditable Then
                Me.bus_departamentoSolicitud.ValorSeleccionado = v_obj_documentoSolicitud.a_int_id_departamentoSolicitud
                Me.bus_departamentoSolicitud.a_str_texto = ""
            Else
                Me.bus_departamentoSolicitud.a_str_texto = v_obj_documentoSolicitud.a_str_departamentoSolicitud_aux
            End If

            If m_bol_registroEditable Then
                Me.bus_medioSolicitud.ValorSeleccionado = v_obj_documentoSolicitud.a_int_id_medioSolicitud
                Me.bus_medioSolicitud.a_str_texto = ""
            Else
                Me.bus_medioSolicitud.a_str_texto = v_obj_documentoSolicitud.a_str_medioSolicitud_aux
            End If

            If m_bol_registroEditable Then
                Me.bus_tercero_cliente.ValorSeleccionado = v_obj_documentoSolicitud.a_int_id_tercero_cliente
                Me.bus_tercero_cliente.a_str_texto = ""
                s_bus_tercero(False)
            Else
                Me.bus_tercero_cliente.a_str_texto = v_obj_documentoSolicitud.a_str_tercero_cliente_aux
            End If

            If m_bol_registroEditable Then
                Me.bus_sucursal.ValorSeleccionado = v_obj_documentoSolicitud.a_int_id_sucursal
                Me.bus_sucursal.a_str_texto = ""
                s_bus_sucursal(False)
            Else
                Me.bus_sucursal.a_str_texto = v_obj_documentoSolicitud.a_str_sucursal_aux
            End If
            ' The branch status is checked on both paths. A status id above 1 shows the blocked
            ' label: the resource text followed by that status's name, so status 3 shows the text
            ' plus status 3's name. An id of 1 or less hides the label.
            Dim dm_sucursal As ter_sucursal
            dm_sucursal = New ter_sucursal(v_obj_documentoSolicitud.a_int_id_sucursal, web.f_int_usuarioActual())
            If dm_sucursal.a_int_id_estadoTercero > 1 Then
                Me.lbl_sucursalBloqueado.Visible = True
                Me.lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New ter_estadoTercero(dm_sucursal.a_int_id_estadoTercero, -1).a_str_estadoTercero
            Else
                Me.lbl_sucursalBloqueado.Visible = False
            End If

            If m_bol_registroEditable Then
                Me.bus_UsuarioAsignado.ValorSeleccionado = v_obj_documentoSolicitud.a_int_id_usuario_asignado
                Me.bus_UsuarioAsignado.a_str_texto = ""
            Else
                Me.bus_UsuarioAsignado.a_str_texto = v_obj_documentoSolicitud.a_str_usuario_asignado_aux
            End If

            If m_bol_registroEditable Then
                Me.bus_equipo.ValorSeleccionado = v_obj_documentoSolicitud.a_int_id_equipo
                Me.bus_equipo.a_str_texto = ""
                s_bus_equipo(False)
            Else
                Me.bus_equipo.a_str_texto = v_obj_documentoSolicitud.a_str_equipo_aux
            End If

            If m_bol_registroEditable Then
                Me.bus_zona.ValorSeleccionado = v_obj_documentoSolicitud.a_int_id_zona
                Me.bus_zona.a_str_texto = ""
            Else
                Me.bus_zona.a_str_texto = v_obj_documentoSolicitud.a_str_zona_aux
            End If

            ' The position field stays editable only when the stored position is empty; a stored
            ' value is locked.
            Me.txt_cargo.Text = v_obj_documentoSolicitud.a_str_cargo
            If Me.txt_cargo.Text = "" Then
                Me.txt_cargo.Enabled = True
            Else
                Me.txt_cargo.Enabled = False
            End If
            Me.txt_direccion.Texto = v_obj_documentoSolicitud.a_str_direccion

            CType(Me.fec_fecha_fh, samm_controles.fechaAvanzada).FechaSeleccionada = v_obj_documentoSolicitud.a_dat_fecha_fh
            CType(Me.fec_fechasugerida_ff, samm_controles.fechaAvanzada).FechaSeleccionada = v_obj_documentoSolicitud.a_dat_fechaSugerida_fh
            CType(Me.fec_fechaLimite_fh, samm_controles.fechaAvanzada).FechaSeleccionada = v_obj_documentoSolicitud.a_dat_fechaLimite_fh


            Me.txt_email.Text = v_obj_documentoSolicitud.a_str_email
            Me.txt_fax.Text = v_obj_documentoSolicitud.a_str_fax
            Me.txt_telefono.Text = v_obj_documentoSolicitud.a_str_telefono
            Me.txt_solicitante.Text = v_obj_documentoSolicitud.a_str_solicitante

            Me.txt_notas.Texto = v_obj_documentoSolicitud.a_str_motivoServicio
            CType(Me.fec_fechaCierre_ff, samm_controles.fechaAvanzada).FechaSeleccionada = v_obj_documentoSolicitud.a_dat_fechaCierre_ff

            CType(Me.tax_taxonomia, samm_controles.taxonomia).a_int_idObjeto = p_int_idRegistro

            ' The boolean maps to the radio list values '1' for true and '0' for false.
            If v_obj_documentoSolicitud.a_bol_solucionTelefonica Then
                Me.rbl_solucionTelefonica.SelectedValue = "1"
            Else
                Me.rbl_solucionTelefonica.SelectedValue = "0"
            End If

            Me.txt_documento_codigo.Text = v_obj_documentoSolicitud.a_str_documento_codigo

            ' The subtype is set before the page's s_setPrefijo call so the prefix is derived from
            ' it. The stored prefix is written into the box afterwards, so that value is the one
            ' left in it.
            If m_bol_registroEditable Then
                Me.bus_subtipoDocumento.ValorSeleccionado = v_obj_documentoSolicitud.a_int_id_subtipoDocumento
                CType(Me.Page, FormularioDocumento).s_setPrefijo(CType(Me.bus_subtipoDocumento, samm_controles.busquedaAvanzada), Me.txt_prefijo, True, True)
                Me.bus_subtipoDocumento.a_str_texto = ""
            Else
                Me.bus_subtipoDocumento.a_str_texto = v_obj_documentoSolicitud.a_str_subtipoDocumento_aux
            End If

            If m_bol_registroEditable Then
                Me.bus_tercero_proveedor.ValorSeleccionado = v_obj_documentoSolicitud.a_int_id_tercero_proveedor
                Me.bus_tercero_proveedor.a_str_texto = ""
            Else
                Me.bus_tercero_proveedor.a_str_texto = v_obj_documentoSolicitud.a_str_tercero_proveedor_aux
            End If

            If m_bol_registroEditable Then
                Me.bus_prioridadDocumento.ValorSeleccionado = v_obj_documentoSolicitud.a_int_id_prioridadDocumento
                Me.bus_prioridadDocumento.a_str_texto = ""
            Else
                Me.bus_prioridadDocumento.a_str_texto = v_obj_documentoSolicitud.a_str_prioridadDocumento_aux
            End If

            Me.txt_documento_numero.Text = CStr(v_obj_documentoSolicitud.a_int_documento_numero)
            Me.txt_prefijo.Text = v_obj_documentoSolicitud.a_str_prefijo
            ' The document's active contact ids are joined into a comma list and given to the
            ' contact selector as its selected value.
            Me.busContactos.ValorSeleccionado = CType(f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos("active=1 and id_documento=" & v_obj_doc.a_int_id, "", "id_contacto", web.f_str_empresaActual("doc_documento")), "id_contacto", ","), String)

            ' Editable records go to state 0 when the user may create (id 0) or edit (id above 0),
            ' otherwise to 2; records that are not editable always go to 2. The id was just set to
            ' a positive value here, so the edit permission is what decides.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = 0
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = 0
                Else
                    a_enu_estadoFormulario = 2
                End If
            Else
                a_enu_estadoFormulario = 2
            End If


            ' The status comes from the general document object and is set on both the editable
            ' and read-only paths.
            Me.bus_estados.ValorSeleccionado = v_obj_doc.a_int_id_estadoTipoDocumento
        End If


    End Sub

End Class
