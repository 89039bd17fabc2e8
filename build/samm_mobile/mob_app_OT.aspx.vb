' Mobile page for work orders that either creates a new order from a service request or shows and
' edits an existing order, depending on the query string. Page_Load sets the localized texts on
' every request, then on first load only picks a mode: "sol" loads the request and the subtype and
' service type lists, "id" loads the order, its links and its reachable states. The same button,
' btnCrear, serves both modes, and its click handler reads the query string again to choose
' between s_editarOT and s_crearOT, so a postback must keep the parameter it was opened with.
' s_crearOT copies most fields from the request into the new order, and s_editarOT saves the
' diagnosis before any optional state change.
Imports capadatos.samm_datos
Imports samm_web.web
Imports samm_logica

Partial Class mob_app_OT
    Inherits samm_web.FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState

    'SUPUESTOS:
    'El tercero en la solicitud es el cliente
    'CONTROLES PARA CAMBIO
    'Usted debe cambiar el código y reemplazar el formulario mob_app_OT.aspx por una copia de mobile_OT.aspx en la raiz del directorio.
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Texts are set on every request, postbacks included, and before the mode branch, so
        ' labels never depend on view state.
        s_inicializarControles()

        ' Data is loaded only on first load; on postback the dropdowns and text box keep their
        ' values through view state, and the click handlers read them from there.
        If Not IsPostBack Then
            ' "sol" is checked first, so if both parameters are present the page opens in creation
            ' mode; CInt throws if the value is not numeric.
            If Me.Request.QueryString("sol") <> "" Then
                ' The request is shown first, then the dropdowns are filled, since s_crearOT later
                ' reads their selected values.
                s_cargarInfoSolicitud(CInt(Me.Request.QueryString("sol")))
                s_cargarSubtipos()
                s_cargarTipoServicio()
                ' The button is enabled here, and s_crearOT disables it after an insert so a
                ' second click cannot create a duplicate order.
                btnCrear.Enabled = True

                'Datos visibles para creación
                tr_infoOT.Visible = False
                ' In creation mode the existing order block is hidden and the inputs for
                ' diagnosis, subtype and service type are shown.
                tr_diagnostico.Visible = True
                tr_subtipo.Visible = True
                tr_tipoServ.Visible = True

                'Apagar links no aptos para creación
                hyp_hijos.Visible = False
                hyp_devolucion.Visible = False
                hyp_reportar.Visible = False
                hyp_programar.Visible = False
                hyp_equipo.Visible = False
                hyp_cambiarEquipo.Visible = False
                hyp_rq.Visible = False
                hyp_reportes.Visible = False
                lbl_ot.Visible = False
                lbl_documento.Visible = False

                ' The current role string is converted with CInt, so a non-numeric role throws;
                ' the button is shown only when the role may create work orders.
                Dim seg As New Seguridad()
                seg.s_setPermisos(CInt(f_str_rolActual()))
                btnCrear.Visible = seg.f_bln_tienePermiso("doc_documento_ot", "crear")
            ElseIf Me.Request.QueryString("id") <> "" Then
                ' In edit mode the subtype and service type rows stay hidden, because those values
                ' are not changed by s_editarOT; button visibility is decided inside
                ' s_cargarInfoOT.
                tr_infoOT.Visible = True
                tr_subtipo.Visible = False
                tr_tipoServ.Visible = False
                s_cargarInfoOT(CInt(Me.Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each label takes its key from the "res_etiquetas_mobile" resource file and most get a
    ''' trailing colon, so changing a label means changing the resource, not this code.
    ''' </summary>
    Public Sub s_inicializarControles()
        hyp_volver.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        hyp_menu.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")

        lbl_docPadre.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "documentoPadre") + ":"
        lbl_documento.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_documento") + ":"
        lbl_codigoDoc.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_documento_codigo") + ":"
        lbl_clientePalabra.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") + ":"
        lbl_sucursalP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_sucursal_sucursal") + ":"
        lbl_equipoP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "equ_equipo_equipo") + ":"
        lbl_subtipodoc.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_subtipodocumento_subtipodocumento") + ":"
        lbl_tipoServ.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "gen_tiposervicio_tiposervicio") + ":"
        lbl_diagnosticoIni.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "diagnosticoInicial") + ":"

        lbl_direccionP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_direccionubicacion") + ":"
        lbl_zonaP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_id_zona") + ":"
        lbl_telefonoP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_telefono") + ":"
        lbl_contactoP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_contacto") + ":"
        lbl_motivoServicioP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_motivoservicio") + ":"
        lbl_estadoP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_id_estadotipodocumento") + ":"
        lbl_prioridadP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_id_prioridaddocumento") + ":"
        lbl_depto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_id_departamentosolicitud") + ":"

        hyp_reportar.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_rp")
        hyp_programar.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_prog")
        ' This link text comes from a different resource class and is wrapped in brackets, unlike
        ' the others.
        hyp_equipo.Text = "[" + Resources.res_controles.editar + "]"
        hyp_cambiarEquipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_eq")
        hyp_rq.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_rq")
        hyp_devolucion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_ent")
        hyp_imprimir.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_imprimir")
        hyp_reportes.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_reportes")

        btnCrear.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "guardar")

        ' lbl_usuario gets its text here but its visibility is decided in s_cargarInfoOT by
        ' whether a technician is assigned.
        lbl_usuario.Text = Resources.res_metadata.seg_usuario_nombre
    End Sub

    ''' <summary>
    ''' Loads the order, then its parent request through a_int_id_documento (the field s_crearOT
    ''' fills with the request id), then client, branch, equipment and catalog; the lookups other
    ''' than the order and request pass -1 as the second argument.
    ''' </summary>
    Private Sub s_cargarInfoOT(ByVal p_int_idOT As Integer)
        'Carga de datos inicial
        Dim l_doc_documento As New capadatos.samm_datos.doc_documento_ot(p_int_idOT, f_int_usuarioActual())
        Dim l_doc_documento_padre As New capadatos.samm_datos.doc_documento_solicitud(l_doc_documento.a_int_id_documento, f_int_usuarioActual())

        'Datos clientes
        Dim l_ter_tercero As New capadatos.samm_datos.ter_tercero(l_doc_documento.a_int_id_tercero_cliente, -1)
        Dim l_ter_sucursal As New capadatos.samm_datos.ter_sucursal(l_doc_documento.a_int_id_sucursal, -1)
        Dim l_equ_equipo As New capadatos.samm_datos.equ_equipo(l_doc_documento.a_int_id_equipo, -1)
        Dim l_cat_catalogo_equipo As New capadatos.samm_datos.cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo, -1)

        Dim l_dtt_flujo As DataTable
        Dim l_dtt_estadosAct As DataTable
        Dim l_dtt_programas As DataTable
        Dim l_dtt_tecnicos As DataTable
        Dim l_doc_estadoTipoDoc As capadatos.samm_datos.doc_estadoTipoDocumento
        Dim l_seg_seguridad As samm_logica.Seguridad

        'Opciones visibles
        hyp_programar.Enabled = samm_logica.Seguridad.f_bol_esCoordinador(f_int_usuarioActual())
        hyp_hijos.Visible = True
        hyp_reportar.Visible = True
        ' Scheduling is made visible to everyone, while its Enabled state above is true only for
        ' coordinators.
        hyp_programar.Visible = True
        hyp_equipo.Visible = True
        ' The requisition link is shown only when the flow for this subtype and current state has
        ' at least one destination for requisitions; the same table variable is then reused for
        ' the return check.
        l_dtt_flujo = samm_logica.Documento.f_dtt_estadosDestinoEnFlujoDocumento(l_doc_documento.a_int_id_subtipoDocumento, l_doc_documento.a_int_id_estadoTipoDocumento, csDocumentosConfirm.requisiciones, f_str_empresaActual("doc_flujoDocumento"))
        hyp_rq.Visible = l_dtt_flujo.Rows.Count > 0
        l_dtt_flujo = samm_logica.Documento.f_dtt_estadosDestinoEnFlujoDocumento(l_doc_documento.a_int_id_subtipoDocumento, l_doc_documento.a_int_id_estadoTipoDocumento, csDocumentosConfirm.devolucion, f_str_empresaActual("doc_flujoDocumento"))
        hyp_devolucion.Visible = l_dtt_flujo.Rows.Count > 0
        lbl_ot.Visible = True
        lbl_documento.Visible = True

        'Navegación a cada opción
        hyp_hijos.NavigateUrl = "../app/docsHijos.aspx?id=" & p_int_idOT
        ' The return and requisition links pass the confirmation type and the order id to the
        ' shared confirm page.
        hyp_devolucion.NavigateUrl = "../app/doc_confirm.aspx?t=" & csDocumentosConfirm.devolucion & "&ot=" & p_int_idOT
        hyp_reportar.NavigateUrl = f_str_sitioWeb() + "/interfaces/servicio/reporte.aspx?idot=" + p_int_idOT.ToString + "&type=mob"
        hyp_programar.NavigateUrl = "programarOT.aspx?ot=" + p_int_idOT.ToString
        ' Overrides the visibility set above: an order with equipment id 0 hides the equipment
        ' link.
        hyp_equipo.Visible = l_doc_documento.a_int_id_equipo > 0
        hyp_equipo.NavigateUrl = "../equ/datosEquipo.aspx?id=" + l_doc_documento.a_int_id_equipo.ToString + "&id_ot=" + p_int_idOT.ToString
        hyp_cambiarEquipo.NavigateUrl = "../equ/buscarEquipo.aspx?id=" + l_doc_documento.a_int_id.ToString
        hyp_rq.NavigateUrl = "../app/doc_confirm.aspx?t=" & csDocumentosConfirm.requisiciones & "&ot=" & p_int_idOT.ToString
        ' Shown as prefix, a dash and the number, so prefix "OT" with number 15 reads "OT - 15".
        lbl_ot.Text = l_doc_documento.a_str_prefijo + " - " + l_doc_documento.a_int_documento_numero.ToString
        lbl_codSAP.Text = l_doc_documento.a_str_documento_codigo

        hyp_imprimir.Visible = True
        ' The report name comes from the general parameter "formatoOT" for the mobile context, and
        ' the URL asks for PDF export of this order.
        hyp_imprimir.NavigateUrl = "../../forms/rep/exportarReporte.aspx?r=" + _
                    samm_logica.Aplicacion.f_str_parametroGeneral("formatoOT", "mobile", f_str_empresaActual("gen_config")) + _
                    "&acep=1&t=doc_documento_ot&key=rfi&id=" + l_doc_documento.a_int_id.ToString + "&exportPDF=1"
        hyp_reportes.Visible = True
        hyp_reportes.NavigateUrl = "reportes.aspx?id=" + l_doc_documento.a_int_id.ToString

        'Datos solicitud
        lbl_sol.Text = l_doc_documento_padre.a_str_prefijo + " - " + l_doc_documento_padre.a_int_documento_numero.ToString
        lbl_cliente.Text = l_ter_tercero.a_str_tercero
        lbl_cliente.NavigateUrl = "../equ/trabajosXEquipo.aspx?ter=" + l_ter_tercero.a_int_id.ToString + "&ot=" + l_doc_documento.a_int_id.ToString
        lbl_sucursal.Text = l_ter_sucursal.a_str_sucursal
        lbl_sucursal.NavigateUrl = "../equ/trabajosXEquipo.aspx?suc=" + l_ter_sucursal.a_int_id.ToString + "&ot=" + l_doc_documento.a_int_id.ToString
        lbl_equipo.Text = l_equ_equipo.a_str_equipo
        lbl_equipo.NavigateUrl = "../equ/trabajosXEquipo.aspx?equ=" + l_equ_equipo.a_int_id.ToString + "&ot=" + l_doc_documento.a_int_id.ToString
        ' The table starts as Nothing and is read only when the contract check returns true, so
        ' the check is relied on to fill it in that case; only the first row's contract type is
        ' shown.
        l_dtt_programas = Nothing
        img_contrato.Visible = samm_logica.Equipo.f_bln_enContrato(l_equ_equipo, l_dtt_programas)
        If img_contrato.Visible AndAlso l_dtt_programas.Rows.Count > 0 Then
            Dim l_cnt_contrato As New capadatos.samm_datos.cnt_contrato(CInt(l_dtt_programas.Rows(0).Item("id_contrato")), -1)
            Dim l_cnt_tipoContrato As New capadatos.samm_datos.cnt_tipoContrato(l_cnt_contrato.a_int_id_tipoContrato, -1)
            lbl_tipoContrato.Text = l_cnt_tipoContrato.a_str_tipoContrato
        End If

        ' Warranty uses the distributor expiry date, whether the catalog tracks an hour meter, the
        ' current hours, the warranty hours and the cancellation field.
        img_garantia.Visible = samm_logica.Equipo.f_bln_enGarantiaDistribuidor(l_equ_equipo.a_dat_vencimientoGarantiaDistribuidor_ff, l_cat_catalogo_equipo.a_bol_manejaHorometro, l_equ_equipo.a_dbl_horometroActual, l_cat_catalogo_equipo.a_int_garantiaHoras, l_equ_equipo.a_str_garantiaCancelada)
        lbl_direccion.Text = l_doc_documento.a_str_direccionUbicacion

        ' Zone, priority and department names are read by loading each entity from its id on the
        ' order.
        lbl_zona.Text = (New capadatos.samm_datos.gen_zona(l_doc_documento.a_int_id_zona, -1)).a_str_zona
        lbl_telefono.Text = l_doc_documento.a_str_telefono
        lbl_contacto.Text = l_doc_documento.a_str_contacto
        lbl_motivoServicio.Text = l_doc_documento.a_str_motivoServicio
        lbl_prioridad.Text = (New capadatos.samm_datos.doc_prioridadDocumento(l_doc_documento.a_int_id_prioridadDocumento, -1)).a_str_prioridadDocumento
        lbl_atencion.Text = (New capadatos.samm_datos.ort_departamentoSolicitud(l_doc_documento.a_int_id_departamentoSolicitud, -1)).a_str_departamentoSolicitud
        ' The state entity supplies the flag saying whether documents in this state may be edited.
        l_doc_estadoTipoDoc = New capadatos.samm_datos.doc_estadoTipoDocumento(l_doc_documento.a_int_id_estadoTipoDocumento, -1)

        l_seg_seguridad = New samm_logica.Seguridad
        l_seg_seguridad.s_setPermisos(CInt(f_str_rolActual()))
        ' The button shows only when the current state allows editing and the role has the
        ' "editar" permission; And evaluates both sides every time.
        btnCrear.Visible = l_doc_estadoTipoDoc.a_bol_editaDocumento And l_seg_seguridad.f_bln_tienePermiso("doc_documento_ot", "editar")
        txtDiagnostico.Text = l_doc_documento.a_str_diagnosticoInicial

        'Tecnico asignado
        l_dtt_tecnicos = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_tipoProgramacion=" & csTipoProgramacion.tecnico & " and [id_documento.ot]=" & l_doc_documento.a_int_id.ToString, "", "id,seg_usuario_nombre as nombre", f_str_empresaActual("ort_programacion"))
        ' lbl_usuario is shown only when a technician exists; otherwise lbl_tecnico keeps whatever
        ' text it had.
        If l_dtt_tecnicos.Rows.Count > 0 Then
            lbl_tecnico.Text = CStr(l_dtt_tecnicos.Rows(0).Item("nombre"))
            lbl_usuario.Visible = True
        Else
            lbl_usuario.Visible = False
        End If


        'cargar los estados posibles del documento
        l_dtt_estadosAct = samm_logica.Documento.f_dtt_estadosDocumentoActual(l_doc_documento.a_int_id, f_int_usuarioActual(), f_str_empresaActual("doc_estadoTipoDocumento"), CInt(f_str_rolActual()))

        ' The list holds the states this user and role may move the document to from its current
        ' state.
        With drpEstado
            .DataSource = l_dtt_estadosAct
            .DataTextField = "estado"
            .DataValueField = "id"
            .DataBind()
            ' The placeholder at index 0 has an empty value, which s_editarOT treats as no state
            ' change.
            .Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        End With

        ' The current state is loaded again by the same id to show its name next to the list.
        lbl_estado.Text = (New capadatos.samm_datos.doc_estadoTipoDocumento(l_doc_documento.a_int_id_estadoTipoDocumento, -1)).a_str_estadoTipoDocumento
    End Sub

    ''' <summary>
    ''' Creation-mode view of the request: only display texts and the contract and warranty icons
    ''' are set, with no links.
    ''' </summary>
    Private Sub s_cargarInfoSolicitud(ByVal p_int_idSOL As Integer)
        'Carga de datos inicial
        Dim l_doc_documento As New capadatos.samm_datos.doc_documento_solicitud(p_int_idSOL, f_int_usuarioActual())

        'Datos clientes
        Dim l_ter_tercero As New capadatos.samm_datos.ter_tercero(l_doc_documento.a_int_id_tercero_cliente, -1)
        Dim l_ter_sucursal As New capadatos.samm_datos.ter_sucursal(l_doc_documento.a_int_id_sucursal, -1)
        Dim l_equ_equipo As New capadatos.samm_datos.equ_equipo(l_doc_documento.a_int_id_equipo, -1)
        Dim l_cat_catalogo_equipo As New capadatos.samm_datos.cat_catalogo_equipo(l_equ_equipo.a_int_id_catalogo_equipo, -1)

        lbl_sol.Text = l_doc_documento.a_str_prefijo + " - " + l_doc_documento.a_int_documento_numero.ToString
        lbl_cliente.Text = l_ter_tercero.a_str_tercero
        lbl_sucursal.Text = l_ter_sucursal.a_str_sucursal
        lbl_equipo.Text = l_equ_equipo.a_str_equipo
        ' Unlike s_cargarInfoOT, this contract check does not ask for the programs table, so no
        ' contract type is shown.
        img_contrato.Visible = samm_logica.Equipo.f_bln_enContrato(l_equ_equipo)
        img_garantia.Visible = samm_logica.Equipo.f_bln_enGarantiaDistribuidor(l_equ_equipo.a_dat_vencimientoGarantiaDistribuidor_ff, l_cat_catalogo_equipo.a_bol_manejaHorometro, l_equ_equipo.a_dbl_horometroActual, l_cat_catalogo_equipo.a_int_garantiaHoras, l_equ_equipo.a_str_garantiaCancelada)
    End Sub

    ''' <summary>
    ''' Only subtypes of the work order document type, sorted by name; with no placeholder the first
    ''' item is selected by default, which s_crearOT then uses.
    ''' </summary>
    Private Sub s_cargarSubtipos()
        With drpSubtipo
            .DataSource = capadatos.samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento=" & capadatos.samm_datos.doc_subtipoDocumento.enu_tipoDocumentos.documentosOT, "subtipoDocumento", "id,subtipoDocumento", f_str_empresaActual("doc_subtipodocumento"))
            .DataValueField = "id"
            .DataTextField = "subtipoDocumento"
            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' All service types with no filter or sort; as with subtypes, the first item is preselected.
    ''' </summary>
    Public Sub s_cargarTipoServicio()
        With drpTipoServicio
            .DataSource = capadatos.samm_datos.gen_tipoServicio.f_dttgen_tipoServicios("", "", "id,tipoServicio", f_str_empresaActual("gen_tipoServicio"))
            .DataValueField = "id"
            .DataTextField = "tipoServicio"
            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' The mode is read from the query string rather than from view state, so the posted URL
    ''' decides between editing and creating.
    ''' </summary>
    Protected Sub btnCrear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCrear.Click
        If Request.QueryString("id") > 0 Then
            s_editarOT(Request.QueryString("id"))
        Else
            s_crearOT()
        End If
    End Sub

    ''' <summary>
    ''' The diagnosis is saved first and its result becomes the message, so it is stored even when a
    ''' requested state change is later refused.
    ''' </summary>
    Private Sub s_editarOT(ByVal p_idOT As Integer)
        'Cargar el documento
        Dim l_doc_documento As New capadatos.samm_datos.doc_documento_ot(p_idOT, f_int_usuarioActual())
        l_doc_documento.a_str_diagnosticoInicial = txtDiagnostico.Text
        lbl_mensaje.Text = l_doc_documento.f_strActualizar(Nothing)

        Dim l_str_motivo As String = ""
        ' A state change is attempted only when a real state was chosen, not the empty
        ' placeholder.
        If drpEstado.SelectedValue <> "" AndAlso IsNumeric(drpEstado.SelectedValue) Then
            ' The ids of the closed ("CER") and cancelled ("CAN") states depend on the order's
            ' subtype, so they are looked up per order.
            Dim l_int_CerrarOT As Integer = samm_logica.Documento.f_int_estadoDocumento("CER", l_doc_documento.a_int_id_subtipoDocumento, f_str_empresaActual())
            Dim l_int_CancelarOT As Integer = samm_logica.Documento.f_int_estadoDocumento("CAN", l_doc_documento.a_int_id_subtipoDocumento, f_str_empresaActual())

            ' Closing is checked against the rules for this order; a non-empty result is a list of
            ' reasons that blocks the change.
            If drpEstado.SelectedValue = l_int_CerrarOT Then 'Si se desea cerrar la OT se debe validar el diligenciamiento de la solicitud
                l_str_motivo = samm_logica.OT.f_str_permitirCierreOT(l_doc_documento, f_str_empresaActual("cat_catalogo.equipo"), f_str_empresaActual("doc_flujoDocumento"), f_str_empresaActual("doc_documento"), True)
                If drpEstado.SelectedValue = l_int_CerrarOT And l_str_motivo <> "" Then
                    ' Replaces the save message with the localized refusal and the reasons, each
                    ' translated through f_str_pasarATextoRecurso.
                    lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "nocerrarOT") + ":<br/>" + f_str_pasarATextoRecurso(l_str_motivo)
                End If
            End If

            ' Cancelling is refused when f_bln_puedeCancelar returns false, and the message then
            ' comes from the document labels resource.
            If drpEstado.SelectedValue = l_int_CancelarOT Then
                If Not samm_logica.Documento.f_bln_puedeCancelar(l_doc_documento) Then
                    l_str_motivo = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cancelarDocumentoHijos")
                    lbl_mensaje.Text = l_str_motivo
                End If
            End If
            ' The state change runs only when neither check left a reason, and its result is
            ' appended to the save message.
            If l_str_motivo = "" Then
                Dim l_log_documento As samm_logica.Documento
                l_log_documento = New samm_logica.Documento

                l_str_motivo = l_log_documento.f_str_cambiarEstadoDocumento(l_doc_documento, CInt(drpEstado.SelectedValue), f_str_empresaActual("doc_documento"), f_str_licencia(True), f_int_usuarioActual(), f_str_empresaActual("gen_config"), f_str_empresaActual("doc_flujodocumento"), "", Date.MinValue, True, Nothing, Nothing, Nothing)
                lbl_mensaje.Text += l_str_motivo
            Else
                ' Clears the reason so the variable is empty after a refused change.
                l_str_motivo = ""
            End If
            ' A line break is appended whenever a state was chosen, whether or not it changed.
            lbl_mensaje.Text &= "</br>"
        End If
    End Sub

    ''' <summary>
    ''' Builds a new order from the "sol" request, inserts it, sends the state change mail and then
    ''' shows the new number and follow-up links.
    ''' </summary>
    Private Sub s_crearOT()
        Dim l_log_correo As New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, f_str_empresaActual("ort_programacion"))
        Dim l_doc_documento As New capadatos.samm_datos.doc_documento_solicitud(CInt(Me.Request.QueryString("sol")), f_int_usuarioActual())
        ' Id 0 makes a new, empty order object that f_strInsertar then inserts.
        Dim l_doc_documentoOT As New capadatos.samm_datos.doc_documento_ot(0, f_int_usuarioActual())
        Dim l_equipo As New capadatos.samm_datos.equ_equipo(l_doc_documento.a_int_id_equipo, -1)
        Dim l_ter_cliente As New capadatos.samm_datos.ter_tercero(l_doc_documento.a_int_id_tercero_cliente, -1)
        Dim l_ter_sucursal As New capadatos.samm_datos.ter_sucursal(l_doc_documento.a_int_id_sucursal, -1)
        Dim l_str_error As String = ""
        Dim l_dttPrioridad As DataTable

        'Se expande la clase para tener los datos de la solicitud con la excepcion de los precargados
        l_doc_documentoOT.a_int_id_subtipoDocumento = CInt(drpSubtipo.SelectedValue)
        l_doc_documentoOT.a_int_id_tipoServicio = CInt(drpTipoServicio.SelectedValue)
        l_doc_documentoOT.a_str_diagnosticoInicial = txtDiagnostico.Text
        l_doc_documentoOT.a_str_prefijo = (New capadatos.samm_datos.doc_subtipoDocumento(CInt(drpSubtipo.SelectedValue), -1)).a_str_prefijo
        ' The order starts in the initial state defined for the chosen subtype.
        l_doc_documentoOT.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(l_doc_documentoOT.a_int_id_subtipoDocumento, f_str_empresaActual("doc_estadotipodocumento"))
        l_doc_documentoOT.a_dat_fecha_fh = Now
        l_doc_documentoOT.a_dat_fechaSugerida_fh = l_doc_documento.a_dat_fechaSugerida_fh
        l_doc_documentoOT.a_dat_fechaLimite_fh = l_doc_documento.a_dat_fechaLimite_fh
        l_doc_documentoOT.a_int_id_departamentoSolicitud = l_doc_documento.a_int_id_departamentoSolicitud
        ' Stores the request id as parent, which s_cargarInfoOT uses to find and show the request.
        l_doc_documentoOT.a_int_id_documento = l_doc_documento.a_int_id
        l_doc_documentoOT.a_int_id_equipo = l_doc_documento.a_int_id_equipo
        ' Maps the request's priority to the order priority with the same code: the request
        ' priority's code is read, then an order-type priority with that code is looked up; with
        ' no match the priority is left unset.
        l_dttPrioridad = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" + (New capadatos.samm_datos.doc_prioridadDocumento(l_doc_documento.a_int_id_prioridadDocumento, -1)).a_str_prioridadDocumento_codigo + "' and id_tipoDocumento=" & capadatos.samm_datos.doc_subtipoDocumento.enu_tipoDocumentos.documentosOT, "", "id", f_str_empresaActual("doc_prioridadDocumento"))
        If l_dttPrioridad.Rows.Count > 0 Then
            l_doc_documentoOT.a_int_id_prioridadDocumento = CInt(l_dttPrioridad.Rows(0).Item("id"))
        End If

        l_doc_documentoOT.a_int_id_sucursal = l_doc_documento.a_int_id_sucursal
        l_doc_documentoOT.a_int_id_tercero_cliente = l_doc_documento.a_int_id_tercero_cliente
        l_doc_documentoOT.a_int_id_zona = l_doc_documento.a_int_id_zona
        l_doc_documentoOT.a_str_cargo = l_doc_documento.a_str_cargo
        ' Field names differ between the two documents: the requester becomes the contact and the
        ' address becomes the location address.
        l_doc_documentoOT.a_str_contacto = l_doc_documento.a_str_solicitante
        l_doc_documentoOT.a_str_direccionUbicacion = l_doc_documento.a_str_direccion
        ' The description joins equipment, client and branch names with single spaces.
        l_doc_documentoOT.a_str_documento = l_equipo.a_str_equipo + " " + l_ter_cliente.a_str_tercero + " " + l_ter_sucursal.a_str_sucursal
        l_doc_documentoOT.a_str_documento_ot = samm_logica.OT.f_str_CMMOT(l_equipo.a_str_equipo_serial, l_equipo.a_str_equipo_aux, l_ter_sucursal.a_str_sucursal, l_ter_cliente.a_str_tercero)
        l_doc_documentoOT.a_str_email = l_doc_documento.a_str_email
        l_doc_documentoOT.a_str_fax = l_doc_documento.a_str_fax
        l_doc_documentoOT.a_str_motivoServicio = l_doc_documento.a_str_motivoServicio
        l_doc_documentoOT.a_str_telefono = l_doc_documento.a_str_telefono

        ' An empty string means the insert succeeded; only then is the mail sent, using the
        ' document reloaded by the new id.
        l_str_error = l_doc_documentoOT.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
        If l_str_error = "" Then
            l_str_error = l_log_correo.f_str_enviarCorreoCambioEstado(New capadatos.samm_datos.doc_documento(l_doc_documentoOT.a_int_id, f_int_usuarioActual()), f_str_empresaActual(), l_doc_documentoOT.f_str_getUid(), f_int_usuarioActual(), Nothing, Nothing, Nothing, "")
            If l_str_error = "" Then
                ' The order is reloaded by id so the label shows the number assigned at insert.
                l_doc_documentoOT = New capadatos.samm_datos.doc_documento_ot(l_doc_documentoOT.a_int_id, -1)
                lbl_nuevaOT.Text = l_doc_documentoOT.a_str_prefijo + " - " + l_doc_documentoOT.a_int_documento_numero.ToString
                btnCrear.Enabled = False

                hyp_ots.Visible = True
                hyp_reportar.Visible = True
                hyp_programar.Visible = True
                hyp_reportar.NavigateUrl = f_str_sitioWeb() + "/interfaces/servicio/reporte.aspx?idot=" + l_doc_documentoOT.a_int_id.ToString + "&type=mob"

                hyp_rq.Visible = True
                ' After creation the requisition link points to the item page, not the confirm
                ' page used in edit mode.
                hyp_rq.NavigateUrl = "../inv/item.aspx?ot=" + l_doc_documentoOT.a_int_id.ToString
            Else
                ' The order was already inserted when the mail fails, so the button is still
                ' disabled to avoid creating it twice.
                btnCrear.Enabled = False
                lbl_mensaje.Text = l_str_error
            End If
        Else
            ' When the insert fails the button stays enabled, so the user can correct the input
            ' and try again.
            lbl_mensaje.Text = l_str_error
        End If
    End Sub

    ''' <summary>
    ''' Splits the text on "|" and concatenates the "res_mensajes" text for each key with no
    ''' separator, so "a|b" becomes the text for a followed by the text for b.
    ''' </summary>
    Private Function f_str_pasarATextoRecurso(p_str_texto As String) As String
        Dim l_str_resultado As String = ""
        For Each recurso As String In p_str_texto.Split("|"c)
            l_str_resultado += f_str_textoDesdeArchivoRecurso("res_mensajes", recurso)
        Next
        Return l_str_resultado
    End Function

End Class
