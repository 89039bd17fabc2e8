' Lets a user schedule one or more selected work orders automatically for one technician, inside a
' modal control. s_establecerParametro binds the work-order selector, then preloads duration,
' dates and a prioritised technician filter through busOts_seleccionar and s_valoresPrecargados.
' The technician selector is bound only after that, so the filter is in place when it binds. On
' accept, imbAceptar_Click checks the duration and looks for clashes with existing schedules. With
' no clash, s_programarOtes schedules each work order and advances its state; otherwise the
' clashes are listed in grd_cruces, and lbl_mensaje collects the messages throughout.
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web.UI.WebControls
Imports samm_web

Partial Class controles_ort_pop_progAuto
    Inherits Componente

    '**************************************************************************************
    'Elaboración:   28 de mayo de 2014
    'Descripción:   Evento clic del botón aceptar
    '**************************************************************************************
    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)

        ' Only a positive number goes on; an empty or non-numeric text, zero or less shows the
        ' invalid-duration message instead.
        If IsNumeric(txtDuracion.Text) AndAlso CDbl(txtDuracion.Text) > 0 Then

            Dim p_int_validar As Integer
            ' This object only carries technician, start date and duration into the clash check
            ' below.
            Dim p_obj_prog As New ort_programacion(0, f_int_usuarioActual())
            p_obj_prog.a_int_id_usuario = busTecnico.ValorSeleccionado
            p_obj_prog.a_dat_desde_fh = fecDesde.FechaSeleccionada
            p_obj_prog.a_dbl_duracion = txtDuracion.Text

            'PROGRAMACIÓN PROVISIONAL O PLANIFICADA
            p_int_validar = Programacion.f_int_validarHorario(p_obj_prog, CStr(2) & "," & CStr(3), f_str_empresaActual("ort_programacion"), False)


            ' The check covered states 2 and 3, which the comment above names provisional or
            ' planned. Zero means no clash; any other value is handed to
            ' f_dtt_programacionesCruzadasMsg to build the clash rows.
            If p_int_validar = 0 Then
                Me.s_programarOtes() 'No hay cruce con otra tarea
            Else 'Si hay horarios cruzados
                'mostramos mensaje y adicionamos los tiempos cruzados al grid
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tiemposCruzados")

                ' The helper fills these three named columns, and the grid headers are then
                ' replaced by position 0 to 2, so the grid's column order must match this table.
                Dim p_dttPlan As New DataTable
                p_dttPlan.Columns.Add("Nombre")
                p_dttPlan.Columns.Add("Hora de Cruce")
                p_dttPlan.Columns.Add("Motivo")

                grd_cruces.DataSource = Programacion.f_dtt_programacionesCruzadasMsg(p_int_validar, p_dttPlan)
                grd_cruces.Columns.Item(0).HeaderText = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnico")
                grd_cruces.Columns.Item(1).HeaderText = f_str_textoDesdeArchivoRecurso("res_metadata", "cnt_contratoequipo_fecha_ff")
                grd_cruces.Columns.Item(2).HeaderText = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_motivocancelacion_motivocancelacion")
                grd_cruces.DataBind()
                ' This sets the same clash text already set above, and only when at least one
                ' clash row came back.
                If CType(grd_cruces.DataSource, DataTable).Rows.Count > 0 Then
                    lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tiemposCruzados")
                End If
            End If

        Else
            ' Reached for text such as "abc", "0" or "-1".
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "duracionNoValida")
        End If


    End Sub

    '**************************************************************************************
    'Elaboración:   15 de Mayo de 2014
    'Descripción:   Establece el parámetro que lo identificará cuando se ejecute el evento
    '               recarga_parametro del modal.
    '**************************************************************************************
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' The checkbox captions are loaded only while empty, so later calls keep the existing
        ' text.
        MyBase.s_establecerParametro(p_str)

        If chkFechaLimitePorOt.Text = "" Then
            chkFechaLimitePorOt.Text = f_str_textoDesdeArchivoRecurso("res_controles", "fechaLimiteIndependiente")
            chkDuracionPorOT.Text = f_str_textoDesdeArchivoRecurso("res_controles", "duracionIndependiente")
        End If

        'Enlazando listas de la pantalla
        Me.busOts.s_enlazar()

        'Si hay parámetro cargamos la información
        If p_str <> "" Then
            ' p_str must convert to an integer here, otherwise CInt throws. Selecting it in busOts
            ' lets the handler called below read it, so for a single id the preload runs twice:
            ' once directly and once through the handler.
            Me.a_int_idRegistro = CInt(p_str)
            Me.busOts.ValorSeleccionado = p_str
            Me.s_valoresPrecargados(Me.a_int_idRegistro)
            Me.busOts_seleccionar(Nothing, Nothing)
        End If

        ' The technician selector is bound last so that the a_str_filtroTemporal set during
        ' preloading applies to this binding.
        Me.busTecnico.s_enlazar()

    End Sub

    '******************************************************************************
    'Elaboración:   28/05/2014
    'Descripción:   Carga los campos fecha desde, fecha hasta y duracion, apartir
    '               de la ot que se este programando
    '******************************************************************************
    Public Sub s_valoresPrecargados(ByVal p_int_idOT As Integer)
        ' An id of zero or less leaves every field as it was.
        If p_int_idOT > 0 Then
            Dim p_obj_ot As New doc_documento_ot(p_int_idOT, f_int_usuarioActual)

            txtDuracion.Text = p_obj_ot.a_dbl_duracionEstimada

            ' Dates on or before 1 Jan 1900 count as unset, and the current time is used instead.
            If p_obj_ot.a_dat_fechaSugerida_fh > CDate("01/01/1900") Then
                fecDesde.FechaSeleccionada = p_obj_ot.a_dat_fechaSugerida_fh
            Else
                fecDesde.FechaSeleccionada = Now()
            End If

            If p_obj_ot.a_dat_fechaLimite_fh > CDate("01/01/1900") Then
                fecHasta.FechaSeleccionada = p_obj_ot.a_dat_fechaLimite_fh
            Else
                fecHasta.FechaSeleccionada = Now()
            End If

            Dim p_dtt_usuarios As DataTable
            'seleccionando sólo los técnicos
            p_dtt_usuarios = seg_usuario.f_dttseg_usuarios("id_cargo in (select id from seg_cargo where estecnico=1)", "", "id", f_str_empresaActual("seg_usuario"))
            ' The RowFilter below needs the table to contain a peso column after this call.
            Programacion.s_priorizarTecnicos(p_dtt_usuarios, p_obj_ot, f_str_empresaActual("ort_programacion"))

            Dim p_dvw As New DataView(p_dtt_usuarios)
            p_dvw.RowFilter = "peso > 0"

            ' When no technician has a positive peso, the filter is not touched and busTecnico
            ' keeps whatever filter it already had; otherwise the ids are joined by commas, e.g.
            ' "id in (4,9)".
            If p_dvw.Count > 0 Then
                'traemos los técnicos que nos interesan primero, y tengan al menos una prioridad
                busTecnico.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(p_dvw.ToTable, "id", ",") & ")"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Combines several work orders given as a comma-separated string, such as "12,15". The overall
    ''' range runs from the earliest suggested date to the latest limit date.
    ''' </summary>
    Public Sub s_valoresPrecargados(ByVal p_str_ots As String)
        Dim p_dtt_usuarios As DataTable = Nothing
        Dim p_dtt_usuariosVariosOt As New DataTable
        ' Clearing both dates lets the first valid work order set them instead of comparing
        ' against an old value.
        Me.fecDesde.FechaSeleccionada = Nothing
        Me.fecHasta.FechaSeleccionada = Nothing

        For Each var_ot As String In p_str_ots.Split(",")

            If (var_ot <> "") Then
                Dim p_int_id_ot As Integer = CInt(var_ot)

                If p_int_id_ot > 0 Then
                    Dim p_obj_ot As New doc_documento_ot(p_int_id_ot, f_int_usuarioActual)

                    ' The duration is overwritten on each pass, so the last work order in the list
                    ' wins.
                    Me.txtDuracion.Text = p_obj_ot.a_dbl_duracionEstimada

                    ' For example, suggested dates of 5 March and then 3 March leave fecDesde at 3
                    ' March.
                    If p_obj_ot.a_dat_fechaSugerida_fh > CDate("01/01/1900") Then
                        If fecDesde.FechaSeleccionada <> Nothing Then
                            If fecDesde.FechaSeleccionada > p_obj_ot.a_dat_fechaSugerida_fh Then
                                Me.fecDesde.FechaSeleccionada = p_obj_ot.a_dat_fechaSugerida_fh
                            End If
                        Else 'fecDesde vacia
                            Me.fecDesde.FechaSeleccionada = p_obj_ot.a_dat_fechaSugerida_fh
                        End If
                    Else
                        ' A work order without a suggested date sets the current time directly,
                        ' replacing any earlier minimum; work orders after it compare against that
                        ' time.
                        Me.fecDesde.FechaSeleccionada = Now()
                    End If

                    If p_obj_ot.a_dat_fechaLimite_fh > CDate("01/01/1900") Then
                        If fecHasta.FechaSeleccionada <> Nothing Then
                            If fecHasta.FechaSeleccionada < p_obj_ot.a_dat_fechaLimite_fh Then
                                Me.fecHasta.FechaSeleccionada = p_obj_ot.a_dat_fechaLimite_fh
                            End If
                        Else 'fecHasta vacia
                            Me.fecHasta.FechaSeleccionada = p_obj_ot.a_dat_fechaLimite_fh
                        End If

                    Else
                        Me.fecHasta.FechaSeleccionada = Now()
                    End If

                    'seleccionando sólo los técnicos
                    p_dtt_usuarios = seg_usuario.f_dttseg_usuarios("id_cargo in (select id from seg_cargo where estecnico=1)", "", "id", f_str_empresaActual("seg_usuario"))
                    Programacion.s_priorizarTecnicos(p_dtt_usuarios, p_obj_ot, f_str_empresaActual("ort_programacion"))

                    ' Merging collects the prioritised rows of every work order into one table,
                    ' which the peso filter below reads.
                    p_dtt_usuariosVariosOt.Merge(p_dtt_usuarios)
                End If

            End If

        Next

        Dim p_dvw As New DataView(p_dtt_usuariosVariosOt)
        p_dvw.RowFilter = "peso > 0"

        If p_dvw.Count > 0 Then
            'traemos los técnicos que nos interesan primero, y tengan al menos una prioridad
            busTecnico.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(p_dvw.ToTable, "id", ",") & ")"
        End If

    End Sub

    '**************************************************************************************
    'Elaboración:   28 de Mayo de 2014
    'Descripción:   Actualiza campo duración por OT
    '**************************************************************************************
    Protected Sub busOts_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busOts.seleccionar
        ' The per-order checkboxes appear only when more than one work order is selected.
        ' s_programarOtes ANDs Checked with Visible, so a hidden box always counts as unchecked.
        chkDuracionPorOT.Visible = Me.busOts.ValorSeleccionado.Split(",").Length > 1
        chkFechaLimitePorOt.Visible = chkDuracionPorOT.Visible
        ' When the first entry is not numeric, for example an empty selection, no preload happens,
        ' but busTecnico is still rebound.
        If IsNumeric(Me.busOts.ValorSeleccionado.Split(",")(0)) Then
            If Me.busOts.ValorSeleccionado.Split(",").Length > 1 Then
                Me.s_valoresPrecargados(Me.busOts.ValorSeleccionado)
            Else
                ' A single id of zero or less skips the preload.
                If CDbl(Me.busOts.ValorSeleccionado.Split(",")(0)) > 0 Then
                    Me.s_valoresPrecargados(CInt(Me.busOts.ValorSeleccionado.Split(",")(0)))
                End If
            End If

        End If

        Me.busTecnico.s_enlazar()
    End Sub

    '******************************************************************************
    'Elaboración:   28/05/2014
    'Descripción:   es igual a la función de aceptar programación que estaba en la p
    '               página de la OT
    '******************************************************************************
    Public Sub s_programarOtes()
        ' Each work order is scheduled for this one technician, across the same fecDesde to
        ' fecHasta range.
        Dim p_int_id_tecnico As Integer = Me.busTecnico.ValorSeleccionado
        lbl_mensaje.Text = "" 'Inicializamos etiqueta que guarda los mensajes
        Dim p_str_rta As String = "" 'variable que guarda respuesta de programación
        Dim p_dbl_duracion As Double = 0
        ' With nothing selected, the method stops after showing a message and schedules nothing.
        If Me.busOts.ValorSeleccionado = "" Then lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "otSinSeleccionar") : Exit Sub
        For Each var_ot As Integer In Me.busOts.ValorSeleccionado.Split(",")
            Dim obj_ot As New doc_documento_ot(var_ot, -1)
            'Si el documento_ot no tiene duración se presenta un cuadro de texto para ingresar su duración
            If obj_ot.a_dbl_duracionEstimada = 0 Then
                p_dbl_duracion = CDbl(txtDuracion.Text)
            Else
                p_dbl_duracion = obj_ot.a_dbl_duracionEstimada
            End If
            obj_ot = Nothing

            ' An empty result means the order was scheduled; any other value is used as a key into
            ' res_mensajes.
            p_str_rta = Programacion.f_str_programacionAutomatica(p_int_id_tecnico, var_ot, p_dbl_duracion, _
                                fecDesde.FechaSeleccionada, fecHasta.FechaSeleccionada, _
                                    False, chkDuracionPorOT.Checked And chkDuracionPorOT.Visible, _
                                    chkFechaLimitePorOt.Checked And chkFechaLimitePorOt.Visible, _
                                f_str_empresaActual("ort_programacion"), f_str_licencia(True), f_int_usuarioActual())
            If p_str_rta = "" Then
                'Si se puede programar se debe chequear si la ot necesita cambio de estado
                Dim p_obj_ot As New doc_documento_ot(var_ot, f_int_usuarioActual)
                Dim p_estActual As New doc_estadoTipoDocumento(p_obj_ot.a_int_id_estadoTipoDocumento, -1)
                ' The target state is the one found for code "PRO" with 2, in the company's
                ' document table.
                Dim p_estProgramado As New doc_estadoTipoDocumento(Documento.f_int_estadoDocumento("PRO", 2, f_str_empresaActual("doc_documento")), -1)
                ' The state only moves forward. For example, a current order of 3 against a
                ' programmed order of 5 triggers the change, while an order of 5 or more is left
                ' alone.
                If p_estActual.a_int_orden < p_estProgramado.a_int_orden Then
                    p_str_rta = New Documento().f_str_cambiarEstadoDocumento(p_obj_ot, p_estProgramado.a_int_id, f_str_empresaActual("doc_documento"), _
                            f_str_licencia(True), f_int_usuarioActual(), f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), _
                            "", Date.MinValue, True, Nothing, Nothing, Nothing)
                    ' State-change errors carry the work order id, and all messages are appended
                    ' to each other with no separator.
                    If p_str_rta <> "" Then lbl_mensaje.Text &= f_str_textoDesdeArchivoRecurso("res_mensajes", p_str_rta) & " - " & var_ot
                End If
            Else
                lbl_mensaje.Text &= f_str_textoDesdeArchivoRecurso("res_mensajes", p_str_rta)
            End If
        Next

        ' An empty label means every work order was scheduled and no state change failed.
        If lbl_mensaje.Text = "" Then 'Si no se gener{o mensaje describiendo que anduvo todo bien
            lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
        End If

    End Sub
End Class
