' Switches the work-order document control between three form states: comment (read-only), search
' and edit. It restyles every field with a CSS class set ("_blo"/"blo", "_bus"/"bus" or plain),
' shows or hides the search-only and taxonomy controls, and rebinds the lookup controls.
' s_cambiarEstadoControles is the entry point. In edit state it hands off to s_controlesEdicion,
' which fills defaults for a new record and marks the required fields in validation group "form".
' Only the comment and search branches return early. Any other state runs the shared tail, which
' restricts the priority lookup to the priorities linked to the selected subtype.
' s_limpiarControles resets every field and is called at the start of search state.
Imports System.Web.UI
Imports samm_web
Imports samm_logica

Partial Public Class controles_seg_doc_documento_ot
    Inherits formularioASCX

    ''' <summary>
    ''' Entry point for a form-state change; the current state is read from a_enu_estadoFormulario.
    ''' The three state blocks are checked in order, and comment and search leave through Exit Sub.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' Runs the inherited state handling first, so any property set again below takes the value
        ' given here.
        MyBase.s_cambiarEstadoControles()

        ' Comment state: every field gets a class ending in "_blo". Because this block exits
        ' early, the subtype client-handler patch and the priority filter at the end of the method
        ' are not applied in this state.
        If a_enu_estadoFormulario = enu_estadoFormulario.comentario Then

            s_ocultarControlesBusqueda()

            ' Removes the editing setup. Required-field and validation-group settings are applied
            ' only by s_controlesEdicion in edit state.
            s_quitarPropiedadesEdicion()
            txt_documento_ot.CssClass = "txt_formulario_blo"
            txt_motivoServicio.CssClass = "txt_formulario_blo"
            rbl_enTaller.CssClass = "rbl_blo"
            txt_diagnosticoInicial.CssClass = "txt_formulario_blo"
            txt_contacto.CssClass = "txt_formulario_blo"
            txt_cargo.CssClass = "txt_formulario_blo"
            txt_telefono.CssClass = "txt_formulario_blo"
            txt_fax.CssClass = "txt_formulario_blo"
            txt_email.CssClass = "txt_formulario_blo"
            txt_direccionUbicacion.CssClass = "txt_formulario_blo"
            txt_duracionEstimada.CssClass = "txt_numero_blo"
            txt_ComentarioCancelada.CssClass = "txt_formulario_blo"
            txt_Comentarios.CssClass = "txt_formulario_blo"
            fec_fechaGarantia_ff.CssClass = "txt_fecha_blo"
            fec_fechaGarantia_ff.CssClassHora = "txt_hora_blo"
            fec_fechaCompromiso_fh.CssClass = "txt_fecha_blo"
            fec_fechaCompromiso_fh.CssClassHora = "txt_hora_blo"
            txt_trabajos.CssClass = "txt_formulario_blo"
            txt_recomendaciones.CssClass = "txt_formulario_blo"
            txt_compromisos.CssClass = "txt_formulario_blo"
            txt_reclamacionFabrica.CssClass = "txt_formulario_blo"
            txt_porcentajeCliente.CssClass = "txt_numero_blo"
            txt_porcentajeDistribuidor.CssClass = "txt_numero_blo"
            txt_porcentajeFabricante.CssClass = "txt_numero_blo"
            rbl_segunTempario.CssClass = "rbl_blo"
            rbl_distribuyeCentros.CssClass = "rbl_blo"

            ' The lookups are cast to busquedaAvanzada to reach their CssClass. They receive only
            ' the short value "_blo", not a full class name like the text boxes.
            CType(bus_tipoServicio, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_equipo, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_usuario_coordinador, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_motivoCancelacion, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_tercero, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_sucursal, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_sistema, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_departamentoSolicitud, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_contrato, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_zona, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_estados, samm_controles.busquedaAvanzada).CssClass = "_blo"
            ' The status lookup is disabled here and in edit state. Only search state enables it.
            bus_estados.a_bol_deshabilitar = True

            txt_documento_codigo.CssClass = "txt_formulario_blo"
            txt_documento_numero.CssClass = "txt_entero_blo"
            txt_prefijo.CssClass = "txt_formulario_blo"
            fec_fecha_fh.CssClass = "txt_fecha_blo"
            fec_fecha_fh.CssClassHora = "txt_hora_blo"
            fec_fechaSugerida_fh.CssClass = "txt_fecha_blo"
            fec_fechaSugerida_fh.CssClassHora = "txt_hora_blo"
            fec_fechaCierre_ff.CssClass = "txt_fecha_blo"
            fec_fechaCierre_ff.CssClassHora = "txt_hora_blo"
            fec_fechaLimite_fh.CssClass = "txt_fecha_blo"
            fec_fechaLimite_fh.CssClassHora = "txt_hora_blo"

            CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_tercero_cliente, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_tercero_proveedor, samm_controles.busquedaAvanzada).CssClass = "_blo"
            CType(bus_prioridadDocumento, samm_controles.busquedaAvanzada).CssClass = "_blo"

            ' Overrides the "_blo" classes set just above for the number and prefix. The later
            ' assignment wins, so the number, prefix and separator show in the highlighted
            ' document style.
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"

            ' Turns off postback on both lookups while viewing. The shared tail, which sets
            ' postback back on for the subtype, is never reached in this state.
            bus_prioridadDocumento.a_bol_postBack = False
            bus_subtipoDocumento.a_bol_postBack = False

            ' The taxonomy is shown in comment and edit states and hidden in search state.
            tax_taxonomia.Visible = True
            CType(tax_taxonomia, samm_controles.taxonomia).CssClass = "_blo"
            lbl_taxonomia.Visible = True

            Exit Sub
        End If

        ' Search state: fields are cleared first so values from the record on screen do not carry
        ' over as search criteria.
        If a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            s_limpiarControles()

            s_mostrarControlesBusqueda()

            s_quitarPropiedadesEdicion()
            ' The branch lookup is set non-recursive for searching; s_limpiarControles sets the
            ' same value.
            bus_sucursal.a_bol_recursivoTodoelArbol = False

            txt_documento_ot.CssClass = "txt_formulario_bus"
            txt_motivoServicio.CssClass = "txt_formulario_bus"
            rbl_enTaller.CssClass = "rbl_bus"
            txt_diagnosticoInicial.CssClass = "txt_formulario_bus"
            txt_contacto.CssClass = "txt_formulario_bus"
            txt_cargo.CssClass = "txt_formulario_bus"
            txt_telefono.CssClass = "txt_formulario_bus"
            txt_fax.CssClass = "txt_formulario_bus"
            txt_email.CssClass = "txt_formulario_bus"
            txt_direccionUbicacion.CssClass = "txt_formulario_bus"
            txt_duracionEstimada.CssClass = "txt_numero_bus"
            txt_ComentarioCancelada.CssClass = "txt_formulario_bus"
            txt_Comentarios.CssClass = "txt_formulario_bus"
            fec_fechaGarantia_ff.CssClass = "txt_fecha_bus"
            fec_fechaGarantia_ff.CssClassHora = "txt_hora_bus"
            fec_fechaCompromiso_fh.CssClass = "txt_fecha_bus"
            fec_fechaCompromiso_fh.CssClassHora = "txt_hora_bus"
            txt_trabajos.CssClass = "txt_formulario_bus"
            txt_recomendaciones.CssClass = "txt_formulario_bus"
            txt_compromisos.CssClass = "txt_formulario_bus"
            txt_reclamacionFabrica.CssClass = "txt_formulario_bus"
            txt_porcentajeCliente.CssClass = "txt_numero_bus"
            txt_porcentajeDistribuidor.CssClass = "txt_numero_bus"
            txt_porcentajeFabricante.CssClass = "txt_numero_bus"
            rbl_segunTempario.CssClass = "rbl_bus"
            rbl_distribuyeCentros.CssClass = "rbl_bus"

            CType(bus_tipoServicio, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_equipo, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_usuario_coordinador, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_motivoCancelacion, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_tercero, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_sucursal, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_sistema, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_departamentoSolicitud, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_contrato, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_zona, samm_controles.busquedaAvanzada).CssClass = "_bus"

            ' Only state in which the status lookup is enabled, so the user can search by status.
            bus_estados.a_bol_deshabilitar = False
            CType(bus_estados, samm_controles.busquedaAvanzada).CssClass = "_bus"

            txt_documento_codigo.CssClass = "txt_formulario_bus"
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            fec_fecha_fh.CssClass = "txt_fecha_bus"
            fec_fecha_fh.CssClassHora = "txt_hora_bus"
            fec_fechaSugerida_fh.CssClass = "txt_fecha_bus"
            fec_fechaSugerida_fh.CssClassHora = "txt_hora_bus"
            fec_fechaCierre_ff.CssClass = "txt_fecha_bus"
            fec_fechaCierre_ff.CssClassHora = "txt_hora_bus"
            fec_fechaLimite_fh.CssClass = "txt_fecha_bus"
            fec_fechaLimite_fh.CssClassHora = "txt_hora_bus"

            CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_tercero_cliente, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_tercero_proveedor, samm_controles.busquedaAvanzada).CssClass = "_bus"
            CType(bus_prioridadDocumento, samm_controles.busquedaAvanzada).CssClass = "_bus"

            ' Repeats the number and prefix classes set above. The separator goes back to plain
            ' "lbl" instead of the highlighted class used in the other two states.
            txt_documento_numero.CssClass = "txt_entero_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            lbl_separador.CssClass = "lbl"

            bus_prioridadDocumento.a_bol_postBack = False
            bus_subtipoDocumento.a_bol_postBack = False

            CType(tax_taxonomia, samm_controles.taxonomia).CssClass = "_bus"
            tax_taxonomia.Visible = False
            lbl_taxonomia.Visible = False

            ' An empty filter lets the search offer every equipment record, while edit state
            ' filters to active ones. s_enlazar must follow so the list is rebound with the new
            ' filter.
            CType(bus_equipo, samm_controles.busquedaAvanzada).a_str_filtros = ""
            bus_equipo.s_enlazar()

            Exit Sub
        End If

        ' Edit state: s_controlesEdicion runs first, then the classes go back to their plain
        ' (unsuffixed) names.
        If a_enu_estadoFormulario = enu_estadoFormulario.edicion Then
            s_ocultarControlesBusqueda()
            'quitar propiedades de busqueda
            s_controlesEdicion()
            ' While editing, only equipment whose equ_estadoEquipo_activo is 'True' can be chosen.
            ' The filter only takes effect after the s_enlazar call.
            CType(bus_equipo, samm_controles.busquedaAvanzada).a_str_filtros = "equ_estadoEquipo_activo='True'"
            bus_equipo.s_enlazar()
            txt_documento_ot.CssClass = "txt_formulario"
            txt_motivoServicio.CssClass = "txt_formulario"
            rbl_enTaller.CssClass = "rbl"
            txt_diagnosticoInicial.CssClass = "txt_formulario"
            txt_contacto.CssClass = "txt_formulario"
            txt_cargo.CssClass = "txt_formulario"
            txt_telefono.CssClass = "txt_formulario"
            txt_fax.CssClass = "txt_formulario"
            txt_email.CssClass = "txt_formulario"
            txt_direccionUbicacion.CssClass = "txt_formulario"
            txt_duracionEstimada.CssClass = "txt_numero"
            txt_ComentarioCancelada.CssClass = "txt_formulario"
            txt_Comentarios.CssClass = "txt_formulario"
            fec_fechaGarantia_ff.CssClass = "txt_fecha"
            fec_fechaGarantia_ff.CssClassHora = "txt_hora"
            fec_fechaCompromiso_fh.CssClass = "txt_fecha"
            fec_fechaCompromiso_fh.CssClassHora = "txt_hora"
            txt_trabajos.CssClass = "txt_formulario"
            txt_recomendaciones.CssClass = "txt_formulario"
            txt_compromisos.CssClass = "txt_formulario"
            txt_reclamacionFabrica.CssClass = "txt_formulario"
            txt_porcentajeCliente.CssClass = "txt_numero"
            txt_porcentajeDistribuidor.CssClass = "txt_numero"
            txt_porcentajeFabricante.CssClass = "txt_numero"
            rbl_segunTempario.CssClass = "rbl"
            rbl_distribuyeCentros.CssClass = "rbl"

            ' An empty CssClass clears the "_blo"/"_bus" suffix left by an earlier state.
            CType(bus_tipoServicio, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_equipo, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_usuario_coordinador, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_motivoCancelacion, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_tercero, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_sucursal, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_sistema, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_departamentoSolicitud, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_zona, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_contrato, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_estados, samm_controles.busquedaAvanzada).CssClass = ""
            bus_estados.a_bol_deshabilitar = True

            txt_documento_codigo.CssClass = "txt_formulario"
            txt_documento_numero.CssClass = "txt_entero"
            txt_prefijo.CssClass = "txt_formulario"
            fec_fecha_fh.CssClass = "txt_fecha"
            fec_fecha_fh.CssClassHora = "txt_hora"
            fec_fechaSugerida_fh.CssClass = "txt_fecha"
            fec_fechaSugerida_fh.CssClassHora = "txt_hora"
            fec_fechaCierre_ff.CssClass = "txt_fecha"
            fec_fechaCierre_ff.CssClassHora = "txt_hora"
            fec_fechaLimite_fh.CssClass = "txt_fecha"
            fec_fechaLimite_fh.CssClassHora = "txt_hora"

            CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_tercero_cliente, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_tercero_proveedor, samm_controles.busquedaAvanzada).CssClass = ""
            CType(bus_prioridadDocumento, samm_controles.busquedaAvanzada).CssClass = ""

            ' As in comment state, these later assignments replace the classes set for the number
            ' and prefix a few lines above.
            txt_documento_numero.CssClass = "lbl_docResaltado"
            txt_prefijo.CssClass = "lbl_docResaltado"
            lbl_separador.CssClass = "lbl_docResaltado"

            tax_taxonomia.Visible = True
            CType(tax_taxonomia, samm_controles.taxonomia).CssClass = ""
            lbl_taxonomia.Visible = True
        End If
        ' Reached by edit state and by any state not handled above; comment and search have
        ' already returned.
        s_esconderCampoFechaCierre()

        'PARCHE PARA QUE NO CARGUE POST BACK INCESARIO AL CARGAR CON AJAX (VAR: bus_subtipoDocumento)
        bus_subtipoDocumento.a_str_onClientDropChange = bus_subtipoDocumento.a_str_onClientDropChange.Replace("return", "").Replace("false;", "")
        ' The Replace calls strip every "return" and "false;" token from the client handler. For
        ' example, "return f(); return false;" becomes " f();  ". Running this again on each state
        ' change leaves an already stripped handler unchanged. Postback is then switched back on
        ' for the subtype.
        bus_subtipoDocumento.a_bol_postBack = True

        ' A selected value of 0 or less means no subtype is chosen, so the priority lookup keeps
        ' its current filter and is not rebound.
        If CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).ValorSeleccionado > 0 Then

            ' Reads the priority–subtype links for the chosen subtype within the current company.
            Dim dt_prioridades As DataTable = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).ValorSeleccionado, "", "", samm_web.web.f_str_empresaActual())

            If dt_prioridades.Rows.Count > 0 Then
                ' Turns the id_prioridadDocumento column into a list. With priorities 3 and 7 the
                ' filter becomes " id in (3,7 )". With no linked rows, the temporary filter is not
                ' touched here.
                CType(bus_prioridadDocumento, samm_controles.busquedaAvanzada).a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(dt_prioridades, "id_prioridadDocumento", ",") & " )"
            End If

            ' Rebinds in both cases, so the filter set just above takes effect.
            CType(bus_prioridadDocumento, samm_controles.busquedaAvanzada).s_enlazar()

        End If

    End Sub

    ''' <summary>
    ''' Edit-state setup, called from s_cambiarEstadoControles. A new record (id 0) gets its
    ''' defaults, while an existing record has its creation date locked. Then the required fields
    ''' are placed in validation group "form" and rebound.
    ''' </summary>
    Public Sub s_controlesEdicion()
        ' The prefix box cannot be typed in. Its ClientID is passed to the subtype lookup further
        ' down so the lookup can reach it in the browser.
        txt_prefijo.ReadOnly = True


        If a_int_idRegistroSeleccionado = 0 Then
            ' A non-empty "src" query value loads values through s_precargarInfo instead of the
            ' default subtype selection below.
            If Request.QueryString("src") <> "" Then
                s_precargarInfo()
            Else
                ' Checks whether the current role has any active subtype permissions among
                ' subtypes of document type 2.
                Dim dt_subtipos As DataTable = capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & web.f_str_rolActual() & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & 2 & ")", "", "", samm_web.web.f_str_empresaActual())
                If dt_subtipos.Rows.Count > 0 Then
                    ' If the role has permissions, the lookup offers only the subtypes enabled for
                    ' that role. If it has none, it offers every subtype of type 2.
                    CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id_tipoDocumento=" & 2 & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual() & " and active = 1) "
                Else
                    CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id_tipoDocumento=" & 2
                End If

                ' Preselects the default subtype for type 2. A result of 0 or less is normalised
                ' to 0, meaning nothing is selected.
                CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).ValorSeleccionado = f_int_subtipoPredeterminado(2)

                If CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).ValorSeleccionado <= 0 Then
                    CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).ValorSeleccionado = 0
                End If

            End If


            ' A new record starts with the configured date, and the date stays editable.
            CType(fec_fecha_fh, samm_controles.fechaAvanzada).FechaSeleccionada = samm_web.web.f_dta_fechaConfigurada()
            fec_fecha_fh.a_bol_deshabilitar = False

            ' Also covers the "src" path. With no subtype selected, any temporary filter is
            ' dropped so the lookup is not left restricted.
            If CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).ValorSeleccionado <= 0 Then
                CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).ValorSeleccionado = 0
                CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).a_str_filtroTemporal = ""
            End If


            ' Points the linked-document control at the currently selected equipment and rebinds
            ' it.
            CType(eqSols, lnk_Documento).a_ind_idEquipo = bus_equipo.ValorSeleccionado
            eqSols.s_enlazar()


            rbl_enTaller.SelectedValue = "0"
        Else
            ' An existing record keeps its original date; it cannot be edited.
            fec_fecha_fh.a_bol_deshabilitar = True
        End If

        ' Each required control is tagged with group "form" and made mandatory, and the lookups
        ' are then rebound so they pick up these settings.
        CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).a_str_grupoValidacion = "form"
        CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).a_bln_obligatorio = True
        CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).s_enlazar()

        CType(fec_fecha_fh, samm_controles.fechaAvanzada).a_str_grupoValidacion = "form"
        CType(fec_fecha_fh, samm_controles.fechaAvanzada).a_bln_obligatorio = True

        CType(fec_fechaSugerida_fh, samm_controles.fechaAvanzada).a_str_grupoValidacion = "form"
        CType(fec_fechaSugerida_fh, samm_controles.fechaAvanzada).a_bln_obligatorio = True

        CType(fec_fechaLimite_fh, samm_controles.fechaAvanzada).a_str_grupoValidacion = "form"
        CType(fec_fechaLimite_fh, samm_controles.fechaAvanzada).a_bln_obligatorio = True

        CType(bus_departamentoSolicitud, samm_controles.busquedaAvanzada).a_str_grupoValidacion = "form"
        CType(bus_departamentoSolicitud, samm_controles.busquedaAvanzada).a_bln_obligatorio = True
        CType(bus_departamentoSolicitud, samm_controles.busquedaAvanzada).s_enlazar()

        CType(bus_sucursal, samm_controles.busquedaAvanzada).a_str_grupoValidacion = "form"
        CType(bus_sucursal, samm_controles.busquedaAvanzada).a_bln_obligatorio = True
        CType(bus_sucursal, samm_controles.busquedaAvanzada).s_enlazar()

        CType(bus_tipoServicio, samm_controles.busquedaAvanzada).a_str_grupoValidacion = "form"
        CType(bus_tipoServicio, samm_controles.busquedaAvanzada).a_bln_obligatorio = True
        CType(bus_tipoServicio, samm_controles.busquedaAvanzada).s_enlazar()

        CType(bus_zona, samm_controles.busquedaAvanzada).a_str_grupoValidacion = "form"
        CType(bus_zona, samm_controles.busquedaAvanzada).a_bln_obligatorio = True
        CType(bus_zona, samm_controles.busquedaAvanzada).s_enlazar()

        ' The priority lookup is rebound but not made mandatory.
        CType(bus_prioridadDocumento, samm_controles.busquedaAvanzada).s_enlazar()

        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID

        CType(tax_taxonomia, samm_controles.taxonomia).a_str_grupoValidacion = "form"
        CType(tax_taxonomia, samm_controles.taxonomia).a_bln_obligatorio = True
        CType(tax_taxonomia, samm_controles.taxonomia).s_enlazar()

        ' Runs last, after the date controls have been configured above.
        s_habilitarCalculoFechaLimite()
    End Sub

    ''' <summary>
    ''' Resets every field to empty. Text boxes get "", radio lists get Nothing, dates get
    ''' Date.MinValue and lookups use s_limpiar.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_documento_ot.Text = ""
        ' Some controls expose their value through Texto rather than Text, so the property name
        ' differs from field to field.
        txt_motivoServicio.Texto = ""
        rbl_enTaller.SelectedValue = Nothing
        txt_diagnosticoInicial.Texto = ""
        txt_contacto.Text = ""
        txt_cargo.Text = ""
        txt_telefono.Text = ""
        txt_fax.Text = ""
        txt_email.Text = ""
        txt_direccionUbicacion.Texto = ""

        bus_zona.s_limpiar()

        txt_duracionEstimada.Text = ""
        txt_ComentarioCancelada.Texto = ""
        txt_Comentarios.Texto = ""
        CType(fec_fechaGarantia_ff, samm_controles.fechaAvanzada).FechaSeleccionada = Date.MinValue
        CType(fec_fechaCompromiso_fh, samm_controles.fechaAvanzada).FechaSeleccionada = Date.MinValue
        txt_trabajos.Texto = ""
        txt_recomendaciones.Texto = ""
        txt_compromisos.Texto = ""
        txt_reclamacionFabrica.Text = ""
        txt_porcentajeCliente.Text = ""
        txt_porcentajeDistribuidor.Text = ""
        txt_porcentajeFabricante.Text = ""
        rbl_segunTempario.SelectedValue = Nothing
        rbl_distribuyeCentros.SelectedValue = Nothing

        bus_tipoServicio.s_limpiar()

        lbl_patch.Text = ""

        bus_usuario_coordinador.s_limpiar()
        bus_motivoCancelacion.s_limpiar()
        bus_tercero.s_limpiar()
        bus_sucursal.s_limpiar()
        bus_sistema.s_limpiar()
        bus_departamentoSolicitud.s_limpiar()
        bus_contrato.s_limpiar()
        bus_estados.s_limpiar()
        txt_documento_codigo.Text = ""
        txt_documento_numero.Text = ""
        txt_prefijo.Text = ""
        CType(fec_fecha_fh, samm_controles.fechaAvanzada).FechaSeleccionada = Date.MinValue
        CType(fec_fechaSugerida_fh, samm_controles.fechaAvanzada).FechaSeleccionada = Date.MinValue
        CType(fec_fechaCierre_ff, samm_controles.fechaAvanzada).FechaSeleccionada = Date.MinValue
        CType(fec_fechaLimite_fh, samm_controles.fechaAvanzada).FechaSeleccionada = Date.MinValue

        ' Puts the branch lookup back in non-recursive mode along with the values.
        bus_sucursal.a_bol_recursivoTodoelArbol = False

        lbl_horometro.Text = ""

        bus_subtipoDocumento.s_limpiar()
        bus_tercero_cliente.s_limpiar()
        bus_tercero_proveedor.s_limpiar()
        bus_prioridadDocumento.s_limpiar()

        ' The contacts lookup is cleared by assigning an empty string to ValorSeleccionado instead
        ' of calling s_limpiar.
        busContactos.ValorSeleccionado = ""

        ' Sets the linked-document control's equipment id to -1 and rebinds it, instead of using a
        ' selected equipment as edit state does.
        CType(eqSols, lnk_Documento).a_ind_idEquipo = -1
        eqSols.s_enlazar()

        lbl_clienteBloqueado.Text = ""
        lbl_sucursalBloqueado.Text = ""
        tax_taxonomia.s_limpiar()
    End Sub

    ''' <summary>
    ''' Runs the base focus, then moves page focus to the subtype lookup through its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(CType(bus_subtipoDocumento, samm_controles.busquedaAvanzada).a_str_clientID)

    End Sub

End Class
