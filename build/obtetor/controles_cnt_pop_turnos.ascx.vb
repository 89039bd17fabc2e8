Imports System.Globalization
Imports System.Web.UI
Imports AjaxControlToolkit
Imports capadatos
Imports Resources
Partial Class controles_cnt_pop_turnos
    Inherits Componente

    ''' <summary>
    ''' Identificador del equipo para el que se va a gestionar el turno
    ''' </summary>
    Public Property a_int_idEquipo() As Integer
        Get
            ' An unset ViewState entry converts to 0.
            Return ViewState("a_int_idEquipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property

    ''' <summary>
    ''' Fecha a la que pertenece el turno segun el rango elegido en el control de fechas.
    ''' </summary>
    ''' <remarks>Esta propiedad determina la fecha del turno, dado que una haora específica
    ''' puede estar en dos turnos, this propiedad desambiguiza enviando una fecha contenida en
    ''' el turno que se desea editar.</remarks>
    Public Property a_dat_fecha() As Date
        Get
            Return ViewState("a_dat_fecha")
        End Get
        Set(ByVal value As Date)
            ViewState("a_dat_fecha") = value
        End Set
    End Property

    ''' <summary>
    ''' Identificador del registro de inicio del turno enlazado en el control
    ''' </summary>
    Private ReadOnly Property m_int_idTurnoIni() As Integer
        Get
            ' A value of 0 means no start record is bound, and it is sent as such to save and
            ' delete.
            If ViewState("m_int_idTurnoIni") Is Nothing Then
                Return 0
            End If
            Return ViewState("m_int_idTurnoIni")
        End Get
    End Property

    ''' <summary>
    ''' Identificador del registro de cierre del turno enlazado en el control
    ''' </summary>
    Private ReadOnly Property m_int_idTurnoFin() As Integer
        Get
            If ViewState("m_int_idTurnoFin") Is Nothing Then
                Return 0
            End If
            Return ViewState("m_int_idTurnoFin")
        End Get
    End Property

    ''' <summary>
    ''' The cut-off is read from configuration once and cached in ViewState. It defaults to "00:00"
    ''' when no row exists. Callers split it on ':' and read both the hour and the minute parts, so
    ''' the value must keep the HH:mm form.
    ''' </summary>
    Private ReadOnly Property m_str_horaEvento() As String
        Get
            If ViewState("m_str_horaEvento") Is Nothing Then
                Dim l_dtt_valorCapacidad As DataTable = samm_datos.gen_config.f_dttgen_configes("config='" & samm_logica.enu_config.horaEventoDatosProduccion.ToString() & "'", "", "valor", _
                                                                                     samm_web.web.f_str_empresaActual("gen_config"))
                Dim l_str_valorCapacidad As String = "00:00"
                If l_dtt_valorCapacidad.Rows.Count > 0 Then
                    l_str_valorCapacidad = l_dtt_valorCapacidad.Rows(0).Item("valor")
                End If
                ViewState("m_str_horaEvento") = l_str_valorCapacidad
            End If
            Return ViewState("m_str_horaEvento")
        End Get
    End Property


    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        s_inicializarControles()
        ' The parameter is converted to Integer, so text that is not numeric throws here.
        a_int_idEquipo = p_str
        ' Saving is allowed only for a positive equipment id.
        btiAceptar.Enabled = a_int_idEquipo > 0
        ' An unset ViewState date converts to the default Date, which is treated as "not chosen"
        ' and replaced by the current date and time.
        If a_dat_fecha = #12:00:00 AM# Then
            a_dat_fecha = Now()
        End If
        ' This sets the default shift window first, and s_enlazarTurno then overwrites it with any
        ' stored start and end records, so this order must be kept.
        s_calcularFechaTurno(a_dat_fecha)
        s_enlazarInfoEquipo(a_int_idEquipo)
        s_enlazarTurno()
    End Sub

    ''' <summary>
    ''' Dispone los valores iniciales para poder comenzar con la tarea de entrada de datos.
    ''' </summary>
    ''' <remarks>Los valores se toman de archivos de recurso y se comprueba si los controles
    ''' tienen valores que permiten el ingreso de la informacion</remarks>
    Private Sub s_inicializarControles()
        Dim l_str_ex = Request.QueryString("ex")
        ' The notes field is shown only for ex=mina. It is hidden otherwise, but its text is still
        ' passed when saving.
        If l_str_ex = "mina" Then
            lbl_notas.Visible = True
            txt_notas.Visible = True
        End If
        'Se establecen los titulos de los controles desde el archivo de recurso
        Pabnel1.GroupingText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "turnos")
        lbl_fin.Text = res_etiquetas_dis.finTurno
        lbl_inicio.Text = res_etiquetas_dis.iniciaTurno
        lbl_horasTotales.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "horasTotales")
        ' The readonly attribute is used instead of the ReadOnly property because ASP.NET ignores
        ' posted values for ReadOnly text boxes, and the total filled in by the script must
        ' survive the postback.
        txt_horasTotales.Attributes("readonly") = "readonly"
        lbl_notas.Text = "Productividad:"

        'Si el separador decimal de la configuracion regianal de la aplicacion es coma se establece
        'que en el textbox solo se deja ingresar numeros, comas y la tecla backspace
        txt_notas.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        ' The current culture's decimal separator is added to the characters the extender lets
        ' through.
        ftb_horometro.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometro.ValidChars = "," Then
            txtNuevoHorometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        ftb_horometro_f.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometro_f.ValidChars = "," Then
            txtNuevoHorometro_f.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        chb_guardarTurno.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "registrarTurno")

        btiEliminar.OnClientClick = "if(!confirm('" & res_mensajes.confirmarEliminacion & "'))return false;"
    End Sub

    ''' <summary>
    ''' Enlaza información sobre el equipo asociado con el turno
    ''' </summary>
    Private Sub s_enlazarInfoEquipo(ByVal p_int_idEquipo As Integer)
        ' On leaving the end reading, the script computes the difference into the total box and
        ' receives the equipment's expected hours.
        txtNuevoHorometro_f.Attributes("onblur") = "javascript:calcularDiferencia('" & txtNuevoHorometro.ClientID & "','" & txtNuevoHorometro_f.ClientID & "','" & txt_horasTotales.ClientID & "'," & f_dbl_horasEsperadas(a_int_idEquipo) & ")"
        Dim l_dtt_disponibilidades As DataTable
        Dim l_dat_fecha As Date = a_dat_fecha.AddHours(m_str_horaEvento.Split(":"c)(0))
        ' The start reading is prefilled with the latest hour-meter reading at or before the
        ' cut-off hour, excluding work-in-progress records.
        l_dtt_disponibilidades = samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & samm_logica.enu_tipoTrazabilidad.faenaEnProceso & " and id_equipo=" & p_int_idEquipo & " and fecha_ff<=" & samm_datos.Idae.f_str_fechaBD_hora(l_dat_fecha), "fecha_ff desc", "top 1 id,fecha_ff,horometro", samm_web.web.f_str_empresaActual("equ_trazabilidad"))
        If l_dtt_disponibilidades.Rows.Count > 0 AndAlso Not samm_logica.Miscelanea.f_bol_esDBNULL(l_dtt_disponibilidades.Rows(0).Item("horometro").GetType) Then
            txtNuevoHorometro.Text = l_dtt_disponibilidades.Rows(0).Item("horometro")
        End If
        Dim l_dtt_eventos As DataTable
        l_dtt_eventos = samm_datos.dis_evento.f_dttdis_eventos("id_equipo=" & a_int_idEquipo & " and fechaHoraInicio_ff>=" & samm_datos.Idae.f_str_fechaBD_hora(a_dat_fecha.AddHours(CInt(m_str_horaEvento.Split(":"c)(0))).AddMinutes(CInt(m_str_horaEvento.Split(":"c)(1)))) & " and fechaHoraInicio_ff<" & samm_datos.Idae.f_str_fechaBD_hora(a_dat_fecha.AddDays(1).AddHours(CInt(m_str_horaEvento.Split(":"c)(0))).AddMinutes(CInt(m_str_horaEvento.Split(":"c)(1)))), "", _
                "id,evento,notas,seg_usuario_nombre,dis_motivoEvento_motivoEvento,fechaHoraInicio_ff as fechaHoraInicio_hh,duracion_hh as fechaHoraFin_hh,(select top 1 horometro from equ_trazabilidad where id_evento=view_dis_evento.id) as equ_trazabilidad_horometro", samm_web.web.f_str_empresaActual("dis_evento"))
        ' Saving is switched on by default only when no events fall in the 24-hour window that
        ' starts at the cut-off. Otherwise the user must tick the box.
        chb_guardarTurno.Checked = l_dtt_eventos.Rows.Count = 0
    End Sub

    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btiAceptar.Click
        f_str_guardar()
    End Sub

    Public Function f_str_guardar() As String
        Dim l_str As String = ""
        ' Nothing is saved or shown unless the box is ticked and the control is visible. In that
        ' case an empty string is returned.
        If chb_guardarTurno.Checked And Me.Visible Then  'si esta el control invisible es que
            'aun no se ha elegido el equipo. Este control saca su visibilidad cuando se cuente con más de un equipo
            'en la unidad autorizada.
            'se debe comprobar que la fecha inicial del turno sea menor a la final
            If Not fecFecha.FechaSeleccionada >= fecFecha_f.FechaSeleccionada Then
                'se comprueba que los horometros sean numericos
                If IsNumeric(txtNuevoHorometro.Text) And IsNumeric(txtNuevoHorometro_f.Text) Then
                    'se verifica que el horómetro inicial sea menor al final
                    Dim l_dbl_horIni As Double = CType(IIf(txtNuevoHorometro.Text = "", 0, txtNuevoHorometro.Text), Double)
                    Dim l_dbl_horFin As Double = CType(IIf(txtNuevoHorometro_f.Text = "", 0, txtNuevoHorometro_f.Text), Double)
                    ' Equal readings are accepted, which gives a zero-hour shift.
                    If l_dbl_horIni <= l_dbl_horFin Then
                        'se guardan los datos del turno
                        l_str = samm_logica.Produccion.f_str_guardarTurno(a_int_idEquipo, fecFecha.FechaSeleccionada, fecFecha_f.FechaSeleccionada, l_dbl_horIni, l_dbl_horFin, txt_notas.Text, _
                                                                          m_int_idTurnoIni, _
                                                                          m_int_idTurnoFin, _
                                                                          samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("equ_trazabilidad"))
                        ' A non-empty result is a resource key and is turned into the message
                        ' text.
                        If l_str <> "" Then
                            l_str = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", l_str)
                        End If
                    Else
                        l_str = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroMayor")
                    End If
                Else
                    l_str = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroVacio")
                End If
            Else
                l_str = res_mensajes.fechaInvalida

            End If
            lblmensaje.Text = l_str
        End If
        Return l_str
    End Function

    Public Sub s_establecerFecha(ByVal p_dat_fecha As Date)
        Me.a_dat_fecha = p_dat_fecha
    End Sub

    ''' <summary>
    ''' Calcula la cantidad de horas que el equipo debe produccir en el periodo de un dia
    ''' </summary>
    Private Function f_dbl_horasEsperadas(ByVal p_int_idEquipo As Integer) As Double
        Dim l_equ_equipo As New samm_datos.equ_equipo(p_int_idEquipo, -1)
        Return l_equ_equipo.a_dbl_promedioHoras
    End Function

    Public Sub s_limpiarControles()
        txt_horasTotales.Text = ""
        txtNuevoHorometro_f.Text = ""
        txtNuevoHorometro.Text = ""
        lblmensaje.Text = ""
        txt_notas.Text = ""
        fecFecha.FechaSeleccionada = #12:00:00 AM#
        fecFecha_f.FechaSeleccionada = #12:00:00 AM#
    End Sub

    ''' <summary>
    ''' Calcula la fecha de inicio y fin del turno en función de la fecha enviada
    ''' </summary>
    Private Sub s_calcularFechaTurno(ByVal p_dat_fecha As Date)
        ' The cut-off hour decides which side of the selected date the shift sits on. Below 12 the
        ' shift starts on that date, so with 06:30 and 10 Mar it runs from 10 Mar 06:30 to 11 Mar
        ' 06:30. From 12 on the shift ends on that date, so with 18:00 and 10 Mar it runs from 9
        ' Mar 18:00 to 10 Mar 18:00.
        If CInt(m_str_horaEvento.Split(":")(0)) < 12 Then
            fecFecha.FechaSeleccionada = p_dat_fecha.AddHours(m_str_horaEvento.Split(":")(0)).AddMinutes(m_str_horaEvento.Split(":")(1))
            fecFecha_f.FechaSeleccionada = fecFecha.FechaSeleccionada.AddDays(1)
        Else
            fecFecha_f.FechaSeleccionada = p_dat_fecha.AddHours(m_str_horaEvento.Split(":")(0)).AddMinutes(m_str_horaEvento.Split(":")(1))
            fecFecha.FechaSeleccionada = fecFecha_f.FechaSeleccionada.AddDays(-1)
        End If


    End Sub

    ''' <summary>
    ''' Enlaza la informacion del turno existente en el control
    ''' </summary>
    Private Sub s_enlazarTurno()
        Dim l_dtt_turno As DataTable
        ' This follows the same below-12 rule as s_calcularFechaTurno, so the start record is
        ' looked for across the two calendar dates the shift can touch.
        Dim l_dat_fecha As Date = IIf(CInt(m_str_horaEvento.Split(":")(0)) < 12, a_dat_fecha, a_dat_fecha.AddDays(-1))
        Dim l_dat_siguiente As Date = IIf(CInt(m_str_horaEvento.Split(":")(0)) < 12, a_dat_fecha.AddDays(1), a_dat_fecha)
        Dim l_dtt_turnoFin As DataTable = Nothing
        l_dtt_turno = samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad=" & samm_logica.enu_tipoTrazabilidad.inicioTurnoFaena & " and id_equipo=" & a_int_idEquipo & " and fecha_ff>=" & samm_datos.Idae.f_str_fechaBD(l_dat_fecha) & " and fecha_ff<=" & samm_datos.Idae.f_str_fechaBD(l_dat_siguiente), "", "id", "01")
        If l_dtt_turno.Rows.Count > 0 Then
            'se obtiene el dato del turno
            Dim l_equ_trazabilidad_ini As New samm_datos.equ_trazabilidad(l_dtt_turno.Rows(0).Item("id"), -1)
            hdd_id_turnoIni.Value = l_equ_trazabilidad_ini.a_int_id
            ViewState("m_int_idTurnoIni") = CInt(l_equ_trazabilidad_ini.a_int_id)
            txtNuevoHorometro.Text = l_equ_trazabilidad_ini.a_dbl_horometro
            fecFecha.FechaSeleccionada = l_equ_trazabilidad_ini.a_dat_fecha_ff
        Else
            'si no hay turno la fecha de inicio del turno es la establecida por la configuración al seleccionar la fecha
            hdd_id_turnoIni.Value = ""
            ViewState("m_int_idTurnoIni") = 0
        End If
        ' This search uses fecFecha after it may have been replaced by the stored start record's
        ' date, so it must run after the start record is bound.
        l_dtt_turnoFin = samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad=" & samm_logica.enu_tipoTrazabilidad.CierreTurnoFaena & " and id_equipo=" & a_int_idEquipo & " and fecha_ff>" & samm_datos.Idae.f_str_fechaBD(fecFecha.FechaSeleccionada.AddDays(1)), "", "id", "01")
        If l_dtt_turnoFin.Rows.Count > 0 Then
            'se obtiene el dato del turno
            Dim l_equ_trazabilidad_fin = New samm_datos.equ_trazabilidad(l_dtt_turnoFin.Rows(0).Item("id"), -1)
            hdd_id_turnoFin.Value = l_equ_trazabilidad_fin.a_int_id
            ViewState("m_int_idTurnoFin") = CInt(l_equ_trazabilidad_fin.a_int_id)
            txtNuevoHorometro_f.Text = l_equ_trazabilidad_fin.a_dbl_horometro
            fecFecha_f.FechaSeleccionada = l_equ_trazabilidad_fin.a_dat_fecha_ff
            txt_notas.Text = l_equ_trazabilidad_fin.a_str_trazabilidad
        Else
            hdd_id_turnoFin.Value = ""
            ViewState("m_int_idTurnoFin") = 0
            'si no hay turno no se puede establecer la fecha por defecto de fecha de fin del turno 
        End If
        ' Delete is offered only when both the start and end records exist.
        If hdd_id_turnoFin.Value <> "" And hdd_id_turnoIni.Value <> "" Then
            btiEliminar.Visible = True
        Else
            btiEliminar.Visible = False
        End If
        If l_dtt_turnoFin.Rows.Count > 0 And l_dtt_turno.Rows.Count > 0 Then
            ' The total is only filled when both records exist. For example, 1250.5 minus 1242
            ' gives 8.5.
            txt_horasTotales.Text = txtNuevoHorometro_f.Text - txtNuevoHorometro.Text
        End If
    End Sub

    ''' <summary>
    ''' This returns the client id of the end-time hour field for use by page script.
    ''' </summary>
    Public Function f_str_IDHoraFinTurno() As String
        Return fecFecha_f.ClientIDHora
    End Function

    Protected Sub btiEliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btiEliminar.Click
        Dim l_str_resultado As String = ""
        l_str_resultado = samm_logica.Produccion.f_str_eliminarTurno(m_int_idTurnoIni, _
                                                                     m_int_idTurnoFin, _
                                                                     samm_web.web.f_str_empresaActual, samm_web.web.f_int_usuarioActual)
        ' After a successful delete, the controls are cleared and rebound so the default window
        ' for the same date and equipment is shown again.
        If l_str_resultado = "" Then
            lblmensaje.Text = ""
            s_limpiarControles()
            s_establecerFecha(a_dat_fecha)
            s_establecerParametro(a_int_idEquipo)
        Else
            lblmensaje.Text = l_str_resultado
        End If
    End Sub

End Class
