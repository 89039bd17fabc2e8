' Drives a user control for entering and editing a service request document, which it shows inside
' a grid-based form page. On every request, s_inicializarControles sets labels and picker filters
' from configuration, the user's role and the authenticated third party. The first load also
' registers the document script and can preselect equipment from the "ide" query string. Picker
' selection events then cascade: choosing equipment fills dependent fields and binds the
' work-order list, choosing a subtype narrows the priorities, and choosing a priority recomputes
' the deadline. The save button raises OnActualizaGrilla so the hosting page refreshes its grid.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_web
Imports samm_controles
Imports capadatos

Partial Public Class controles_seg_doc_documento_solicitud
    Inherits formularioASCX

    ''' <summary>
    ''' Initialization and hiding by configuration run on postbacks as well, so the filters and
    ''' labels are rebuilt on each round trip before any selection event handler runs.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarControles()
        s_ocultarCamposXconfiguracion()
        If Not IsPostBack Then
            
            ' The application version is appended as a query string so a new release makes
            ' browsers fetch the script again instead of using a cached copy.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" + Aplicacion.f_str_version())

            s_estrategiaDocumento()
            ' An equipment id in the query string preselects that equipment and fills the
            ' dependent controls just as a user selection with no record loaded would.
            If Request.QueryString("ide") <> "" Then
                bus_equipo.ValorSeleccionado = Request.QueryString("ide")
                s_bus_equipo(True)
                bus_equipo.s_enlazar()
            End If

        End If

    End Sub


    ''' <summary>
    ''' Only the new state saves here, then raises "guardarRegistro"; the update state only raises
    ''' "ActualizaGrilla" with the current filter, and any other state does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.actualizar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If


    End Sub


    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

    Protected Sub bus_tercero_cliente_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero_cliente.seleccionar
        ' The argument is True only when no record is loaded (id 0), so selecting a picker value
        ' fills related controls for a new document but leaves a loaded record's values alone.
        s_bus_tercero(a_int_idRegistroSeleccionado = 0)

    End Sub
    Protected Sub bus_sucursal_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_sucursal.seleccionar
        s_bus_sucursal(a_int_idRegistroSeleccionado = 0)

    End Sub


    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        s_bus_equipo(a_int_idRegistroSeleccionado = 0)
        ' The equipment goes to the taxonomy control only for a document not yet stored, with a
        ' real equipment id, in the new or automatic-new state.
        If (a_int_idRegistroSeleccionado = 0 AndAlso bus_equipo.ValorSeleccionado > 0) And _
            (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevoAutomatico Or _
            a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo) Then

            tax_taxonomia.a_int_idEquipo = bus_equipo.ValorSeleccionado
        End If

    End Sub


    ''' <summary>
    ''' Fills the controls that depend on the chosen equipment; when p_bol_llenarcontroles is True
    ''' and the form is new, the request fields are copied from the equipment, and the equipment's
    ''' work-order list is bound or hidden.
    ''' </summary>
    Private Sub s_bus_equipo(ByVal p_bol_llenarcontroles As Boolean)

        If bus_equipo.ValorSeleccionado > 0 Then

            ' Reads the current company's "param" module configuration rows, with config, valor
            ' and descripcion columns, to find which request fields are enabled.
            Dim ldt_dttgen_configes As DataTable = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" & web.f_str_empresaActual() & "", "eid", "config, valor, descripcion", web.f_str_empresaActual)
            Dim l_str_articles As String
            Dim l_str_articulo As String
            Dim l_str_descripcion As String
            Dim l_str_config As String

            For Each dr As DataRow In ldt_dttgen_configes.Rows


                l_str_config = dr("valor")
                l_str_descripcion = dr("descripcion")

                Select Case dr("config")

                    Case "CamposSolicitud"

                        l_str_articles = l_str_config

                        ' Each comma-separated entry of the CamposSolicitud value is compared
                        ' numerically to 12; a match sets up the hour-meter box for this
                        ' equipment. For example, "3,12,15" matches on its second entry.
                        For Each l_str_articulo In l_str_articles.Split(",")
                            If l_str_articulo = 12 Then

                                Dim x_documento As New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual)

                                ' The hour-meter label and box are shown only when the equipment's
                                ' catalogue entry uses an hour meter.
                                lbl_horometro.Visible = Equipo.f_bol_manejaHorometro(x_documento.a_int_id_catalogo_equipo)
                                txt_horometro.Visible = lbl_horometro.Visible
                                Dim l_int_horometroActual As Integer = CInt(x_documento.a_dbl_horometroActual.ToString)
                                Dim l_ultimaLectura_fh As String = x_documento.a_dat_ultimaLectura_fh.ToString

                                Dim l_str_ultimoHorometro As String = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "ultimoHorometro").ToString
                                Dim l_str_fechaHorometro As String = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaHorometro").ToString

                                ' Keystrokes pass through pulsaNumero with the culture's decimal
                                ' separator, so the box accepts numbers written as the user's
                                ' locale writes them.
                                txt_horometro.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                                ' Hovering shows a bubble with the last hour-meter reading and its
                                ' date; the bubble table is made absolute with a very high z-index
                                ' so it draws above the form.
                                txt_horometro.Attributes.Add("onmouseover", "javascript:s_mostrarBocadillo(event,'<strong>" & l_str_ultimoHorometro & ": </strong>" & l_int_horometroActual & "<br /><strong>" & l_str_fechaHorometro & ": </strong>" & l_ultimaLectura_fh & "'); document.getElementById('tbl_bocadillo').style.position='absolute'; document.getElementById('tbl_bocadillo').style.zIndex='100000';")
                                txt_horometro.Attributes.Add("onmouseout", "javascript:document.getElementById('tbl_bocadillo').style.display='none';")

                            End If
                        Next
                End Select


            Next

            Dim x_equipo As capadatos.samm_datos.equ_equipo = New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, -1)
            ' Controls are filled from the equipment only on request and in the new state;
            ' otherwise the priority picker's equipment is reset to 0 so it does not carry a
            ' previous equipment.
            If (p_bol_llenarcontroles And a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo) Then
                bus_prioridadDocumento.s_enlazar()
                bus_prioridadDocumento.a_int_idEquipoPrioridad = bus_equipo.ValorSeleccionado
                s_llenarcontroles(x_equipo)

            Else
                bus_prioridadDocumento.a_int_idEquipoPrioridad = 0

            End If


            eqOts.Visible = True

            eqOts.a_ind_idEquipo = bus_equipo.ValorSeleccionado
            ' The list gets both the equipment and the current document id, which is 0 for a
            ' document not yet stored.
            eqOts.a_ind_idDocumento = a_int_idRegistroSeleccionado

            eqOts.s_enlazar()


        Else

            eqOts.Visible = False

        End If


    End Sub


    Protected Sub bus_subtipoDocumento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_subtipoDocumento.seleccionar
        ' The hosting page must be a FormularioDocumento, or this cast throws; it sets the prefix
        ' box from the chosen subtype.
        CType(Page, FormularioDocumento).s_setPrefijo(bus_subtipoDocumento, txt_prefijo, False, False)
        'acá buscamos si hay prioridades asociadas al subtipoDocumento seleccionado

        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            Dim ldt_prioridadXsubtipo As DataTable = capadatos.samm_datos.doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual)
            If ldt_prioridadXsubtipo.Rows.Count > 0 Then
                ' When the subtype has linked priorities, the picker is limited to their ids, e.g.
                ' rows with priorities 4 and 7 give an "id in (...)" filter over those two ids.
                ' With no linked rows the temporary filter is left as it was.
                bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & samm_logica.Miscelanea.f_str_campoToComas(ldt_prioridadXsubtipo, "id_prioridadDocumento", ",") & " )"
            End If
            bus_prioridadDocumento.s_enlazar()


        End If

    End Sub

    Protected Sub bus_prioridadDocumento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_prioridadDocumento.seleccionar
        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo) Then
            ' The deadline is derived from the priority, a start date and the equipment; the start
            ' is the form date unless it is empty or the 1900-01-01 placeholder, in which case the
            ' current time is used. It is computed only for new documents.
            fec_fechaLimite_fh.FechaSeleccionada = samm_logica.Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, CType(IIf(fec_fecha_fh.FechaSeleccionada <> New Date(1900, 1, 1) And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, Now), DateTime), New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, -1))

        End If
    End Sub
    Protected Sub busContactos_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busContactos.seleccionar
        If busContactos.ValorSeleccionado <> "" Then
            If a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.nuevo Then
                ' The picker value is a comma-separated list whose first item is the contact id,
                ' e.g. "15,3" loads contact 15; request fields are filled from it only for a new,
                ' unsaved document.
                s_llenarcontroles(New capadatos.samm_datos.ter_contacto(CInt(busContactos.ValorSeleccionado.Split(",")(0)), -1))
            Else
                Return
            End If


        End If
    End Sub


    ''' <summary>
    ''' Sets labels and filters on every load; later filters depend on earlier ones, and the
    ''' authenticated third party at the end overrides several of them.
    ''' </summary>
    Sub s_inicializarControles()


        Dim l_int_idTerceroAutenticado As Integer = samm_logica.Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual, web.f_str_empresaActual)
        lbl_id_departamentoSolicitud.Text = Resources.res_metadata.doc_documento_solicitud_id_departamentosolicitud
        lbl_id_medioSolicitud.Text = Resources.res_metadata.doc_documento_solicitud_id_mediosolicitud

        lbl_id_equipo.Text = Resources.res_metadata.doc_documento_solicitud_id_equipo
        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_solicitud_id_sucursal
        lbl_id_zona.Text = Resources.res_metadata.doc_documento_solicitud_id_zona
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        lbl_fechasugerida_ff.Text = Resources.res_metadata.doc_documento_fechasugerida_fh
        lbl_fechaLimite_fh.Text = Resources.res_metadata.doc_documento_fechalimite_fh
        lbl_cargo.Text = Resources.res_metadata.doc_documento_solicitud_cargo
        lbl_direccion.Text = Resources.res_metadata.doc_documento_solicitud_direccion
        lbl_email.Text = Resources.res_metadata.doc_documento_solicitud_email
        lbl_fax.Text = Resources.res_metadata.doc_documento_solicitud_fax
        lbl_telefono.Text = Resources.res_metadata.doc_documento_solicitud_telefono
        lbl_solicitante.Text = Resources.res_metadata.doc_documento_solicitud_solicitante
        lbl_notas.Text = Resources.res_metadata.doc_documento_solicitud_motivoservicio
        lbl_fechaCierre_ff.Text = Resources.res_metadata.doc_documento_fechacierre_ff
        lbl_solucionTelefonica.Text = Resources.res_metadata.doc_documento_solicitud_soluciontelefonica
        lbl_documento_codigo.Text = Resources.res_metadata.doc_documento_documento_codigo
        lbl_id_subtipoDocumento.Text = Resources.res_metadata.doc_documento_id_subtipodocumento
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        lbl_id_tercero_proveedor.Text = Resources.res_metadata.doc_documento_id_tercero_proveedor
        lbl_id_prioridadDocumento.Text = Resources.res_metadata.doc_documento_id_prioridaddocumento
        lbl_usuarioAsignado.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_usuario_asignado")

        ' When the current role has any active subtype permissions among service subtypes, the
        ' subtype picker is limited to the role's subtypes; with none, every service subtype is
        ' offered.
        Dim ldt_amb As DataTable = capadatos.samm_datos.seg_perfil_subtipoDocumento.f_dttseg_perfil_subtipoDocumentos("active = 1 and id_perfil = " & samm_web.web.f_str_rolActual() & " and  id_subtipoDocumento in (select id from doc_subtipoDocumento where id_tipoDocumento = " & samm_logica.enu_tipoDocumento.Servicio & ")", "", "", web.f_str_empresaActual)
        If ldt_amb.Rows.Count > 0 Then
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & samm_logica.enu_tipoDocumento.Servicio & " and id in (select id_subtipoDocumento from seg_perfil_subtipodocumento where id_perfil = " & web.f_str_rolActual & " and active = 1) "
        Else
            bus_subtipoDocumento.a_str_filtros = "id_tipoDocumento=" & samm_logica.enu_tipoDocumento.Servicio
        End If

        txt_prefijo.Style("text-align") = "right"

        lbl_estados.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento
        bus_estados.a_str_filtros = "id_tipoDocumento=" & samm_logica.enu_tipoDocumento.Servicio
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = Me.fec_fechaLimite_fh.ClientIDFecha
        ' In the update state the prefix and limit-hour client ids are blanked, so the pickers get
        ' no box to write into for a stored document.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.actualizar Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
        End If

        lnk_editar.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "editar")
        lnk_imprimir.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "print")
        lnk_nuevo.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "agregar")
        lnk_archivar.Text = web.f_str_textoDesdeArchivoRecurso("res_botones", "archivar")

            bus_tercero_proveedor.a_str_filtros = "esProveedor=1"

            If a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.actualizar Then
                bus_subtipoDocumento.a_str_clientIDTxtPrefijo = txt_prefijo.ClientID
            End If
            bus_subtipoDocumento.a_str_cargarDatosSolicitante = txt_prefijo.ClientID

            lbl_taxonomia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "taxonomia")


            ' A subtype with mandatory attributes cannot be created from this form, so saving is
            ' disabled and an explanatory message is shown.
            If samm_logica.Documento.f_bol_documentoConAtributosObligatorios(bus_subtipoDocumento.ValorSeleccionado, web.f_str_empresaActual) Then
                imbGuardar.Enabled = False
                lbl_mensajeNoCrear.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noPuedeCrearConAtObligatorios")
                lbl_mensajeNoCrear.Visible = True
            Else
                ' Only the disabling done above is undone, so a save that disabled the button
                ' keeps it disabled.
                If lbl_mensajeNoCrear.Visible Then imbGuardar.Enabled = True
                lbl_mensajeNoCrear.Visible = False
            End If
            Dim l_int_centroServicios As String = Aplicacion.f_str_parametroGeneral(enu_config.centro_servicios.ToString, "ots", web.f_str_empresaActual)
            ' An empty or "0" service-center parameter hides the taxonomy row and leaves equipment
            ' unfiltered; any other value shows it and limits equipment to catalogue subtype 1.
            If l_int_centroServicios = "" Or l_int_centroServicios = "0" Then
                tr_taxonomia.Visible = False
                bus_equipo.a_str_filtros = ""
            Else
                tr_taxonomia.Visible = True

                bus_equipo.a_str_filtros = "cat_catalogo_equipo_id_subTipoCatalogo=1"
            End If


            ' At least one PermitirServicioProspecto configuration row must exist, since Rows(0)
            ' throws when the result is empty.
            Dim l_str_PermitirServicioProspecto As String = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'documentos' and config = 'PermitirServicioProspecto'", "eid", "id, config,valor", samm_web.web.f_str_empresaActual()).Rows(0)("valor").ToString


            ' A value containing "False" limits the client picker to clients; any other value,
            ' including empty, also admits prospects.
            If l_str_PermitirServicioProspecto <> "" And l_str_PermitirServicioProspecto.Contains("False") Then
                bus_tercero_cliente.a_str_filtros = "esCliente=1"
            Else
                bus_tercero_cliente.a_str_filtros = "(esProspecto=1 or esCliente=1)"

            End If

            ' The active-equipment condition is joined with " and " only when a filter exists,
            ' e.g. "cat_catalogo_equipo_id_subTipoCatalogo=1 and equ_estadoEquipo_activo=1", or
            ' just "equ_estadoEquipo_activo=1".
            If bus_equipo.a_str_filtros <> "" Then
                bus_equipo.a_str_filtros &= " and "
            End If
            bus_equipo.a_str_filtros &= "equ_estadoEquipo_activo=1"
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        s_ocultarSeleccionados()
        ' For a user tied to a third party, the branch, equipment and client filters are replaced,
        ' not extended, by that third party. The client is preselected, and the catalogue and
        ' active-equipment conditions built above no longer apply.
        If l_int_idTerceroAutenticado > 0 Then

            bus_sucursal.a_str_filtros = "id_tercero=" & l_int_idTerceroAutenticado
            bus_equipo.a_str_filtros = "id_tercero=" & l_int_idTerceroAutenticado
            bus_tercero_cliente.a_str_filtros = "id=" & l_int_idTerceroAutenticado
            bus_tercero_cliente.ValorSeleccionado = l_int_idTerceroAutenticado

        End If

        ' Only departments marked to receive requests are offered.
        bus_departamentoSolicitud.a_str_filtros = "recibeSolicitudes=1"


    End Sub


End Class
