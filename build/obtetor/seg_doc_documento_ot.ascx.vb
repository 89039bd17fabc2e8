' Prepares and fills a work-order form: s_inicializarControles sets captions, numeric input rules
' and the filters and options of the lookup controls, and s_precargarInfo copies data from an
' existing request, work order or quotation into those controls. The source is the document whose
' id arrives in the "src" query-string value. Preloading runs in a fixed order: source-specific
' fields first, then priority, subtype, suggested date, client, coordinator, provider and
' contacts. After priority, subtype and contacts are set, their selection handlers are called with
' Nothing arguments, as if the user had picked them. Lookup filters are condition strings built
' from enum values, the current role and company configuration.
Imports capadatos
Imports System.Globalization
Imports samm_logica
Imports samm_web

Partial Public Class controles_seg_doc_documento_ot
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Label that is shown only when s_inicializarControles finds the selected subtype has
    ''' mandatory attributes and disables saving.
    ''' </summary>
    Protected WithEvents lbl_mensajeNoCrear As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Copies the source document into the form. CInt on the "src" value throws if it is missing or
    ''' not numeric, so the page must always supply a numeric source id.
    ''' </summary>
    Public Sub s_precargarInfo()
        Dim dttResultadoBusqueda As DataTable
        Dim obj_documento As New capadatos.samm_datos.doc_documento(CInt(Me.Request.QueryString("src")), -1)
        Dim obj_subtipoDocumento As New capadatos.samm_datos.doc_subtipoDocumento(obj_documento.a_int_id_subtipoDocumento, -1)
        ' The source document's priority code is read here so the matching priority of this form's
        ' document type can be found below.
        Dim str_prioridadDocumento_codigo As String = (New capadatos.samm_datos.doc_prioridadDocumento(obj_documento.a_int_id_prioridadDocumento, -1)).a_str_prioridadDocumento_codigo
        ' Single quotes in the code are doubled before it is placed inside the quoted condition,
        ' and a Nothing code becomes "". DirectCast throws if the hosting page is not a
        ' FormularioDocumento.
        Dim dttPrioridadDocumento As DataTable = _
            capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & If(str_prioridadDocumento_codigo, "").Replace("'", "''") & _
            "' and id_tipodocumento=" & DirectCast(Page, FormularioDocumento).tipoDocumento, "", "id", web.f_str_empresaActual("doc_prioridadDocumento"))

        'buscamos la informacion desde la orden de trabajo,solicitud o cotizacion
        Select Case obj_documento.a_int_id_tipodocumento
            ' Each branch loads the type-specific record with the same id as the general document.
            Case enu_documentoTipo.solicitud
                Dim obj_solicitud As New capadatos.samm_datos.doc_documento_solicitud(obj_documento.a_int_id, -1)
                'equipo
                bus_equipo.ValorSeleccionado = obj_solicitud.a_int_id_equipo
                ' The client is set and s_bus_tercero(False) runs before the branch is assigned.
                ' s_bus_equipo(False) runs after it, so the branch from the source is already in
                ' place when that call runs.
                bus_tercero_cliente.ValorSeleccionado = obj_documento.a_int_id_tercero_cliente
                'si se acabo de seleccionar el tercero este debe actualizarse
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = obj_solicitud.a_int_id_sucursal
                'sucursal
                s_bus_equipo(False)
                'zona
                If obj_solicitud.a_int_id_zona > 0 Then
                    ' The zone is copied only when it is a positive id; otherwise the control
                    ' keeps its current value.
                    bus_zona.ValorSeleccionado = obj_solicitud.a_int_id_zona
                End If
                'departamento solicitante
                bus_departamentoSolicitud.ValorSeleccionado = obj_solicitud.a_int_id_departamentoSolicitud
                'direccion
                txt_direccionUbicacion.Texto = IIf(obj_solicitud.a_str_direccion <> "", obj_solicitud.a_str_direccion, txt_direccionUbicacion.Texto)
                'motivo del servicio
                txt_motivoServicio.Texto = IIf(obj_solicitud.a_str_motivoServicio <> "", obj_solicitud.a_str_motivoServicio, txt_motivoServicio.Texto)
                'contacto
                txt_contacto.Text = IIf(obj_solicitud.a_str_solicitante <> "", obj_solicitud.a_str_solicitante, txt_contacto.Text)
                'cargo del contacto
                txt_cargo.Text = IIf(obj_solicitud.a_str_cargo <> "", obj_solicitud.a_str_cargo, txt_cargo.Text)
                'fax
                txt_fax.Text = IIf(obj_solicitud.a_str_fax <> "", obj_solicitud.a_str_fax, txt_fax.Text)
                'email
                txt_email.Text = IIf(obj_solicitud.a_str_email <> "", obj_solicitud.a_str_email, txt_email.Text)
                'telefono
                txt_telefono.Text = IIf(obj_solicitud.a_str_telefono <> "", obj_solicitud.a_str_telefono, txt_telefono.Text)

            Case enu_documentoTipo.ot
                ' Same steps as the request branch, but the fields are read from the work-order
                ' record (direccionUbicacion and contacto instead of direccion and solicitante).
                Dim obj_ot As New capadatos.samm_datos.doc_documento_ot(obj_documento.a_int_id, -1)
                'equipo
                bus_equipo.ValorSeleccionado = obj_ot.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = obj_documento.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = obj_ot.a_int_id_sucursal()
                s_bus_equipo(False)
                'zona
                If obj_ot.a_int_id_zona > 0 Then
                    bus_zona.ValorSeleccionado = obj_ot.a_int_id_zona
                End If
                'departamento solicitante
                bus_departamentoSolicitud.ValorSeleccionado = obj_ot.a_int_id_departamentoSolicitud
                'direccion
                txt_direccionUbicacion.Texto = IIf(obj_ot.a_str_direccionUbicacion <> "", obj_ot.a_str_direccionUbicacion, txt_direccionUbicacion.Texto)
                'motivo del servicio
                txt_motivoServicio.Texto = IIf(obj_ot.a_str_motivoServicio <> "", obj_ot.a_str_motivoServicio, txt_motivoServicio.Texto)
                'contacto
                txt_contacto.Text = IIf(obj_ot.a_str_contacto <> "", obj_ot.a_str_contacto, txt_contacto.Text)
                'cargo del contacto
                txt_cargo.Text = IIf(obj_ot.a_str_cargo <> "", obj_ot.a_str_cargo, txt_cargo.Text)
                'fax
                txt_fax.Text = IIf(obj_ot.a_str_fax <> "", obj_ot.a_str_fax, txt_fax.Text)
                'email
                txt_email.Text = IIf(obj_ot.a_str_email <> "", obj_ot.a_str_email, txt_email.Text)
                'telefono
                txt_telefono.Text = IIf(obj_ot.a_str_telefono <> "", obj_ot.a_str_telefono, txt_telefono.Text)

            Case enu_documentoTipo.cotizacion
                ' Quotations supply no zone, department, address, fax, email or phone, so those
                ' controls keep their values.
                Dim obj_cotizacion As New capadatos.samm_datos.doc_documento_cotizacion(obj_documento.a_int_id, -1)
                'equipo
                bus_equipo.ValorSeleccionado = obj_cotizacion.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = obj_documento.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = obj_cotizacion.a_int_id_sucursal
                s_bus_equipo(False)
                'contacto
                txt_contacto.Text = IIf(obj_cotizacion.a_str_contacto <> "", obj_cotizacion.a_str_contacto, txt_contacto.Text)
                'cargo del contacto
                txt_cargo.Text = IIf(obj_cotizacion.a_str_cargo <> "", obj_cotizacion.a_str_cargo, txt_cargo.Text)
                ' Unlike the other fields, the reason is overwritten unconditionally with the
                ' quotation's document text, even when that text is empty.
                txt_motivoServicio.Texto = obj_cotizacion.a_str_documento

        End Select

        ' When no priority of this document type shares the source's code, the priority control is
        ' left as it was. Otherwise the first returned row is chosen and its handler is run.
        If dttPrioridadDocumento.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = CInt(dttPrioridadDocumento.Rows(0).Item("id"))
            bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If

        ' A missing "st" value reads as Nothing, which VB compares equal to "", so both a missing
        ' and an empty value fall through to the default subtype 2.
        If Me.Request.QueryString("st") <> "" Then
            bus_subtipoDocumento.ValorSeleccionado = CInt(Me.Request.QueryString("st"))
        Else
            'asignamos los valores por defecto.
            bus_subtipoDocumento.ValorSeleccionado = 2
        End If

        ' The subtype handler runs whether the subtype came from the query string or from the
        ' default.
        bus_subtipoDocumento_seleccionar(Nothing, Nothing)
        fec_fechaSugerida_fh.FechaSeleccionada = obj_documento.a_dat_fechaSugerida_fh
        ' The client is assigned again after the priority and subtype handlers have run, so it
        ' ends up equal to the source document's client.
        bus_tercero_cliente.ValorSeleccionado = obj_documento.a_int_id_tercero_cliente

        'buscamos coordinadores del cliente
        dttResultadoBusqueda = capadatos.samm_datos.ter_contacto.f_dttter_contactos( _
            "id_usuario>0 " & _
            " and seg_usuario_id_cargo in (select id from seg_cargo where escoordinador=1)" & _
            " and id_tercero=" & obj_documento.a_int_id_tercero_cliente _
            , "", "id_usuario", web.f_str_empresaActual("ter_contacto"))

        'si hay por lo menos uno,lo mostramos
        If dttResultadoBusqueda.Rows.Count > 0 Then
            ' The coordinator list is bound before its value is set. Only the first matching user
            ' is selected when several coordinators exist.
            bus_usuario_coordinador.s_enlazar()
            bus_usuario_coordinador.ValorSeleccionado = CInt(dttResultadoBusqueda.Rows(0).Item("id_usuario"))
        End If
        bus_tercero_proveedor.ValorSeleccionado = obj_documento.a_int_id_tercero_proveedor

        ' The source document's contact ids are read and passed to Miscelanea.f_str_campoToComas
        ' with the id_contacto column and a comma separator. The result becomes the
        ' multi-selection, and its handler then runs.
        busContactos.ValorSeleccionado = Miscelanea.f_str_campoToComas(capadatos.samm_datos.doc_documento_contacto.f_dttdoc_documento_contactos("id_documento=" & CInt(Me.Request.QueryString("src")), "", "id_contacto", web.f_str_empresaActual("doc_documento_contacto")), "id_contacto", ",")
        busContactos_seleccionar(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Sets captions from resources, then configures the input rules, filters and binding of the
    ''' lookup controls.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_documento_ot.Text = Resources.res_metadata.doc_documento_ot_documento_ot
        lbl_motivoServicio.Text = Resources.res_metadata.doc_documento_ot_motivoservicio
        lbl_enTaller.Text = Resources.res_metadata.doc_documento_ot_entaller
        lbl_diagnosticoInicial.Text = Resources.res_metadata.doc_documento_ot_diagnosticoinicial
        lbl_contacto.Text = Resources.res_metadata.doc_documento_ot_contacto
        lbl_cargo.Text = Resources.res_metadata.doc_documento_ot_cargo
        lbl_telefono.Text = Resources.res_metadata.doc_documento_ot_telefono
        lbl_fax.Text = Resources.res_metadata.doc_documento_ot_fax
        lbl_email.Text = Resources.res_metadata.doc_documento_ot_email
        lbl_direccionUbicacion.Text = Resources.res_metadata.doc_documento_ot_direccionubicacion
        lbl_duracionEstimada.Text = Resources.res_metadata.doc_documento_ot_duracionestimada
        lbl_fechaGarantia_ff.Text = Resources.res_metadata.doc_documento_ot_fechagarantia_ff
        lbl_fechaCompromiso_fh.Text = Resources.res_metadata.doc_documento_ot_fechacompromiso_fh

        lbl_trabajos.Text = Resources.res_metadata.doc_documento_ot_trabajos
        lbl_recomendaciones.Text = Resources.res_metadata.doc_documento_ot_recomendaciones
        lbl_compromisos.Text = Resources.res_metadata.doc_documento_ot_compromisos
        lbl_reclamacionFabrica.Text = Resources.res_metadata.doc_documento_ot_reclamacionfabrica

        lbl_porcentajeCliente.Text = Resources.res_metadata.doc_documento_ot_porcentajecliente
        ' Each percentage box accepts the current culture's currency decimal separator. Only when
        ' that separator is "," is the pulsaNumero keypress script attached. For example, a
        ' culture using "," gets the script, and one using "." does not.
        ftb_porcentajeCliente.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_porcentajeCliente.ValidChars = "," Then
            txt_porcentajeCliente.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_porcentajeDistribuidor.Text = Resources.res_metadata.doc_documento_ot_porcentajedistribuidor
        ftb_porcentajeDistribuidor.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_porcentajeDistribuidor.ValidChars = "," Then
            txt_porcentajeDistribuidor.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_porcentajeFabricante.Text = Resources.res_metadata.doc_documento_ot_porcentajefabricante
        ftb_porcentajeFabricante.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_porcentajeFabricante.ValidChars = "," Then
            txt_porcentajeFabricante.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_segunTempario.Text = Resources.res_metadata.doc_documento_ot_seguntempario
        lbl_distribuyeCentros.Text = Resources.res_metadata.doc_documento_ot_distribuyecentros

        lbl_id_tipoServicio.Text = Resources.res_metadata.doc_documento_ot_id_tiposervicio
        lbl_id_equipo.Text = Resources.res_metadata.doc_documento_ot_id_equipo
        lbl_id_usuario_coordinador.Text = Resources.res_metadata.doc_documento_ot_id_usuario_coordinador
        lbl_id_motivoCancelacion.Text = Resources.res_metadata.doc_documento_ot_id_motivocancelacion
        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_ot_id_sucursal
        lbl_id_sistema.Text = Resources.res_metadata.doc_documento_ot_id_sistema
        lbl_id_departamentoSolicitud.Text = Resources.res_metadata.doc_documento_ot_id_departamentosolicitud
        lbl_id_contrato.Text = Resources.res_metadata.doc_documento_ot_id_contrato
        lbl_documento_codigo.Text = Resources.res_metadata.doc_documento_documento_codigo
        lbl_id_zona.Text = Resources.res_metadata.doc_documento_ot_id_zona
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        lbl_fechaSugerida_fh.Text = Resources.res_metadata.doc_documento_fechasugerida_fh
        lbl_fechaCierre_ff.Text = Resources.res_metadata.doc_documento_fechacierre_ff
        lbl_fechaLimite_fh.Text = Resources.res_metadata.doc_documento_fechalimite_fh
        lbl_id_subtipoDocumento.Text = Resources.res_metadata.doc_documento_id_subtipodocumento
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        lbl_id_tercero_proveedor.Text = Resources.res_metadata.doc_documento_id_tercero_proveedor
        lbl_id_prioridadDocumento.Text = Resources.res_metadata.doc_documento_id_prioridaddocumento
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        'subtipo de documento
        Dim dttSubtiposPerfil As DataTable = _
                samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos( _
                "active = 1" & _
                " and id_perfil = " & _
                web.f_str_rolActual() & _
                " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & _
                enu_documentoTipo.ot & ")", "", "", web.f_str_empresaActual() _
                )
        ' If the current role has at least one active work-order subtype assigned, the subtype
        ' list is limited to those. Otherwise every work-order subtype is offered.
        If dttSubtiposPerfil.Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_documentoTipo.ot & _
            " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento" & _
            " where id_perfil = " & web.f_str_rolActual & _
             " and active = 1) "
        Else
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_documentoTipo.ot
        End If

        lbl_estados.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento
        'tipo estado con filtro
        bus_estados.a_str_filtros = "id_tipoDocumento=" & enu_documentoTipo.ot
        bus_estados.s_enlazar()

        ' Coordinator candidates are users in a coordinator position whose access is active, shown
        ' by name and user.
        bus_usuario_coordinador.a_str_filtros = "id_cargo in (select id from seg_cargo where esCoordinador=1)and accesoActivo=1"
        bus_usuario_coordinador.a_str_campo = "nombre,usuario"
        bus_usuario_coordinador.s_enlazar()

        bus_tercero_cliente.a_bln_habilitaEdicion = True
        bus_sucursal.a_bln_habilitaEdicion = True
        bus_equipo.a_bln_habilitaEdicion = True

        txt_prefijo.Style.Item("text-align") = "right"
        lbl_taxonomia.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "taxonomia")
        lbl_horometro.Visible = False


        ' Links the priority control to the client-side date box of the limit date.
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha

        ' When the form is modifying an existing document, the client-side ids for the prefix and
        ' limit-hour boxes are cleared.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.modificar Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
        End If

        lnk_nuevo.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "nuevo")
        lnk_editar.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "editar")
        lnk_imprimir.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "print")

        ' If the currently selected subtype has mandatory attributes, saving is disabled and the
        ' explanatory label is shown instead.
        If samm_logica.Documento.f_bol_documentoConAtributosObligatorios(bus_subtipoDocumento.ValorSeleccionado, samm_web.web.f_str_empresaActual) Then
            imbGuardar.Enabled = False
            lbl_mensajeNoCrear.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noPuedeCrearConAtObligatorios")
            lbl_mensajeNoCrear.Visible = True
        End If

        ' The taxonomy setting is read from the "ots" module. An empty value or "0" hides the
        ' taxonomy row and leaves the equipment filter empty. Any other value shows the row and
        ' limits equipment to catalog subtype 1.
        Dim str_configTaxonomia As String = samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.ObligaEquipoRequieraTaxonomia.ToString, "ots", samm_web.web.f_str_empresaActual)
        If str_configTaxonomia = "" Or str_configTaxonomia = "0" Then
            tr_taxonomia.Visible = False
            bus_equipo.a_str_filtros = ""
        Else
            tr_taxonomia.Visible = True
            bus_equipo.a_str_filtros = "cat_catalogo_equipo_id_subTipoCatalogo=1"
        End If

        bus_sucursal.a_bol_recursivoTodoelArbol = False
        ' Appends the active-equipment condition. For example, "" becomes
        ' "equ_estadoEquipo_activo=1", and the taxonomy filter becomes
        ' "cat_catalogo_equipo_id_subTipoCatalogo=1 and equ_estadoEquipo_activo=1".
        bus_equipo.a_str_filtros = If(bus_equipo.a_str_filtros = "", "", bus_equipo.a_str_filtros & " and ") & "equ_estadoEquipo_activo=1"

        'Parametros generales e instancia principal
        Dim str_PermitirServicioProspecto As String = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", web.f_str_empresaActual).Rows(0)("valor").ToString()

        ' A non-empty value containing "False" limits clients to esCliente=1. An empty value or
        ' "True" also admits prospects.
        If str_PermitirServicioProspecto <> "" And str_PermitirServicioProspecto.Contains("False") Then
            bus_tercero_cliente.a_str_filtros = "esCliente=1"
        Else
            bus_tercero_cliente.a_str_filtros = "(esProspecto=1 or esCliente=1)"
        End If
        s_ocultarSeleccionados()
        ' Another active-state condition is appended with the same " and " joining, so the
        ' equipment filter is complete before the control is bound on the next line.
        bus_equipo.a_str_filtros = If(bus_equipo.a_str_filtros = "", "", bus_equipo.a_str_filtros & " and ") & "equ_estadoEquipo_activo='True'"

        bus_equipo.s_enlazar()

    End Sub

End Class
