' Creates one or more work orders from a rental document, one for each equipment entry chosen in a
' popup form. s_establecerParametro splits a packed parameter string into the equipment list,
' rental id, quantity and subtype. It then calls s_inicializarControles, which builds the message,
' binds the selectors and applies the field-visibility configuration. On save, imbGuardar_Click
' walks the equipment entries and calls f_str_crearOT_alquiler_equipo for each one. That method
' fills, inserts and links each order. Parsed values are kept in ViewState so they survive from
' the setup request to the save postback.
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web
Imports samm_controles
Imports System.Data

Partial Class controles_alq_pop_crearCamposOt
    Inherits Componente

#Region " Propiedades "
    ''' <summary>
    ''' Each property keeps a string in ViewState under its own name, so values set by
    ''' s_establecerParametro on one request can still be read by imbGuardar_Click on a later
    ''' postback; a key that was never set reads back as Nothing.
    ''' </summary>
    Public Property a_int_idALQ() As String
        Get
            Return CType(ViewState("a_int_idALQ"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idALQ") = value
        End Set
    End Property
    '---------
    Public Property a_int_idOT() As String
        Get
            Return CType(ViewState("a_int_idOT"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idOT") = value
        End Set
    End Property
    '---------
    Public Property a_int_idEquipos() As String
        Get
            ' Holds comma-separated "idEquipo-sucursal" entries such as "5-2,7-3", which
            ' imbGuardar_Click splits and walks.
            Return CType(ViewState("a_int_idEquipos"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idEquipos") = value
        End Set
    End Property
    '-------------
    Public Property a_int_idSucursal() As String
        Get
            Return CType(ViewState("a_int_idSucursal"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idSucursal") = value
        End Set
    End Property
    '-------------
    Public Property a_int_idTipoServicio() As String
        Get
            Return CType(ViewState("a_int_idTipoServicio"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idTipoServicio") = value
        End Set
    End Property
    '--------
    Public Property a_int_cantidad() As String
        Get
            ' Quantity as text; s_inicializarControles converts it with CDbl and shows the form
            ' only when it is not zero.
            Return CType(ViewState("a_int_cantidad"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_int_cantidad") = value
        End Set
    End Property
    ''' <summary>
    ''' Subtype for the new orders, taken from after "%" and converted with CInt when each order is
    ''' filled.
    ''' </summary>
    Public Property a_str_subDestino() As String
        Get
            Return CType(ViewState("a_str_subDestino"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_subDestino") = value
        End Set
    End Property
#End Region

#Region " Metodos sobrecargados "
    ''' <summary>
    ''' Expects "equipos|alq#cantidad%subDestino". Trace for "5-2,7-3|12#2%4": equipments "5-2,7-3",
    ''' rental "12", quantity "2", subtype "4". The "/" split keeps only the text before any slash
    ''' in the second part.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str_id As String)
        Me.a_int_idEquipos = p_str_id.Split("|")(0)
        If p_str_id.Contains("|") Then
            ' CInt followed by CStr normalizes the rental id, so "012" is stored as "12"; a
            ' non-numeric part raises a conversion error.
            Me.a_int_idALQ = CStr(CInt(p_str_id.Split("|")(1).Split("/")(0).Split("#")(0).Split("%")(0)))
        End If
        If p_str_id.Contains("#") Then
            Me.a_int_cantidad = p_str_id.Split("|")(1).Split("/")(0).Split("#")(1).Split("%")(0)
        End If
        If p_str_id.Contains("%") Then
            ' The subtype is read from the piece after "#", so this branch relies on "#" being
            ' present as well as "%".
            Me.a_str_subDestino = p_str_id.Split("|")(1).Split("/")(0).Split("#")(1).Split("%")(1)
        End If
        ' Setup runs on every call, so the form always reflects the quantity just parsed.
        s_inicializarControles()
    End Sub
#End Region

#Region " Metodos propios "

    ''' <summary>
    ''' Order matters here. With a nonzero quantity the form is shown first and
    ''' s_ocultarSeleccionados then hides fields according to the configuration. With zero,
    ''' s_ocultarSeleccionados runs first and s_mostrarFormulario(False) hides everything
    ''' afterwards, leaving only the select message.
    ''' </summary>
    Public Sub s_inicializarControles()
        txt_motivoServicio.s_cargarTextosOT()
        ' "1" gives the singular message; "3" gives the plural one with 3 placed between the two
        ' resource texts.
        If CDbl(Me.a_int_cantidad) <> 0 Then
            If CDbl(Me.a_int_cantidad) = 1 Then 'crear una orden de trabajo desde alquiler
                lbl_mensaje.Text = Resources.res_etiquetas_doc.crearotdesdeAlq & " " & a_int_cantidad & " " & Resources.res_etiquetas_doc.cantidadOt
            Else 'crear varias ordenes de trabajo desde alquiler
                lbl_mensaje.Text = Resources.res_etiquetas_doc.crearotsdesdeAlq & " " & a_int_cantidad & " " & Resources.res_etiquetas_doc.cantidadOts
            End If
            s_mostrarFormulario(True)
            '----- Establecer Textos
            Me.lbl_motivoServicio.Text = Resources.res_metadata.doc_documento_ot_motivoservicio
            Me.lbl_id_tipoServicio.Text = Resources.res_metadata.doc_documento_ot_id_tiposervicio
            Me.lbl_fechaSugerida_fh.Text = Resources.res_metadata.doc_documento_fechasugerida_fh
            Me.lbl_id_usuario_coordinador.Text = Resources.res_metadata.doc_documento_ot_id_usuario_coordinador
            Me.lbl_id_departamentoSolicitud.Text = Resources.res_metadata.doc_documento_ot_id_departamentosolicitud
            Me.txt_motivoServicio.CssClass = "txt_formulario"
            '-----
            '-----
            Me.bus_tipoServicio.s_enlazar()
            ' Restricts the coordinator search to enabled users whose cargo is flagged as
            ' coordinator, and displays their nombre and usuario.
            CType(Me.bus_usuario_coordinador, busquedaAvanzada).a_str_filtros = "id_cargo in (select id from seg_cargo where esCoordinador=1) and habilitado=1"
            CType(Me.bus_usuario_coordinador, busquedaAvanzada).a_str_campo = "nombre,usuario"
            Me.bus_usuario_coordinador.s_enlazar()
            Me.bus_departamentoSolicitud.s_enlazar()
            s_ocultarSeleccionados()
            ' Clearing after s_ocultarSeleccionados resets the date to DateTime.MinValue and
            ' undoes the 1900 date given to a hidden date field. The save handler sets that date
            ' again.
            s_limpiarPop()
        Else
            s_ocultarSeleccionados()
            s_limpiarPop()
            s_mostrarFormulario(False)
            Me.lbl_mensaje_vacio.Text = Resources.res_metadata.alq_seleccionar
        End If
    End Sub

    ''' <summary>
    ''' Shows the form fields, the save button and the message, or hides them and shows the
    ''' select message instead.
    ''' </summary>
    Private Sub s_mostrarFormulario(ByVal p_bol_mostrar As Boolean)
        Me.fec_fechaSugerida_fh.Visible = p_bol_mostrar
        Me.lbl_motivoServicio.Visible = p_bol_mostrar
        Me.lbl_id_tipoServicio.Visible = p_bol_mostrar
        Me.lbl_fechaSugerida_fh.Visible = p_bol_mostrar
        Me.txt_motivoServicio.Visible = p_bol_mostrar
        Me.lbl_id_departamentoSolicitud.Visible = p_bol_mostrar
        Me.lbl_id_usuario_coordinador.Visible = p_bol_mostrar
        Me.bus_tipoServicio.Visible = p_bol_mostrar
        Me.bus_departamentoSolicitud.Visible = p_bol_mostrar
        Me.bus_usuario_coordinador.Visible = p_bol_mostrar
        Me.imbGuardar.Visible = p_bol_mostrar
        Me.lbl_mensaje.Visible = p_bol_mostrar
        Me.lbl_mensaje_vacio.Visible = Not p_bol_mostrar
    End Sub


    ''' <summary>
    ''' DateTime.MinValue serves as the empty value of the date picker.
    ''' </summary>
    Public Sub s_limpiarPop()
        '-----
        txt_motivoServicio.Texto = ""
        bus_tipoServicio.s_limpiar()
        Me.bus_departamentoSolicitud.s_limpiar()
        Me.fec_fechaSugerida_fh.FechaSeleccionada = DateTime.MinValue
        Me.bus_usuario_coordinador.s_limpiar()
    End Sub
    '---------
    Private Sub s_ocultarSeleccionados()
        ' Reads the doc_ot_camposcrear row for the current company. Its "valor" lists the field
        ' codes to show: 9 for department, 14 for coordinator and 1 for the suggested date. If no
        ' row exists, visibility is left as it already was.
        Dim l_dtt_configuracionCampos As DataTable
        Dim l_str_modulo As String = "param"
        Dim l_str_valor As String = ""
        '---
        l_str_valor = Aplicacion.f_str_parametroGeneral(enu_config.doc_ot_camposcrear.ToString(), l_str_modulo, web.f_str_empresaActual())
        '---
        l_dtt_configuracionCampos = gen_config.f_dttgen_configes("modulo = '" & l_str_modulo & "' and eid=" & web.f_str_empresaActual() & "and config='" & enu_config.doc_ot_camposcrear.ToString() & "'", "", "valor", web.f_str_empresaActual())
        '---Validiar que existe configuracion
        If l_dtt_configuracionCampos.Rows.Count > 0 Then
            ' With valor "1,14", code "9" is absent, so the department label and selector are
            ' hidden.
            If f_bln_ocultarCampo(CStr(l_dtt_configuracionCampos.Rows(0)("valor")), "9") Then
                Me.lbl_id_departamentoSolicitud.Visible = False
                Me.bus_departamentoSolicitud.Visible = False
                ' A required selector that is hidden and still at -1 is given 0, because the user
                ' can no longer choose a value for it.
                If Me.bus_departamentoSolicitud.ValorSeleccionado = -1 And Me.bus_departamentoSolicitud.a_bln_obligatorio Then
                    Me.bus_departamentoSolicitud.ValorSeleccionado = 0
                End If
            Else
                Me.lbl_id_departamentoSolicitud.Visible = True
                Me.bus_departamentoSolicitud.Visible = True
            End If
            '---
            If f_bln_ocultarCampo(CStr(l_dtt_configuracionCampos.Rows(0)("valor")), "14") Then
                Me.lbl_id_usuario_coordinador.Visible = False
                Me.bus_usuario_coordinador.Visible = False
            Else
                Me.lbl_id_usuario_coordinador.Visible = True
                Me.bus_usuario_coordinador.Visible = True
            End If
            '---
            If f_bln_ocultarCampo(CStr(l_dtt_configuracionCampos.Rows(0)("valor")), "1") Then
                Me.lbl_fechaSugerida_fh.Visible = False
                Me.fec_fechaSugerida_fh.Visible = False
                'modifica el campo que no se necesita mentiendo que es una fecha minima
                Me.fec_fechaSugerida_fh.FechaSeleccionada = CDate("01/01/1900")
            Else
                Me.lbl_fechaSugerida_fh.Visible = True
                Me.fec_fechaSugerida_fh.Visible = True
            End If
        End If
    End Sub
    '------
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
        ' Each comma piece must match exactly: "1,14" matches "1" and "14" but not "4", and spaces
        ' around a code prevent a match. A code that is absent returns True, meaning hide, so an
        ' empty valor hides all three fields.
        For Each item As String In p_str_campo.Split(",")
            If p_str_nombreCampo = item Then
                Return False
            End If
        Next
        Return True
    End Function
#End Region

#Region " Eventos "
    ''' <summary>
    ''' s_ocultarSeleccionados is re-run first so hidden fields regain the 1900 date and the
    ''' department 0 before their values are read. Errors and links are then gathered across all
    ''' entries.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        Dim l_int_idTercero As String
        Dim l_int_idSucursal As String
        '---
        Dim l_str_links As String = ""
        '-------
        s_ocultarSeleccionados()
        Dim l_alq As New doc_documento_alquiler(CInt(Me.a_int_idALQ), -1)
        'creo las objetos
        Dim l_ot As doc_documento_ot = Nothing
        ' The same order object goes ByRef to every call and has its fields rewritten each time;
        ' the link below reads its id right after each call.
        l_ot = New doc_documento_ot(web.f_int_usuarioActual())
        Dim l_str_resultado As String = ""
        Dim l_str_errores As String = ""
        For Each AUX_STR_id As String In Me.a_int_idEquipos.Split(",")
            l_int_idTercero = AUX_STR_id 'una cadena viene de esta forma 0-1, idEquipo-Sucursal cliente
            ' Entries without "-" are skipped silently; "5-2" gives equipment 5 and client branch
            ' 2.
            If l_int_idTercero.Contains("-") Then
                l_int_idTercero = l_int_idTercero.Split("-")(0)
                l_int_idSucursal = AUX_STR_id.Split("-")(1)
                'verifica los datos del equipo
                If l_int_idTercero <> "" Then
                    ' The rental end date becomes the commitment date. Passing True makes the
                    ' client come from the rental and the branch come from the entry.
                    l_str_resultado = f_str_crearOT_alquiler_equipo(l_ot, l_alq, l_alq.a_dat_fechaFin_ff, txt_motivoServicio.Texto, web.f_str_empresaActual, web.f_str_licencia(True), CInt(l_int_idTercero), CInt(l_int_idSucursal), True, bus_tipoServicio.ValorSeleccionado, bus_departamentoSolicitud.ValorSeleccionado, Me.fec_fechaSugerida_fh.FechaSeleccionada, bus_usuario_coordinador.ValorSeleccionado, Me.a_str_subDestino)
                    If l_str_resultado = "" Then
                        ' The document is reloaded by the order's id to obtain its number for the
                        ' link text, shown as prefix-number.
                        Dim l_doc As New doc_documento(CType(l_ot, doc_documento).a_int_id, web.f_int_usuarioActual())
                        l_str_links &= " </br> <a href='" & web.f_str_sitioWeb() & "/forms/doc/doc_documento_ot.aspx?id=" & CStr(l_ot.a_int_id) & "'>" & samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "otcreada") & " : " & CType(l_ot, doc_documento).a_str_prefijo & "-" & l_doc.a_int_documento_numero & " </a>"
                    Else
                        l_str_errores &= l_str_resultado & " </br> "
                    End If
                End If
            End If
            '--------

        Next
        ' l_str_errores gathers the messages of every entry that failed. Links are added only for
        ' entries that returned empty.
        If l_str_errores = "" Then
            ' The save button is hidden only when no entry failed.
            imbGuardar.Visible = False
            lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria & " " & l_str_links
        Else
            lbl_mensaje.Text = l_str_errores & l_str_links
        End If
    End Sub
#End Region

#Region " Metodos asociados a la logica "

    ''' <summary>
    ''' Fills p_ot, inserts it, points it at the rental and records its initial state. It returns ""
    ''' on success, otherwise the message of the first step that failed, and the steps after that
    ''' failure do not run.
    ''' </summary>
    Public Function f_str_crearOT_alquiler_equipo(ByRef p_ot As doc_documento_ot, ByVal p_alquiler As doc_documento_alquiler, ByVal p_dat_fecha As Date, ByVal p_str_motivoServicio As String, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_equipo As Integer, ByVal p_int_sucursalCliente As Integer, ByVal p_bol_ejecutarAlquiler As Boolean, ByVal p_int_idTiposervicio As Integer, ByVal p_int_idDepatamento As Integer, ByVal p_dat_fechaSugerida As Date, ByVal p_int_coordinador As Integer, ByVal p_str_subtipoDestino As String) As String
        Dim l_equ_equipo As New equ_equipo(p_int_equipo, CInt(p_str_eid))
        Dim l_str_res As String = ""
        Dim l_dtt_prioridad As DataTable
        Dim l_doc_documento As doc_documento
        Dim l_doc_documento_estadoTipoDocumento As doc_documento_estadoTipoDocumento
        '--
        'creo las objetos
        With p_ot
            'crear documento OT
            .a_dat_fecha_fh = Now 'se asigna la fecha manualmente
            .a_dat_fechaCompromiso_fh = p_dat_fecha 'la fecha se enviara manualmente 
            ' This value is replaced further down by p_dat_fechaSugerida, so only the commitment
            ' date keeps p_dat_fecha.
            .a_dat_fechaSugerida_fh = p_dat_fecha
            .a_int_id_documento = 0

            .a_int_id_moneda = 1 'ESTABLE POR DEFECTO COMO COP
            '---Prioridad
            l_dtt_prioridad = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento=" & CStr(2) & " and prioridadDocumento_codigo='ALTA'", "", "id", p_str_eid)
            If l_dtt_prioridad.Rows.Count > 0 Then
                .a_int_id_prioridadDocumento = CInt(l_dtt_prioridad.Rows(0)("id"))
                ' The limit date is derived from that priority and the creation time set above,
                ' with equipment -1 rather than the order's equipment.
                .a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(.a_int_id_prioridadDocumento, .a_dat_fecha_fh, New equ_equipo(-1))
            End If
            'SE ASIGNA EL  DE ACUERDO AL CONFIGURADO POR EL USUARIO
            .a_int_id_subtipoDocumento = CInt(p_str_subtipoDestino)
            '---
            If p_bol_ejecutarAlquiler Then
                'ubucado por alquiler equipo
                .a_int_id_tercero_cliente = p_alquiler.a_int_id_tercero_cliente
                ' With p_bol_ejecutarAlquiler, the client comes from the rental and the branch
                ' from the caller. Otherwise both come from the equipment record.
                .a_int_id_sucursal = p_int_sucursalCliente
            Else
                'ubucado por el equipo
                .a_int_id_sucursal = l_equ_equipo.a_int_id_sucursal
                .a_int_id_tercero_cliente = l_equ_equipo.a_int_id_tercero
            End If
            'En teoria el motivo de servicio es el nombre del equipo
            .a_str_motivoServicio = p_str_motivoServicio
            '-----
            .a_dat_fechaSugerida_fh = p_dat_fechaSugerida
            'Se adicionan campos
            If p_int_idDepatamento = -1 Then
                ' -1 means nothing was selected and is stored as 0; the coordinator is handled the
                ' same way below.
                .a_int_id_departamentoSolicitud = 0
            Else
                .a_int_id_departamentoSolicitud = p_int_idDepatamento
            End If
            If p_int_coordinador = -1 Then
                p_int_coordinador = 0
            End If
            .a_int_id_usuario_coordinador = p_int_coordinador
            .a_int_id_tipoServicio = p_int_idTiposervicio
            '------
            .a_str_documento = p_alquiler.a_str_documento_alquiler
            ' This line must follow the subtype assignment, because both the prefix and the
            ' initial state are looked up from the subtype.
            .a_str_prefijo = New doc_subtipoDocumento(CType(p_ot, doc_documento).a_int_id_subtipoDocumento, -1).a_str_prefijo 'una vez asignado el tipoDocumento
            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(.a_int_id_subtipoDocumento, enu_subTipoDocumento), p_str_eid)
            '---
            .a_int_id_equipo = p_int_equipo
            '---
            .a_str_contacto = l_equ_equipo.a_str_nombreContacto
            .a_str_telefono = l_equ_equipo.a_str_telefonoContacto
            .a_str_direccionUbicacion = l_equ_equipo.a_str_ubicacion
            'Si muchas veces se necesita tener actividades, personas ARMA, compras, etc. Se debe crear documento
            .a_str_motivoServicio = p_str_motivoServicio
            .a_int_id_zona = l_equ_equipo.a_int_id_zona
        End With
        ' The insert comes first so the order has an id for the linking and history steps that
        ' follow.
        l_str_res = p_ot.f_strInsertar(p_str_uid, p_str_eid, Nothing)
        '---without transaction
        If l_str_res = "" Then
            l_doc_documento = New doc_documento(CType(p_ot, doc_documento).a_int_id, web.f_int_usuarioActual())
            ' Setting the parent document to the rental's id ties the new order to the rental it
            ' came from.
            l_doc_documento.a_int_id_documento = CType(p_alquiler, doc_documento).a_int_id
            l_str_res = l_doc_documento.f_strActualizar(Nothing)
            If l_str_res = "" Then
                l_doc_documento_estadoTipoDocumento = New doc_documento_estadoTipoDocumento(web.f_int_usuarioActual())
                l_doc_documento_estadoTipoDocumento.a_int_id_documento = CType(p_ot, doc_documento).a_int_id
                l_doc_documento_estadoTipoDocumento.a_int_id_estadoTipoDocumento = CType(p_ot, doc_documento).a_int_id_estadoTipoDocumento
                ' Writes the order's initial state as the first entry of its state history.
                l_str_res = l_doc_documento_estadoTipoDocumento.f_strInsertar(p_str_uid, p_str_eid, Nothing)
            End If
        End If
        Return l_str_res
    End Function
#End Region

End Class
