' Helpers for the work-order document control, driven by the form state in a_enu_estadoFormulario
' and by the query string. One group switches the form between entry and advanced search, showing
' or hiding the second control of each range field and locking or unlocking the number, prefix and
' date fields. Another group copies contact, address and selection values from a client, branch,
' equipment or contact record into the shared text boxes and selectors, and most selectors are
' filled only while they still hold -1. s_parametrosURL prefills a new document from a fixed visit
' or an equipment id. The remaining routines store the document's CMM text, filter systems by
' equipment, show links and wire the limit-date calculation.
Imports capadatos.samm_datos

Partial Class controles_seg_doc_documento_ot
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Plain text boxes and radio lists have their onclick and onfocus attributes blanked, while
    ''' the custom date, text and search controls have their TextoBocadillo or textoBocadillo
    ''' property emptied instead.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_documento_ot.Attributes("onclick") = ""
        txt_documento_ot.Attributes("onfocus") = ""

        txt_motivoServicio.TextoBocadillo = ""

        rbl_enTaller.Attributes("onclick") = ""
        rbl_enTaller.Attributes("onfocus") = ""

        txt_diagnosticoInicial.TextoBocadillo = ""

        txt_contacto.Attributes("onclick") = ""
        txt_contacto.Attributes("onfocus") = ""

        txt_cargo.Attributes("onclick") = ""
        txt_cargo.Attributes("onfocus") = ""

        txt_telefono.Attributes("onclick") = ""
        txt_telefono.Attributes("onfocus") = ""

        txt_fax.Attributes("onclick") = ""
        txt_fax.Attributes("onfocus") = ""

        txt_email.Attributes("onclick") = ""
        txt_email.Attributes("onfocus") = ""

        txt_direccionUbicacion.Attributes("onclick") = ""
        txt_direccionUbicacion.Attributes("onfocus") = ""

        txt_duracionEstimada.Attributes("onclick") = ""
        txt_duracionEstimada.Attributes("onfocus") = ""

        txt_ComentarioCancelada.TextoBocadillo = ""
        txt_Comentarios.TextoBocadillo = ""
        fec_fechaGarantia_ff.TextoBocadillo = ""

        fec_fechaCompromiso_fh.TextoBocadillo = ""

        txt_trabajos.TextoBocadillo = ""
        txt_recomendaciones.TextoBocadillo = ""
        txt_compromisos.TextoBocadillo = ""

        txt_reclamacionFabrica.Attributes("onclick") = ""
        txt_reclamacionFabrica.Attributes("onfocus") = ""

        txt_porcentajeCliente.Attributes("onclick") = ""
        txt_porcentajeCliente.Attributes("onfocus") = ""

        txt_porcentajeDistribuidor.Attributes("onclick") = ""
        txt_porcentajeDistribuidor.Attributes("onfocus") = ""

        txt_porcentajeFabricante.Attributes("onclick") = ""
        txt_porcentajeFabricante.Attributes("onfocus") = ""

        rbl_segunTempario.Attributes("onclick") = ""
        rbl_segunTempario.Attributes("onfocus") = ""

        rbl_distribuyeCentros.Attributes("onclick") = ""
        rbl_distribuyeCentros.Attributes("onfocus") = ""

        bus_tipoServicio.textoBocadillo = ""

        bus_equipo.textoBocadillo = ""

        bus_usuario_coordinador.textoBocadillo = ""

        bus_motivoCancelacion.textoBocadillo = ""

        bus_tercero.textoBocadillo = ""

        bus_sucursal.textoBocadillo = ""

        bus_sistema.textoBocadillo = ""

        bus_departamentoSolicitud.textoBocadillo = ""

        bus_contrato.textoBocadillo = ""

        txt_documento_codigo.Attributes("onclick") = ""
        txt_documento_codigo.Attributes("onfocus") = ""

        txt_documento_numero.Attributes("onclick") = ""
        txt_documento_numero.Attributes("onfocus") = ""

        txt_prefijo.Attributes("onclick") = ""
        txt_prefijo.Attributes("onfocus") = ""

        fec_fecha_fh.TextoBocadillo = ""

        fec_fechaSugerida_fh.TextoBocadillo = ""

        fec_fechaCierre_ff.TextoBocadillo = ""

        fec_fechaLimite_fh.TextoBocadillo = ""

        bus_subtipoDocumento.textoBocadillo = ""

        bus_tercero_cliente.textoBocadillo = ""

        bus_tercero_proveedor.textoBocadillo = ""

        bus_prioridadDocumento.textoBocadillo = ""

        bus_zona.textoBocadillo = ""

        tax_taxonomia.textoBocadillo = ""
    End Sub

#Region "BusquedaAvanzada"
    ''' <summary>
    ''' Each range field gets its companion _bus control, labelled with the resource texts desde and
    ''' a, so that a range can be entered as a criterion. The dates, prefix and number that are
    ''' locked in normal entry are unlocked here.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        ' The number labels only get their text set here and are emptied in
        ' s_ocultarControlesBusqueda, instead of being toggled through Visible like the other
        ' pairs.
        txt_documento_numero_bus.Visible = True

        lbl_duracionEstimada_busDesde.Text = Resources.res_controles.desde
        lbl_duracionEstimada_busA.Text = Resources.res_controles.a
        lbl_duracionEstimada_busDesde.Visible = True
        lbl_duracionEstimada_busA.Visible = True
        txt_duracionEstimada_bus.Visible = True

        lbl_fechaGarantia_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaGarantia_ff_busA.Text = Resources.res_controles.a
        lbl_fechaGarantia_ff_busDesde.Visible = True
        lbl_fechaGarantia_ff_busA.Visible = True
        fec_fechaGarantia_ff_bus.Visible = True

        lbl_fechaCompromiso_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaCompromiso_fh_busA.Text = Resources.res_controles.a
        lbl_fechaCompromiso_fh_busDesde.Visible = True
        lbl_fechaCompromiso_fh_busA.Visible = True
        fec_fechaCompromiso_fh_bus.Visible = True

        lbl_porcentajeCliente_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeCliente_busA.Text = Resources.res_controles.a
        lbl_porcentajeCliente_busDesde.Visible = True
        lbl_porcentajeCliente_busA.Visible = True
        txt_porcentajeCliente_bus.Visible = True

        lbl_porcentajeDistribuidor_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeDistribuidor_busA.Text = Resources.res_controles.a
        lbl_porcentajeDistribuidor_busDesde.Visible = True
        lbl_porcentajeDistribuidor_busA.Visible = True
        txt_porcentajeDistribuidor_bus.Visible = True

        lbl_porcentajeFabricante_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeFabricante_busA.Text = Resources.res_controles.a
        lbl_porcentajeFabricante_busDesde.Visible = True
        lbl_porcentajeFabricante_busA.Visible = True
        txt_porcentajeFabricante_bus.Visible = True

        lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fecha_fh_busA.Text = Resources.res_controles.a
        lbl_fecha_fh_busDesde.Visible = True
        lbl_fecha_fh_busA.Visible = True
        fec_fecha_fh_bus.Visible = True

        lbl_fechaSugerida_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaSugerida_fh_busA.Text = Resources.res_controles.a
        lbl_fechaSugerida_fh_busDesde.Visible = True
        lbl_fechaSugerida_fh_busA.Visible = True
        fec_fechaSugerida_fh_bus.Visible = True

        lbl_fechaCierre_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaCierre_ff_busA.Text = Resources.res_controles.a
        lbl_fechaCierre_ff_busDesde.Visible = True
        lbl_fechaCierre_ff_busA.Visible = True
        fec_fechaCierre_ff_bus.Visible = True

        lbl_fechaLimite_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fechaLimite_fh_busA.Text = Resources.res_controles.a
        lbl_fechaLimite_fh_busDesde.Visible = True
        lbl_fechaLimite_fh_busA.Visible = True
        fec_fechaLimite_fh_bus.Visible = True

        fec_fecha_fh.a_bol_deshabilitar = False
        fec_fechaCierre_ff.a_bol_deshabilitar = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False
        ' The prefix is locked through a client-side readonly attribute and the number through the
        ' server ReadOnly property, so each is unlocked by its own mechanism.
        txt_prefijo.Attributes.Remove("readonly")
        txt_documento_numero.ReadOnly = False

        ' This clears the required flag on the commitment date, so it may be left empty as a
        ' search criterion.
        fec_fechaCompromiso_fh.a_bln_obligatorio = False

    End Sub

    ''' <summary>
    ''' Hides every range companion shown by s_mostrarControlesBusqueda and locks the closing date,
    ''' limit date, prefix and number again. fec_fecha_fh and the commitment date's required flag
    ''' are left as they are.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

        txt_documento_numero_bus.Visible = False
        lbl_documento_numero_busDesde.Text = ""
        lbl_documento_numero_busA.Text = ""

        lbl_duracionEstimada_busDesde.Visible = False
        lbl_duracionEstimada_busA.Visible = False
        txt_duracionEstimada_bus.Visible = False

        lbl_fechaGarantia_ff_busDesde.Visible = False
        lbl_fechaGarantia_ff_busA.Visible = False
        fec_fechaGarantia_ff_bus.Visible = False

        lbl_fechaCompromiso_fh_busDesde.Visible = False
        lbl_fechaCompromiso_fh_busA.Visible = False
        fec_fechaCompromiso_fh_bus.Visible = False

        lbl_porcentajeCliente_busDesde.Visible = False
        lbl_porcentajeCliente_busA.Visible = False
        txt_porcentajeCliente_bus.Visible = False

        lbl_porcentajeDistribuidor_busDesde.Visible = False
        lbl_porcentajeDistribuidor_busA.Visible = False
        txt_porcentajeDistribuidor_bus.Visible = False

        lbl_porcentajeFabricante_busDesde.Visible = False
        lbl_porcentajeFabricante_busA.Visible = False
        txt_porcentajeFabricante_bus.Visible = False

        lbl_fecha_fh_busDesde.Visible = False
        lbl_fecha_fh_busA.Visible = False
        fec_fecha_fh_bus.Visible = False

        lbl_fechaSugerida_fh_busDesde.Visible = False
        lbl_fechaSugerida_fh_busA.Visible = False
        fec_fechaSugerida_fh_bus.Visible = False

        lbl_fechaCierre_ff_busDesde.Visible = False
        lbl_fechaCierre_ff_busA.Visible = False
        fec_fechaCierre_ff_bus.Visible = False

        lbl_fechaLimite_fh_busDesde.Visible = False
        lbl_fechaLimite_fh_busA.Visible = False
        fec_fechaLimite_fh_bus.Visible = False

        fec_fechaCierre_ff.a_bol_deshabilitar = True
        fec_fechaLimite_fh.a_bol_deshabilitar = True
        ' Adding the attribute again mirrors the Attributes.Remove call in
        ' s_mostrarControlesBusqueda.
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True

    End Sub
#End Region

#Region "Autollenar Controles"
    ''' <summary>
    ''' Copies contact, e-mail, fax, phone and address from the client record. When that leaves the
    ''' contact empty, the first row from the contact table is used to overwrite all six contact
    ''' fields, cargo included.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As capadatos.samm_datos.ter_tercero)
        With p_obj
            txt_contacto.Text = .a_str_contacto
            txt_email.Text = .a_str_email
            txt_fax.Text = .a_str_fax
            txt_telefono.Text = .a_str_telefono
            txt_direccionUbicacion.Texto = .a_str_direccion
        End With

        ' The fallback is tested only on the contact name, so phone, fax, e-mail and address
        ' copied from the client are replaced whenever a contact row is found.
        If txt_contacto.Text = "" Then
            Dim ldt_contactos As DataTable
            ' The filter uses the client selected in bus_tercero_cliente, not p_obj, so that
            ' selector should already hold this client. If the selected value is 15, the filter
            ' ends in "and id_tercero=15".
            ldt_contactos = capadatos.samm_datos.ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "", samm_web.web.f_str_empresaActual("ter_contacto"))
            If ldt_contactos.Rows.Count > 0 Then
                txt_contacto.Text = ldt_contactos.Rows(0).Item("contacto")
                txt_direccionUbicacion.Texto = ldt_contactos.Rows(0).Item("direccion")
                txt_telefono.Text = ldt_contactos.Rows(0).Item("telefono")
                txt_fax.Text = ldt_contactos.Rows(0).Item("fax")
                txt_email.Text = ldt_contactos.Rows(0).Item("email")
                txt_cargo.Text = ldt_contactos.Rows(0).Item("cargo")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The branch always sets the client selector, but it sets the zone only while the zone still
    ''' holds -1. Contact name and cargo are left untouched.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As capadatos.samm_datos.ter_sucursal)
        With p_obj
            bus_tercero_cliente.ValorSeleccionado = p_obj.a_int_id_tercero
            If bus_zona.ValorSeleccionado = -1 Then
                bus_zona.ValorSeleccionado = .a_int_id_zona
            End If
            txt_email.Text = .a_str_Email
            txt_fax.Text = .a_str_Fax
            txt_telefono.Text = .a_str_telefono
            txt_direccionUbicacion.Texto = .a_str_Direccion
        End With
    End Sub

    ''' <summary>
    ''' Fills selectors from the equipment only where they are still unset. For the branch that
    ''' means any value of 0 or below, while the client, system and provider must be -1. The
    ''' provider is resolved through samm_logica.Equipo.f_int_terceroServicio.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As capadatos.samm_datos.equ_equipo)
        With p_obj
            If bus_sucursal.ValorSeleccionado <= 0 Then
                bus_sucursal.ValorSeleccionado = .a_int_id_sucursal
            End If

            If bus_tercero_cliente.ValorSeleccionado = -1 Then
                bus_tercero_cliente.ValorSeleccionado = .a_int_id_tercero
            End If
            If bus_sistema.ValorSeleccionado = -1 Then
                bus_sistema.ValorSeleccionado = .a_int_id_sistema
            End If

            If bus_tercero_proveedor.ValorSeleccionado = -1 Then
                bus_tercero_proveedor.ValorSeleccionado = samm_logica.Equipo.f_int_terceroServicio(p_obj)
            End If
            ' Unlike the other selectors, the zone is overwritten whenever the equipment has a
            ' positive zone. An equipment zone of 0 keeps the current zone.
            If .a_int_id_zona > 0 Then
                bus_zona.ValorSeleccionado = .a_int_id_zona
            End If
            ' Phone, contact name and location are always overwritten with the equipment's contact
            ' data.
            txt_telefono.Text = .a_str_telefonoContacto
            txt_contacto.Text = .a_str_nombreContacto
            txt_direccionUbicacion.Texto = .a_str_ubicacion
        End With

    End Sub

    ''' <summary>
    ''' A chosen contact overwrites all six contact fields unconditionally, including values set
    ''' earlier from a client, branch or equipment.
    ''' </summary>
    Public Sub s_llenarcontroles(ByVal p_obj As capadatos.samm_datos.ter_contacto)
        With p_obj
            txt_telefono.Text = .a_str_telefono
            txt_contacto.Text = .a_str_contacto
            txt_cargo.Text = .a_str_cargo
            txt_fax.Text = .a_str_Fax
            txt_email.Text = .a_str_Email
            txt_direccionUbicacion.Texto = .a_str_Direccion
        End With

    End Sub
#End Region

#Region "Almacenar CMM del documento"

    ''' <summary>
    ''' The document text is built by samm_logica.Documento.f_str_CMM from the document's a_int_id,
    ''' so that id must already be assigned. The update result is appended with &amp;=, so the
    ''' caller's earlier messages in t_str_error are kept.
    ''' </summary>
    Public Sub s_almacenarCMM(ByRef t_obj_doc_documento As capadatos.samm_datos.doc_documento, ByRef t_str_error As String)
        t_obj_doc_documento.a_str_documento = samm_logica.Documento.f_str_CMM(t_obj_doc_documento.a_int_id, samm_logica.enu_cmm_procedimiento.Documentocmm.ToString)
        t_str_error &= t_obj_doc_documento.f_strActualizar(Nothing)
    End Sub
#End Region

#Region "Buscar Sistemas Según equipo"
    ''' <summary>
    ''' The filter is a subquery on the catalog-system table. Catalog 4 and version 2 give
    ''' "...[id_catalogo.equipo]=4 and id_versionEquipo=2)". s_enlazar is called afterwards so that
    ''' the list is rebound with the filter applied.
    ''' </summary>
    Public Sub s_filtrarSistema(ByVal p_obj As capadatos.samm_datos.equ_equipo)
        bus_sistema.a_str_filtroTemporal = "id in (select id_sistema from [cat_sistema_catalogo.equipo] where active=1 and [id_catalogo.equipo]=" & p_obj.a_int_id_catalogo_equipo & " and id_versionEquipo=" & p_obj.a_int_id_versionEquipo & ")"
        bus_sistema.s_enlazar()
    End Sub

#End Region

    ''' <summary>
    ''' Removes the required flags and the tipoServicio postback, and blanks the client ids that
    ''' link the subtype to the prefix box and the priority to the limit-hour box.
    ''' s_habilitarCalculoFechaLimite sets that limit-hour id again, so the order of calls decides
    ''' which value remains.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_subtipoDocumento.a_bln_obligatorio = False
        fec_fecha_fh.a_bln_obligatorio = False
        fec_fechaSugerida_fh.a_bln_obligatorio = False
        fec_fechaLimite_fh.a_bln_obligatorio = False
        fec_fechaCompromiso_fh.a_bln_obligatorio = False
        bus_departamentoSolicitud.a_bln_obligatorio = False
        bus_sucursal.a_bln_obligatorio = False
        bus_tipoServicio.a_bln_obligatorio = False
        bus_zona.a_bln_obligatorio = False
        bus_tipoServicio.a_bol_postBack = False
        bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
        tax_taxonomia.a_bln_obligatorio = False
    End Sub

#Region "Parametros de la URL"
    ''' <summary>
    ''' A "vst" parameter takes precedence, and "equ" is read only when "vst" is absent or empty.
    ''' </summary>
    Private Sub s_parametrosURL()
        Dim l_obj_visitaFija As cnt_visitaFija
        Dim l_obj_contratoEquipo As cnt_contratoEquipo
        Dim l_obj_semaforo As cnt_contrato
        Dim l_obj_equipo As equ_equipo

        ' A missing key returns Nothing, which VB compares as equal to "", so an absent parameter
        ' behaves like an empty one.
        If Me.Request.QueryString("vst") <> "" Then
            ' The state is set to Nuevo and the controls are switched before any value is filled,
            ' so the values below land in new-document mode.
            a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
            s_cambiarEstadoControles()

            ' Loads a chain of records: the fixed visit gives the contract-equipment link, and
            ' that link gives both the contract and the equipment.
            l_obj_visitaFija = New capadatos.samm_datos.cnt_visitaFija(Me.Request.QueryString("vst"))
            l_obj_contratoEquipo = New capadatos.samm_datos.cnt_contratoEquipo(l_obj_visitaFija.a_int_id_contratoEquipo)
            l_obj_semaforo = New capadatos.samm_datos.cnt_contrato(l_obj_contratoEquipo.a_int_id_contrato)
            l_obj_equipo = New capadatos.samm_datos.equ_equipo(l_obj_contratoEquipo.a_int_id_equipo)
            fec_fecha_fh.FechaSeleccionada = samm_web.web.f_dta_fechaConfigurada()
            bus_tipoServicio.ValorSeleccionado = l_obj_semaforo.a_int_id_tipoServicio
            bus_equipo.ValorSeleccionado = l_obj_contratoEquipo.a_int_id_equipo
            ' s_bus_equipo and s_bus_tercero run first. The client, branch, date and zone assigned
            ' next are the values this method leaves in those selectors.
            s_bus_equipo(True)
            s_bus_tercero(False)
            bus_tercero_cliente.ValorSeleccionado = l_obj_equipo.a_int_id_tercero
            bus_sucursal.ValorSeleccionado = l_obj_equipo.a_int_id_sucursal
            fec_fechaSugerida_fh.FechaSeleccionada = l_obj_visitaFija.a_dat_fecha_ff
            bus_zona.ValorSeleccionado = l_obj_equipo.a_int_id_zona
            bus_contrato.ValorSeleccionado = l_obj_semaforo.a_int_id
            ' The contract id is also kept in m_int_idContrato, apart from the bus_contrato
            ' selector.
            m_int_idContrato = l_obj_semaforo.a_int_id
        Else
            If Me.Request.QueryString("equ") <> "" Then
                bus_equipo.ValorSeleccionado = Me.Request.QueryString("equ")
                s_bus_equipo(True)
            End If
        End If
    End Sub
#End Region

#Region "Esconder campo Fecha Cierre"
    ''' <summary>
    ''' In edit mode the closing date is always shown. Otherwise it is shown only when it holds a
    ''' real date and the state is Nuevo or Cancelado. For example, Nuevo with 01/01/1900 hides it,
    ''' and Cancelado with a set date shows it.
    ''' </summary>
    Protected Sub s_esconderCampoFechaCierre()
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.edicion Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        Else
            ' Both 01/01/1900 and Date.MinValue count as no closing date. And and Or do not
            ' short-circuit, so every comparison is evaluated.
            If fec_fechaCierre_ff.FechaSeleccionada <> CDate("01/01/1900") And fec_fechaCierre_ff.FechaSeleccionada <> Date.MinValue And (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Cancelado) Then
                lbl_fechaCierre_ff.Visible = True
                fec_fechaCierre_ff.Visible = True
            Else
                lbl_fechaCierre_ff.Visible = False
                fec_fechaCierre_ff.Visible = False
            End If
        End If

    End Sub
#End Region


#Region "Links"
    ''' <summary>
    ''' p_str_id is concatenated into each query string as given. The paths go two folders up from
    ''' the control, and the print link opens the indicator report for doc_documento_ot.
    ''' </summary>
    Public Sub s_mostrarLinks(ByVal p_str_id As String)
        lnk_nuevo.NavigateUrl = "../../forms/general/formNuevo.aspx?nc=doc_documento_ot"
        lnk_editar.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & p_str_id
        lnk_imprimir.NavigateUrl = "../../forms/rep/rep_indicador.aspx?r=1&acep=1&t=doc_documento_ot&key=rfi&id=" + p_str_id
        lnk_nuevo.Visible = True
        lnk_editar.Visible = True
        lnk_imprimir.Visible = True
    End Sub
#End Region
#Region "Calculadora"
    ''' <summary>
    ''' Gives the priority selector the client ids of the date and hour boxes for both the document
    ''' date and the limit date, so it can work with those boxes when computing the limit.
    ''' </summary>
    Private Sub s_habilitarCalculoFechaLimite()
        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora
        ' Postback is enabled only while the selector's inner drpListado dropdown is hidden, and
        ' it is disabled whenever the dropdown is visible.
        bus_prioridadDocumento.a_bol_postBack = Not DirectCast(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible
    End Sub
#End Region



End Class
