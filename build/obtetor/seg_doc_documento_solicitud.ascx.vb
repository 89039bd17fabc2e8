' Builds a SQL filter from the search controls for request documents, and saves the edit form into
' a doc_documento_solicitud record. f_str_obtenerFiltro returns a WHERE-clause string, starting
' from a tautology and adding one condition per filled control. s_guardarFormulario loads the
' record for a_int_idRegistroSeleccionado, copies the form values onto it and checks the date and
' hour meter. It then inserts the record when that id is 0 and updates it otherwise. After that it
' saves taxonomy, equipment traceability and contacts in order, stopping at the first error.
' Errors surface in lbl_mensaje, and a successful insert replaces a_int_idRegistroSeleccionado
' with the new id so later saves update.
Imports capadatos.samm_datos
Imports samm_web
Imports samm_web.web
Imports System.Data
Imports samm_logica
Imports System.Data.SqlClient
Partial Public Class controles_seg_doc_documento_solicitud
    Inherits samm_web.formularioASCX

#Region "ObtenerFiltro"
    ''' <summary>
    ''' Seeding the result with "1=1" lets every optional condition start with " and", whether or
    ''' not an earlier one was added. If no control is filled, the string stays "1=1" and matches
    ''' every row. Lookup controls use -1 for "nothing chosen", and their values go in unquoted as
    ''' numbers.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_retorno As String = "1=1"

        ''==========================
        '' BÚSQUEDA AVANZADA SENCILLA
        ''==========================
        '' Campo: [doc_documento_solicitud_id_departamentoSolicitud]  -> bus_departamentoSolicitud
        If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then
            ' For example, choosing department 4 appends " and [id_departamentoSolicitud] =4" to
            ' the running string.
            str_retorno &= " and [id_departamentoSolicitud] =" & bus_departamentoSolicitud.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_id_medioSolicitud]  -> bus_medioSolicitud
        If bus_medioSolicitud.ValorSeleccionado <> -1 Then
            str_retorno &= " and [id_medioSolicitud] =" & bus_medioSolicitud.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_id_equipo]  -> bus_equipo
        If bus_equipo.ValorSeleccionado <> -1 Then
            str_retorno &= " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_id_sucursal]  -> bus_sucursal
        If bus_sucursal.ValorSeleccionado <> -1 Then
            str_retorno &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_id_zona]  -> bus_zona
        If bus_zona.ValorSeleccionado <> -1 Then
            str_retorno &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_fecha_fh]  -> fec_fecha_fh
        If fec_fecha_fh.Texto <> "" Then
            ' The date is written as dd/MM/yyyy and read back with SQL Server convert style 103,
            ' which is the day/month/year format. Both sides therefore agree on the day and month
            ' order. This is the inclusive lower bound of the range, starting at midnight of the
            ' chosen day.
            str_retorno &= " and [doc_documento_solicitud_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        '' Campo: [doc_documento_solicitud_fecha_fh] </li> -> fec_fecha_fh_bus
        If fec_fecha_fh_bus.Texto <> "" Then
            ' The upper bound is midnight of the day after the chosen day, exclusive, so the whole
            ' chosen day is included.
            str_retorno &= " and [doc_documento_solicitud_fecha_fh] < convert(smalldatetime, '" & Format(DateAdd(DateInterval.Day, 1, fec_fecha_fh_bus.FechaSeleccionada), "dd/MM/yyyy") & "',103)"
        End If
        '' Campo: [doc_documento_solicitud_fechasugerida_fh]  -> fec_fechasugerida_ff
        If fec_fechasugerida_ff.Texto <> "" Then
            str_retorno &= " and [doc_documento_solicitud_fechasugerida_fh] >= convert(smalldatetime, '" & Format(fec_fechasugerida_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        '' Campo: [doc_documento_solicitud_fechasugerida_fh] </li> -> fec_fechasugerida_ff_bus
        If fec_fechasugerida_ff_bus.Texto <> "" Then
            ' The same day-after exclusive upper bound is used for the suggested date range, so
            ' the whole chosen day is included.
            str_retorno &= " and [doc_documento_solicitud_fechasugerida_fh] < convert(smalldatetime, '" & Format(DateAdd(DateInterval.Day, 1, fec_fechasugerida_ff_bus.FechaSeleccionada), "dd/MM/yyyy") & "',103)"
        End If
        '' Campo: [doc_documento_solicitud_fechaLimite_fh]  -> fec_fechaLimite_fh
        If fec_fechaLimite_fh.Texto <> "" Then
            str_retorno &= " and [doc_documento_solicitud_fechaLimite_fh] >= convert(smalldatetime, '" & Format(fec_fechaLimite_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        '' Campo: [doc_documento_solicitud_fechaLimite_fh] </li> -> fec_fechaLimite_fh_bus
        If fec_fechaLimite_fh_bus.Texto <> "" Then
            ' The due-date range follows the same pattern: >= the start day, and < the day after
            ' the end day.
            str_retorno &= " and [doc_documento_solicitud_fechaLimite_fh] < convert(smalldatetime, '" & Format(DateAdd(DateInterval.Day, 1, fec_fechaLimite_fh_bus.FechaSeleccionada), "dd/MM/yyyy") & "',103)"
        End If
        '' Campo: [doc_documento_email]  -> txt_email
        If txt_email.Text <> "" Then
            ' Text fields match anywhere inside the column through like '%...%'. Each single quote
            ' in the input is doubled so that it stays inside the SQL literal; for example, input
            ' ab'c becomes '%ab''c%'.
            str_retorno &= " and [email] like '%" & Replace(txt_email.Text, "'", "''") & "%'"
        End If
        '' Campo: [doc_documento_cargo] -> txt_cargo
        If txt_cargo.Text <> "" Then
            str_retorno &= " and [cargo] like '%" & Replace(txt_cargo.Text, "'", "''") & "%'"
        End If
        '' Campo: [doc_documento_direccion] -> txt_direccion
        If txt_direccion.Texto <> "" Then
            ' txt_direccion is read through Texto rather than Text, like txt_notas, because these
            ' controls expose their value under that property.
            str_retorno &= " and [direccion] like '%" & Replace(txt_direccion.Texto, "'", "''") & "%'"
        End If
        '' Campo: [doc_documento_fax] -> txt_fax
        If txt_fax.Text <> "" Then
            str_retorno &= " and [fax] like '%" & Replace(txt_fax.Text, "'", "''") & "%'"
        End If
        '' Campo: [doc_documento_telefono] -> txt_telefono
        If txt_telefono.Text <> "" Then
            str_retorno &= " and [telefono] like '%" & Replace(txt_telefono.Text, "'", "''") & "%'"
        End If
        '' Campo: [doc_documento_solicitante] --> txt_solicitante
        If txt_solicitante.Text <> "" Then
            str_retorno &= " and [solicitante] like '%" & Replace(txt_solicitante.Text, "'", "''") & "%'"
        End If
        '' Campo: [doc_documento_motivoServicio] --> txt_notas
        If txt_notas.Texto <> "" Then
            ' The notes control is matched against the motivoservicio column, which is the same
            ' text the save routine writes as the service reason.
            str_retorno &= " and [motivoservicio] like '%" & Replace(txt_notas.Texto, "'", "''") & "%'"
        End If
        '' Campo: [doc_documento_solicitud_fechaCierre_ff]  -> fec_fechaCierre_ff
        If fec_fechaCierre_ff.Texto <> "" Then
            str_retorno &= " and [doc_documento_solicitud_fechaCierre_ff] >= convert(smalldatetime, '" & Format(fec_fechaCierre_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        '' Campo: [doc_documento_solicitud_fechaCierre_ff] </li> -> fec_fechaCierre_ff_bus
        If fec_fechaCierre_ff_bus.Texto <> "" Then
            str_retorno &= " and [doc_documento_solicitud_fechaCierre_ff] <= convert(smalldatetime, '" & Format(fec_fechaCierre_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        '' Campo: [solucionTelefonica] -> rbl_solucionTelefonica
        If rbl_solucionTelefonica.SelectedValue <> "" Then
            ' Any non-empty selected value is appended unquoted. An empty selection adds no
            ' condition, so both answers are returned.
            str_retorno &= " and [solucionTelefonica] = " & rbl_solucionTelefonica.SelectedValue
        End If
        '' Campo: [doc_documento_solicitud_documento_codigo] --> txt_documento_codigo
        If txt_documento_codigo.Text <> "" Then
            str_retorno &= " and [doc_documento_solicitud_documento_codigo] like '%" & Replace(txt_documento_codigo.Text, "'", "''") & "%'"
        End If
        '' Campo: [doc_documento_solicitud_id_subtipoDocumento]  -> bus_subtipoDocumento
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            str_retorno &= " and [doc_documento_solicitud_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        End If
        '' Campo: [doc_documento_id_tercero_cliente] -> bus_tercero_cliente 
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            str_retorno &= " and [doc_documento_solicitud_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        End If
        '' Campo: [doc_documento_id_tercero_proveedor] -> bus_tercero_proveedor
        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            str_retorno &= " and [doc_documento_solicitud_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_id_prioridadDocumento]  -> bus_prioridadDocumento
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            str_retorno &= " and [doc_documento_solicitud_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado
        End If
        '' Campo: [doc_documento_id_estadoTipoDocumento]  -> bus_estados
        If bus_estados.ValorSeleccionado > 0 Then
            str_retorno &= " and [doc_documento_solicitud_id_estadoTipoDocumento] =" & bus_estados.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_documento_numero] -> txt_documento_numero
        Dim int_numeroFiltro As Integer
        ' TryParse silently skips empty or non-numeric text, so a bad entry just drops that bound.
        ' The same variable serves both bounds; for example, "12" and "20" give ">= 12" and then
        ' "<= 20".
        If Integer.TryParse(txt_documento_numero.Text, int_numeroFiltro) Then
            str_retorno &= " and [doc_documento_solicitud_documento_numero] >= " & int_numeroFiltro
        End If
        '' Campo: [doc_documento_solicitud_documento_numero] -> txt_documento_numero_bus
        If Integer.TryParse(txt_documento_numero_bus.Text, int_numeroFiltro) Then
            str_retorno &= " and [doc_documento_solicitud_documento_numero] <= " & int_numeroFiltro
        End If
        '' Campo: [doc_documento_solicitud_prefijo] -> txt_prefijo
        If txt_prefijo.Text <> "" Then
            ' The prefix is matched as a substring, so "A" matches every prefix containing A.
            str_retorno &= " and [doc_documento_solicitud_prefijo] like '%" & Replace(txt_prefijo.Text, "'", "''") & "%'"
        End If
        '' Campo: [doc_documento_solicitud_id_usuario_asignado] -> bus_UsuarioAsignado
        If bus_UsuarioAsignado.ValorSeleccionado <> -1 Then
            str_retorno &= " and [doc_documento_solicitud_id_usuario_asignado] =" & bus_UsuarioAsignado.ValorSeleccionado
        End If

        ' Conditions are joined only with "and", so every filled control narrows the result
        ' further.
        Return str_retorno
    End Function
#End Region

    ''' <summary>
    ''' The routine copies the form onto the record object, then saves it. The validation exits
    ''' (future date, empty or invalid hour meter) happen before any insert or update, so they leave
    ''' the database untouched. After a successful save, the routine goes on to taxonomy, equipment
    ''' traceability and contacts. Each of these runs only while str_mensajeError is still empty.
    ''' </summary>
    Public Sub s_guardarFormulario()

        lbl_mensaje.Text = ""
        ' The record is loaded by the current id. When the id is 0, the object starts empty and
        ' the later branch inserts it instead of updating it.
        Dim doc_documento_solicitud_l As New capadatos.samm_datos.doc_documento_solicitud(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ''se almacena el equipo actual para comparar y actualizar la trazabilidad
        Dim id_equipoOriginal As Integer = doc_documento_solicitud_l.a_int_id_equipo
        Dim str_descripcion As String
        ' str_valorDefecto stays "" unless the hour meter is missing. The nested checks below rely
        ' on that.
        Dim str_valorDefecto As String = ""
        '' Campo: [doc_documento_solicitud_id_departamentoSolicitud]  -> bus_departamentoSolicitud
        If bus_departamentoSolicitud.ValorSeleccionado <> -1 Then
            doc_documento_solicitud_l.a_int_id_departamentoSolicitud = bus_departamentoSolicitud.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_id_medioSolicitud]  -> bus_medioSolicitud
        If bus_medioSolicitud.ValorSeleccionado <> -1 Then
            doc_documento_solicitud_l.a_int_id_medioSolicitud = bus_medioSolicitud.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_id_sucursal]  -> bus_sucursal
        If bus_sucursal.ValorSeleccionado <> -1 Then
            doc_documento_solicitud_l.a_int_id_sucursal = bus_sucursal.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_id_zona]  -> bus_zona
        If bus_zona.ValorSeleccionado <> -1 Then
            doc_documento_solicitud_l.a_int_id_zona = bus_zona.ValorSeleccionado
        End If
        '' Campo: [doc_documento_id_usuario_asignado] -> bus_UsuarioAsignado
        If bus_UsuarioAsignado.ValorSeleccionado <> -1 Then
            doc_documento_solicitud_l.a_int_id_usuario_asignado = bus_UsuarioAsignado.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_fecha_fh]  -> fec_fecha_fh
        If fec_fecha_fh.Texto <> "" Then
            ' A request date later than the current moment is rejected with fechaInvalida and
            ' nothing is saved. With no date typed, the current time is used.
            If fec_fecha_fh.FechaSeleccionada <= Now Then
                doc_documento_solicitud_l.a_dat_fecha_fh = fec_fecha_fh.FechaSeleccionada()
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                Exit Sub
            End If
        Else
            doc_documento_solicitud_l.a_dat_fecha_fh = Now()
        End If
        ' The parameter rows of the current company are read once here. They are reused after an
        ' insert to update the hour meter.
        Dim dtt_eid_config_param As DataTable = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" & f_str_empresaActual() & "", "eid", "config, valor, descripcion", f_str_empresaActual)

        Dim str_valor As String
        Dim dro_param As DataRow
        Dim str_config As String
        Dim str_idCampo2 As String
        Dim equ_equipo_l As capadatos.samm_datos.equ_equipo
        Dim equ_trazabilidad_l As capadatos.samm_datos.equ_trazabilidad
        For Each dro_param In dtt_eid_config_param.Rows
            str_valor = dro_param("valor")
            str_descripcion = dro_param("descripcion")

            Select Case dro_param("config")
                Case "CamposSolicitud"
                    str_config = str_valor

                    ' CamposSolicitud holds comma-separated field ids. Only the entry 12 triggers
                    ' the equipment and hour meter handling. The comparison converts each entry to
                    ' a number, so the entries must be numeric text.
                    For Each str_idCampo2 In str_config.Split(",")
                        If str_idCampo2 = 12 Then
                            ' The equipment is assigned only when it is chosen and the
                            ' configuration lists entry 12. Otherwise the record keeps the
                            ' equipment it was loaded with.
                            If bus_equipo.ValorSeleccionado <> -1 Then
                                doc_documento_solicitud_l.a_int_id_equipo = bus_equipo.ValorSeleccionado
                                equ_equipo_l = New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual())
                                ' A visible but empty hour meter box stops the save with
                                ' horometroVacio, prefixed by errorGuardar.
                                If txt_horometro.Visible AndAlso txt_horometro.Text.Equals("") Then
                                    str_valorDefecto = Resources.res_mensajes.horometroVacio
                                    lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_valorDefecto
                                    Exit Sub
                                End If
                                Dim h_equipo As Integer = doc_documento_solicitud_l.a_int_id_equipo
                                If str_valorDefecto = "" Then
                                    If str_valorDefecto = "" Then
                                        If samm_logica.Equipo.f_bol_manejaHorometro(equ_equipo_l.a_int_id_catalogo_equipo) Then
                                            If samm_logica.Equipo.f_bol_manejaHorometro(equ_equipo_l.a_int_id_catalogo_equipo) Then
                                                ' The hour meter check applies only to equipment
                                                ' whose catalog manages an hour meter.
                                                ' f_str_horometroValido returns "" when the reading
                                                ' is acceptable for that equipment at the request
                                                ' date. CDbl requires numeric text in the box.
                                                If samm_logica.Equipo.f_str_horometroValido(CDbl(txt_horometro.Text), h_equipo, fec_fecha_fh.FechaSeleccionada).Equals("") Then

                                                    ''trazabilidad
                                                    equ_trazabilidad_l = New capadatos.samm_datos.equ_trazabilidad(web.f_int_usuarioActual)
                                                    ' The traceability entry copies the equipment's
                                                    ' state, third party and branch, together with the
                                                    ' typed reading and the request date.
                                                    equ_trazabilidad_l.a_int_id_documento = doc_documento_solicitud_l.a_int_id
                                                    equ_trazabilidad_l.a_int_id_reporteTecnico = doc_documento_solicitud_l.a_int_id
                                                    equ_trazabilidad_l.a_dbl_horometro = CDbl(txt_horometro.Text)
                                                    equ_trazabilidad_l.a_int_id_equipo = equ_equipo_l.a_int_id_equipo
                                                    equ_trazabilidad_l.a_int_id_estadoEquipo = equ_equipo_l.a_int_id_estadoEquipo
                                                    equ_trazabilidad_l.a_int_id_tipoTrazabilidad = 7 ''se cambia el horometro
                                                    equ_trazabilidad_l.a_int_id_tercero = equ_equipo_l.a_int_id_tercero
                                                    equ_trazabilidad_l.a_int_id_sucursal = equ_equipo_l.a_int_id_sucursal
                                                    equ_trazabilidad_l.a_dat_fecha_ff = fec_fecha_fh.FechaSeleccionada
                                                    ' a_str_uid takes the record's uid here, inside the
                                                    ' valid hour meter path.
                                                    a_str_uid = doc_documento_solicitud_l.f_str_getUid()

                                                Else
                                                    ' An unacceptable reading shows horometroInvalido
                                                    ' and leaves without saving.
                                                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroInvalido")
                                                    Exit Sub
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
            End Select
        Next

        ' When a date and a priority are given and the due-date control is hidden, the due date is
        ' derived from the priority. The base date is the typed date, unless it equals either
        ' sentinel value (the 1900 default or DateTime's minimum), in which case the current time
        ' is used.
        If fec_fecha_fh.Texto <> "" And bus_prioridadDocumento.ValorSeleccionado <> -1 And fec_fechaLimite_fh.Visible = False Then
            doc_documento_solicitud_l.a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite( _
            bus_prioridadDocumento.ValorSeleccionado, IIf((fec_fecha_fh.FechaSeleccionada) <> (New DateTime(1900, 1, 1) _
                     ) And (fec_fecha_fh.FechaSeleccionada) <> (New DateTime(1, 1, 1, 0, 0, 0)), fec_fecha_fh.FechaSeleccionada, Now), _
           New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, -1))
        End If
        ' Whenever the priority control is visible, the due date is computed again in the same
        ' way, overwriting the value from the block above.
        If bus_prioridadDocumento.Visible Then
            doc_documento_solicitud_l.a_dat_fechaLimite_fh = samm_logica.Documento.f_dat_fechaLimite( _
                    bus_prioridadDocumento.ValorSeleccionado, IIf((fec_fecha_fh.FechaSeleccionada) <> (New DateTime(1900, 1, 1) _
                                    ) And (fec_fecha_fh.FechaSeleccionada) <> (New DateTime(1, 1, 1, 0, 0, 0)), fec_fecha_fh.FechaSeleccionada, Now), _
                           New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, -1))
        End If

        ' A typed due date is applied last, so it overrides both computed values.
        If fec_fechaLimite_fh.Texto <> "" Then
            doc_documento_solicitud_l.a_dat_fechaLimite_fh = fec_fechaLimite_fh.FechaSeleccionada()
        End If
        If fec_fechasugerida_ff.Texto <> "" Then
            doc_documento_solicitud_l.a_dat_fechaSugerida_fh = fec_fechasugerida_ff.FechaSeleccionada()
        End If
        '' Campo: [doc_documento_solicitud_email]  -> txt_email
        doc_documento_solicitud_l.a_str_email = txt_email.Text
        '' Campo: [doc_documento_solicitud_fax]  -> txt_fax
        doc_documento_solicitud_l.a_str_fax = txt_fax.Text
        '' Campo: [doc_documento_solicitud_telefono]  -> txt_telefono
        doc_documento_solicitud_l.a_str_telefono = txt_telefono.Text
        '' Campo: [doc_documento_solicitud_solicitante]  -> txt_solicitante
        doc_documento_solicitud_l.a_str_solicitante = txt_solicitante.Text
        '' Campo: [doc_documento_motivoServicio]  ->txt_notas
        doc_documento_solicitud_l.a_str_motivoServicio = txt_notas.Texto
        ' The notes text is written to the service reason and to both document text fields,
        ' keeping the three in step.
        doc_documento_solicitud_l.a_str_documento = txt_notas.Texto
        doc_documento_solicitud_l.a_str_documento_solicitud = txt_notas.Texto
        '' Campo: [doc_documento_solicitud_cargo]  -> txt_cargo
        doc_documento_solicitud_l.a_str_cargo = txt_cargo.Text
        '' Campo: [doc_documento_solicitud_direccion]  -> txt_direccion
        doc_documento_solicitud_l.a_str_direccion = txt_direccion.Texto
        ' A closing date is kept only when editing an existing record and the picker holds a real
        ' date. New records, or an empty picker, get the 1900 sentinel.
        If fec_fechaCierre_ff.FechaSeleccionada <> #12:00:00 AM# And a_int_idRegistroSeleccionado > 0 Then
            doc_documento_solicitud_l.a_dat_fechaCierre_ff = fec_fechaCierre_ff.FechaSeleccionada
        Else
            doc_documento_solicitud_l.a_dat_fechaCierre_ff = #1/1/1900#
        End If

        '' Campo: [solucionTelefonica]  -> rbl_solucionTelefonica
        Dim int_solucionSeleccionada As Integer
        ''Verificamos si existe una "solucion telefonica" seleccionada (si/no => true/false).
        If rbl_solucionTelefonica.SelectedValue = Nothing Or rbl_solucionTelefonica.SelectedValue = "" Then
            int_solucionSeleccionada = 0
        Else
            int_solucionSeleccionada = 1
        End If

        ' The phone-solution flag is stored only on existing records, with VB converting the
        ' selected text to Boolean. New records always save False.
        If int_solucionSeleccionada = 1 And a_int_idRegistroSeleccionado > 0 Then
            doc_documento_solicitud_l.a_bol_solucionTelefonica = rbl_solucionTelefonica.SelectedValue()
        Else
            doc_documento_solicitud_l.a_bol_solucionTelefonica = False
        End If
        '' Campo: [doc_documento_solicitud_documento_codigo]  -> txt_documento_codigo
        doc_documento_solicitud_l.a_str_documento_codigo = txt_documento_codigo.Text
        '' Campo: [doc_documento_solicitud_id_subtipoDocumento]  -> bus_subtipoDocumento
        If bus_subtipoDocumento.ValorSeleccionado <> -1 Then
            doc_documento_solicitud_l.a_int_id_subtipoDocumento = bus_subtipoDocumento.ValorSeleccionado
        End If
        '' Campo: [doc_documento_id_tercero_cliente]  -> bus_tercero_cliente
        If bus_tercero_cliente.ValorSeleccionado <> -1 Then
            doc_documento_solicitud_l.a_int_id_tercero_cliente = bus_tercero_cliente.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_id_tercero_proveedor]  -> bus_tercero_proveedor
        If bus_tercero_proveedor.ValorSeleccionado <> -1 Then
            doc_documento_solicitud_l.a_int_id_tercero_proveedor = bus_tercero_proveedor.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_id_prioridadDocumento]  -> bus_prioridadDocumento
        If bus_prioridadDocumento.ValorSeleccionado <> -1 Then
            doc_documento_solicitud_l.a_int_id_prioridadDocumento = bus_prioridadDocumento.ValorSeleccionado
        End If
        '' Campo: [doc_documento_solicitud_documento_numero]  -> txt_documento_numero
        If txt_documento_numero.Text <> "" Then
            ' The number is converted with CInt, so the box must hold numeric text whenever it is
            ' not empty.
            doc_documento_solicitud_l.a_int_documento_numero = CInt(txt_documento_numero.Text)
        End If

        ' The prefix always comes from the chosen document subtype and is echoed into txt_prefijo.
        ' Any typed prefix is therefore replaced.
        doc_documento_solicitud_l.a_str_prefijo = New capadatos.samm_datos.doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1).a_str_prefijo()
        txt_prefijo.Text = doc_documento_solicitud_l.a_str_prefijo

        Dim str_mensajeError As String = ""
        ' An id of 0 means a new record. The "src" query string, when present, links the request
        ' to a source document.
        If a_int_idRegistroSeleccionado = 0 Then
            If Request.QueryString("src") <> "" Then
                doc_documento_solicitud_l.a_int_id_documento = Request.QueryString("src")
            End If
            ' The initial state depends on the subtype and the company's state table.
            doc_documento_solicitud_l.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(doc_documento_solicitud_l.a_int_id_subTipoDocumento, web.f_str_empresaActual("doc_estadotipodocumento"))
            Dim doc_documento_l As New capadatos.samm_datos.doc_documento(doc_documento_solicitud_l.a_int_id_documento, web.f_int_usuarioActual)
            ''Se verifica si se deben replicar items del documento al nuevo Documento
            Dim enu_replicar As enu_replicarItems
            ' The flow between the source document's subtype and state and this subtype decides
            ' whether creation is allowed. Ninguno blocks the insert and reports
            ' errorFlujoDocumento.
            enu_replicar = Documento.f_int_validaReplicarItemsEnFlujoDocumento(doc_documento_l.a_int_id_subTipoDocumento, _
                                                                                    doc_documento_l.a_int_id_estadoTipoDocumento, _
                                                                                    doc_documento_solicitud_l.a_int_id_subTipoDocumento, _
                                                                                    web.f_str_empresaActual("doc_flujoDocumento"))
            If enu_replicar <> enu_replicarItems.Ninguno Then

                If bus_equipo.ValorSeleccionado <> -1 Then
                    ' The chosen equipment is set again here. In this branch it does not depend on
                    ' the CamposSolicitud configuration.
                    doc_documento_solicitud_l.a_int_id_equipo = bus_equipo.ValorSeleccionado
                End If
                '' Agregar documento solicitud
                str_mensajeError = doc_documento_solicitud_l.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual)
                '' Hay que verificar que el error sea igual a une cadena vacia, porque cuando no hay 
                '' errores, este devolverá cadena vacía
                If str_mensajeError = "" Then
                    Dim int_numeroDocumento As Integer
                    ' The creation actions run only after a successful insert, using the new
                    ' record id. The document number shown afterwards is int_numeroDocumento as
                    ' this call leaves it.
                    str_mensajeError = samm_web.FormularioDocumento.f_str_accionesAlCrearDocumento(a_int_idRegistroDuplicar, doc_documento_solicitud_l.a_int_id, int_numeroDocumento)

                    '' Número del Documento
                    txt_documento_numero.Text = int_numeroDocumento

                    ' The parameter rows are scanned a second time, now that the record has an id.
                    ' This time the equipment hour meter is updated with the reading and the
                    ' request date. The result text goes to lbl_mensaje.
                    For Each dro_param In dtt_eid_config_param.Rows
                        str_valor = dro_param("valor")
                        str_descripcion = dro_param("descripcion")

                        Select Case dro_param("config")
                            Case "CamposSolicitud"
                                str_config = str_valor

                                For Each str_idCampo2 In str_config.Split(",")
                                    If str_idCampo2 = 12 Then
                                        equ_equipo_l = New capadatos.samm_datos.equ_equipo(bus_equipo.ValorSeleccionado, web.f_int_usuarioActual())
                                        If txt_horometro.Visible AndAlso txt_horometro.Text.Equals("") Then
                                            str_valorDefecto = Resources.res_mensajes.horometroVacio
                                            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_valorDefecto
                                            Exit Sub
                                        End If
                                        If samm_logica.Equipo.f_bol_manejaHorometro(equ_equipo_l.a_int_id_catalogo_equipo) Then
                                            ' Double.Parse expects numeric text in txt_horometro.
                                            lbl_mensaje.Text = samm_logica.Equipo.f_str_actualizarHorometro(doc_documento_solicitud_l.a_int_id_equipo, 0, Double.Parse(txt_horometro.Text), doc_documento_solicitud_l.a_dat_fecha_fh, web.f_int_usuarioActual, doc_documento_solicitud_l.a_int_id)

                                        End If
                                    End If
                                Next
                        End Select
                    Next
                End If
            Else
                str_mensajeError = Resources.res_mensajes.errorFlujoDocumento
            End If
        Else
            '' Actualizar documento solicitud
            str_mensajeError = doc_documento_solicitud_l.f_strActualizar()
        End If
        ' Taxonomy is saved only after a clean save and only when its row is visible. It uses the
        ' multi-company table name "doc_documento.solicitud".
        If str_mensajeError = "" And tr_taxonomia.Visible Then
            Dim tax_l As New samm_logica.Taxonomia()

            ''Se pasa el nombre de la tabla multiempresa
            str_mensajeError = tax_l.f_str_guardarTaxonomia(tax_taxonomia.a_str_idRegistroSeleccionadoTaxonomia, _
                                                            "doc_documento.solicitud", doc_documento_solicitud_l.a_int_id, _
                                                            web.f_int_usuarioActual(), web.f_str_licencia(True), _
                                                            web.f_str_empresaActual())
        End If
        '' Actualizar trazabilidad
        If id_equipoOriginal <> doc_documento_solicitud_l.a_int_id_equipo And str_mensajeError = "" Then
            str_mensajeError = samm_logica.Equipo.f_str_actualizarTrazabilidadDocumento(doc_documento_solicitud_l.a_int_id, _
                                                                        doc_documento_solicitud_l.a_int_id_equipo, _
                                                                        doc_documento_solicitud_l.a_int_id_sucursal, _
                                                                        web.f_str_empresaActual("equ_trazabilidad"), _
                                                                        web.f_str_licencia(True), _
                                                                        web.f_int_usuarioActual())
        End If

        ' The selected contacts string is turned into an integer list, and the document's contact
        ' links are updated to match it.
        If str_mensajeError = "" And busContactos.ValorSeleccionado <> "" Then
            Dim doc_documento_contacto_l As New capadatos.samm_datos.doc_documento_contacto(web.f_int_usuarioActual)
            str_mensajeError = doc_documento_contacto_l.f_str_actualizarXdocumento(samm_logica.Miscelanea.f_intV_crearLista(busContactos.ValorSeleccionado), doc_documento_solicitud_l.a_int_id, web.f_str_empresaActual("doc_documento"), web.f_str_licencia(True))
        End If

        ' Any error from the chain is shown after errorGuardar, and the control keeps its current
        ' id.
        If str_mensajeError <> "" Then
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ": " & str_mensajeError
        Else
            ' After an insert, the control adopts the new id and refreshes its control states. The
            ' next save then takes the update path.
            If a_int_idRegistroSeleccionado <> doc_documento_solicitud_l.a_int_id Then
                a_int_idRegistroSeleccionado = doc_documento_solicitud_l.a_int_id
                s_cambiarEstadoControles()
            End If
        End If

        ' On success, the links for the saved record are shown and the save button is disabled.
        If str_mensajeError = "" Then
            s_mostrarLinks(doc_documento_solicitud_l.a_int_id)
            imbGuardar.Enabled = False
        End If

    End Sub
End Class
