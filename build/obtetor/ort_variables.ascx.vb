' Shows and saves an equipment's meter reading (horómetro), equipment state and variable
' attributes, in the context of an ort_programacion, a work order (OT) or a technical report.
' s_inicializar must run first: it stores the equipment id, OT id and programming in ViewState,
' sets btiAceptar's enabled state from the page URL, binds the selectors and calls
' s_enlazarAtributos, which calls s_mostrarHorometro and then fills grvAtributos. On accept,
' btiAceptar_Click checks the required variables and then picks one save path: the
' technical-report path when the programming has a report id above 0, else the OT path when the OT
' id is above 0, else the plain path. Every save path clears lbl_mensaje first and writes any
' error text into it, so an empty lbl_mensaje is the success signal that gates each later step.
Imports System.Web.UI.WebControls
Imports System.Web
Imports capadatos.samm_datos
Imports System.Data
Imports samm_logica
Imports samm_web.web
Imports samm_controles

Partial Class controles_ort_ort_variables
    Inherits Componente

#Region "propiedades"
    ''' <summary>
    ''' obtienes el identificador del equipo
    ''' </summary>
    Private Property a_int_idEquipo() As Integer
        Get
            ' CInt of a missing ViewState entry gives 0, so this reads 0 until s_inicializar or an
            ' equipment selection stores a value.
            Return CInt(ViewState("a_int_idEquipo"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipo") = value
        End Set
    End Property

    ''' <summary>
    ''' obtiene el identificador de la ot
    ''' </summary>
    Private Property a_int_idOT() As Integer
        Get
            ' Reads 0 when no OT was given; with no report id either, btiAceptar_Click then uses
            ' s_guardarValores.
            Return CInt(ViewState("a_int_idOT"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idOT") = value
        End Set
    End Property

    ''' <summary>
    ''' Held in ViewState so the save paths can read the programming on later postbacks. It is
    ''' Nothing until s_inicializar sets it, and most methods here read its a_int_id_reporteTecnico.
    ''' </summary>
    Private Property m_obj_programacion As ort_programacion
        Get
            Return CType(ViewState("m_obj_programacion"), ort_programacion)
        End Get
        Set(ByVal value As ort_programacion)
            ViewState("m_obj_programacion") = value
        End Set
    End Property
#End Region

#Region "funciones"
    ''' <summary>
    ''' Checks each grid row whose value box is empty and whose lbl_id text is not empty, loading
    ''' its cat_atributo. If that attribute is both required and variable, the row's validator is
    ''' shown as failed and the result becomes False. Rows that have a value are not examined. For
    ''' example, three rows where one empty row is required and variable give False, and
    ''' btiAceptar_Click shows the required-fields message without saving.
    ''' </summary>
    Private Function f_str_verificarEsAtrbObligatorio() As Boolean
        Dim v_bol_verificado As Boolean = False
        Dim v_bol_esVariable As Boolean = False
        ' Starts as True and only a failing row sets it to False, so an empty grid or a grid with
        ' every box filled passes.
        Dim v_bol_esObligatorio As Boolean = True

        Dim v_txt_valor As TextBox
        Dim v_str_idAtributo As String
        Dim v_fri_Fila As GridViewRow
        Dim v_cat_atributo As cat_atributo
        Dim v_rfv_validacion As RequiredFieldValidator

        'se obtiene todos los valores y se los guarda.
        For Each v_fri_Fila In Me.grvAtributos.Rows
            v_txt_valor = CType(v_fri_Fila.FindControl("txt_valor"), TextBox)
            v_str_idAtributo = CType(v_fri_Fila.FindControl("lbl_id"), Label).Text

            If v_txt_valor.Text = "" And v_str_idAtributo <> "" Then
                ' Loads one cat_atributo per empty row, so the cost grows with the number of blank
                ' boxes.
                v_cat_atributo = New cat_atributo(CInt(v_str_idAtributo), f_int_usuarioActual)

                If v_cat_atributo.a_bol_esObligatorio.Equals(True) And v_cat_atributo.a_bol_esVariable.Equals(True) Then
                    v_rfv_validacion = CType(v_fri_Fila.FindControl("rfv_valor"), RequiredFieldValidator)
                    v_bol_esObligatorio = False
                    v_rfv_validacion.IsValid = False
                    v_rfv_validacion.Visible = True
                Else
                    ' An empty but optional row has its validator cleared and hidden, so an
                    ' earlier failure display does not stay on screen.
                    v_rfv_validacion = CType(v_fri_Fila.FindControl("rfv_valor"), RequiredFieldValidator)
                    v_rfv_validacion.IsValid = True
                    v_rfv_validacion.Visible = False
                End If
            End If
        Next
        Return v_bol_esObligatorio
    End Function
#End Region

#Region "eventos"
    ''' <summary>
    ''' Validation runs before any save, and a failed check writes the message without touching the
    ''' data.
    ''' </summary>
    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        If f_str_verificarEsAtrbObligatorio() = True Then
            ' The report id is checked first. With report id 5 and OT id 12, only
            ' s_guardar_desdeReporte runs.
            If Me.m_obj_programacion.a_int_id_reporteTecnico > 0 Then
                s_guardar_desdeReporte()
            ElseIf a_int_idOT > 0 Then
                s_guardarDesdeOT()
            Else
                s_guardarValores()
            End If

            ' Each save path leaves lbl_mensaje empty only when every write succeeded. In that
            ' case, the success text is shown and the grid is rebound to show the stored values.
            If lbl_mensaje.Text = "" Then
                lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                s_enlazarAtributos()
            End If
        Else
            lbl_mensaje.Text = Resources.res_mensajes.camposObligatorios
        End If
    End Sub

#End Region

#Region "metodos"
    ''' <summary>
    ''' inicializa la pantalla
    ''' </summary>
    Public Sub s_inicializar(ByVal p_int_programacion As Integer,
                             ByVal p_int_equipo As Integer, ByVal p_int_ot As Integer)
        ' Stored in ViewState so the save paths and s_mostrarHorometro can read them on the next
        ' postback.
        a_int_idEquipo = p_int_equipo
        a_int_idOT = p_int_ot

        'Obtenemos la programación.
        Me.m_obj_programacion = New ort_programacion(p_int_programacion, f_int_usuarioActual)

        ' Clears the meter box, date and OT notice so values from an earlier equipment do not
        ' remain. s_mostrarHorometro may refill them from a stored trace.
        lbl_equipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo")
        txt_horometro.Text = String.Empty
        CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada = Nothing
        lbl_atributoOT.Text = String.Empty
        'si esta en reporte técnico debe verificar si tiene o no el permiso de asignacion de tiempos futuros.
        If Request.Url.ToString.Contains("ort/ort_reporteTecnico.aspx") Then
            btiAceptar.Enabled = Reporte.f_bol_puedereportar(m_obj_programacion.a_int_id_reporteTecnico, f_int_usuarioActual, f_str_empresaActual("ort_reporteTecnico"))
        ElseIf Request.Url.ToString.Contains("equ/equ_equipo.aspx") Then
        Else
            ' On any other page, the OT document's state type decides, through
            ' a_bol_editaDocumento, whether its values can still be edited.
            Dim v_doc_ot As New doc_documento(Me.a_int_idOT, f_int_usuarioActual)
            Dim v_doc_estadoTipoDocumento As New doc_estadoTipoDocumento(v_doc_ot.a_int_id_estadoTipoDocumento, f_int_usuarioActual)
            Me.btiAceptar.Enabled = v_doc_estadoTipoDocumento.a_bol_editaDocumento
        End If

        ' Limits bus_equipo to the equipment itself and to rows whose id_equipo points to it. For
        ' example, equipment 7 gives " (id_equipo =7 or id=7)".
        bus_equipo.a_str_filtroTemporal = " (id_equipo =" & p_int_equipo & " or id=" & p_int_equipo & ")"
        bus_equipo.ValorSeleccionado = p_int_equipo

        bus_equipo.s_enlazar()
        ' Loaded here so its current state can be the fallback at the end of this method.
        Dim v_equ_equipo As New equ_equipo(p_int_equipo, f_int_usuarioActual)

        ' Binding runs before the visibility check below because s_mostrarHorometro may write
        ' lbl_atributoOT.
        s_enlazarAtributos()
        ' When the report id is -1, lbl_atributoOT keeps whatever visibility it already had.
        If Me.m_obj_programacion.a_int_id_reporteTecnico <> -1 Then
            If Not lbl_atributoOT.Text = String.Empty Then
                lbl_atributoOT.Visible = True
            Else
                lbl_atributoOT.Visible = False
            End If
        End If
        lbl_estadoEquipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_estadoequipo_estadoequipo")
        ' Asks only for id_estadoEquipo, ordered by fecha_ff descending, so Rows(0)(0) is the
        ' state of the newest trace of the report.
        Dim v_dtt_equ_trazabilidad As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_reporteTecnico = " & Me.m_obj_programacion.a_int_id_reporteTecnico _
                                                                                   , "fecha_ff desc", "id_estadoEquipo", "")

        If v_dtt_equ_trazabilidad.Rows.Count > 0 Then
            bus_estadoEquipo.ValorSeleccionado = CInt(v_dtt_equ_trazabilidad.Rows(0)(0))
        Else
            bus_estadoEquipo.ValorSeleccionado = 0
        End If

        ' With no trace, or a stored state of 0 or less, the equipment's current state is
        ' preselected instead.
        If bus_estadoEquipo.ValorSeleccionado <= 0 Then
            bus_estadoEquipo.ValorSeleccionado = v_equ_equipo.a_int_id_estadoEquipo
        End If
        bus_estadoEquipo.s_enlazar()
    End Sub

    ''' <summary>
    ''' muestra los horómetros
    ''' </summary>
    Public Sub s_mostrarHorometro()
        ' Fills the meter box and its hover hint, and for an OT may show links to an event or
        ' report that already hold the reading. It also writes the notice about an OT reading when
        ' a report is shown.
        Dim v_equ_equipo As equ_equipo
        Dim v_dtt_trazas As DataTable
        Dim v_dis_evento As dis_evento
        Dim v_ort_reportetecnico As ort_reporteTecnico
        Dim v_dtt_trazabilidadPosteriores As DataTable
        v_equ_equipo = New equ_equipo(Me.a_int_idEquipo, f_int_usuarioActual)

        'si el equipo es nulo entonces quiere decir que no ha reportado.
        If Not v_equ_equipo Is Nothing Then
            ' Only equipment whose catalog handles a meter gets the meter box. Elsewhere it is
            ' hidden, and the save paths test that visibility.
            If Equipo.f_bol_manejaHorometro(v_equ_equipo.a_int_id_catalogo_equipo) Then
                ' The meter value becomes a whole number through its string form. For example,
                ' 1234.6 is shown in the hint as 1235.
                Dim v_int_ultimahora As Integer = CInt(v_equ_equipo.a_dbl_horometroActual.ToString)
                Dim v_str_fechaUltimaLectura As String = CStr(v_equ_equipo.a_dat_ultimaLectura_fh.ToString)
                Dim v_str_ultimaHora As String = CStr(f_str_textoDesdeArchivoRecurso("res_etiquetas", "ultimoHorometro").ToString)
                Dim v_str_fechaHora As String = CStr(f_str_textoDesdeArchivoRecurso("res_etiquetas", "fechaHorometro").ToString)
                Me.txt_horometro.Visible = True
                Me.lbl_horometro.Visible = True
                'se crearon bocadillos que muestran la fecha y el horómetro último informado

                Me.txt_horometro.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat().CurrencyDecimalSeparator & "');"
                ' The hover hint shows the last reported meter value and its reading date, with
                ' captions taken from res_etiquetas.
                Me.txt_horometro.Attributes.Add("onmouseover", "javascript:s_mostrarBocadillo(event,'<strong>" & v_str_ultimaHora & ": </strong>" & v_int_ultimahora & "<br /><strong>" & v_str_fechaHora & ": </strong>" & v_str_fechaUltimaLectura & "'); document.getElementById('tbl_bocadillo').style.position='absolute'; document.getElementById('tbl_bocadillo').style.zIndex='100000';")
                Me.txt_horometro.Attributes.Add("onmouseout", "javascript:document.getElementById('tbl_bocadillo').style.display='none';")

                'si hay reporte técnico entonces verifica si hay o no trazabilidad
                If CInt(m_obj_programacion.a_int_id_reporteTecnico) > 0 Then
                    ' "top 1" in the column list together with "fecha_ff desc" returns only the
                    ' newest matching trace.
                    v_dtt_trazas = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & CInt(enu_tipoTraza.MovimientoOT) & " and id_reporteTecnico=" & CInt(Me.m_obj_programacion.a_int_id_reporteTecnico) & " and id_equipo=" & a_int_idEquipo.ToString,
                                                                            "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")
                    If v_dtt_trazas.Rows.Count > 0 Then
                        Me.txt_horometro.Text = CStr(v_dtt_trazas.Rows(0)("horometro"))
                        CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada = CType(v_dtt_trazas.Rows(0)("fecha_ff"), DateTime)
                    End If
                Else ' Si no hay reporte verifica si la ot ya tiene trazabilidad.
                    ' Without a report, the newest non-movement trace recorded against the OT
                    ' document is used, including its event and report ids.
                    v_dtt_trazas = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & CInt(enu_tipoTraza.MovimientoOT) & " and [id_documento]=" & a_int_idOT & " and id_equipo=" & a_int_idEquipo.ToString,
                                                                            "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro,id_reporteTecnico,id_evento", "")

                    If v_dtt_trazas.Rows.Count > 0 Then
                        Me.txt_horometro.Text = CStr(v_dtt_trazas.Rows(0)("horometro"))
                        CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada = CType(v_dtt_trazas.Rows(0)("fecha_ff"), DateTime)
                        If Me.txt_horometro.Text <> String.Empty And CInt(m_obj_programacion.a_int_id_reporteTecnico) > 0 And Request.Url.ToString.Contains("ort/ort_reporteTecnico.aspx") Then
                            lbl_atributoOT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "mensajeVariablesReporte")
                        End If

                        ' When the trace came from an event, the event link is shown, the report
                        ' link is cleared and accepting is disabled, so the reading is not edited
                        ' from this control.
                        If CInt(v_dtt_trazas.Rows(0)("id_evento")) > 0 Then
                            v_dis_evento = New dis_evento(CInt(v_dtt_trazas.Rows(0)("id_evento")), f_int_usuarioActual)
                            lbl_evento.Text = Resources.res_metadata.dis_evento_evento

                            hyp_evento.Text = v_dis_evento.a_str_evento

                            ' When the event starts at an hour earlier than the hour of the
                            ' Inicio_proximaOT parameter, the link date is the day before. For
                            ' example, an event at 03:00 with the parameter at 06:00 opens the
                            ' previous day's page.
                            If v_dis_evento.a_dat_fechaHoraInicio_ff.Hour < CDate(Aplicacion.f_str_parametroGeneral(enu_config.Inicio_proximaOT.ToString(), "ots", f_str_empresaActual("gen_config"))).Hour Then
                                hyp_evento.NavigateUrl = "../../forms/dis/evento.aspx?e=" + CStr(v_dis_evento.a_int_id_equipo) + "&fec=" + Format(v_dis_evento.a_dat_fechaHoraInicio_ff.AddDays(-1), "dd/MM/yyyy")
                            Else
                                hyp_evento.NavigateUrl = "../../forms/dis/evento.aspx?e=" + CStr(v_dis_evento.a_int_id_equipo) + "&fec=" + Format(v_dis_evento.a_dat_fechaHoraInicio_ff, "dd/MM/yyyy")
                            End If

                            hyp_reporte.Text = ""
                            lbl_reporte.Text = ""
                            btiAceptar.Enabled = False
                        End If

                        ' When the trace came from a technical report, that report is linked
                        ' instead, the event link is cleared and accepting is disabled.
                        If CInt(v_dtt_trazas.Rows(0)("id_reporteTecnico")) > 0 Then
                            v_ort_reportetecnico = New ort_reporteTecnico(CInt(v_dtt_trazas.Rows(0)("id_reporteTecnico")), f_int_usuarioActual)
                            lbl_reporte.Text = Resources.res_metadata.ort_reportetecnico_reportetecnico
                            ' Descriptions longer than 20 characters are cut to their first 19
                            ' plus "...". For example, 25 characters become 19 characters followed
                            ' by the dots, while exactly 20 are kept whole.
                            If v_ort_reportetecnico.a_str_trabajos.Length > 20 Then
                                hyp_reporte.Text = v_ort_reportetecnico.a_str_numero & v_ort_reportetecnico.a_str_trabajos.Substring(0, 19) & "..."
                            Else
                                hyp_reporte.Text = v_ort_reportetecnico.a_str_numero & v_ort_reportetecnico.a_str_trabajos
                            End If

                            hyp_reporte.NavigateUrl = "../../forms/ort/ort_reporteTecnico.aspx?id=" & v_dtt_trazas.Rows(0)("id_reporteTecnico") & "&n=" & CInt(enu_nivelOrigen.PDV_GOT)
                            hyp_evento.Text = ""
                            lbl_evento.Text = ""
                            btiAceptar.Enabled = False
                        End If
                    End If
                End If
            Else
                ' Hidden when the catalog does not handle a meter. The save paths then record only
                ' a state change.
                Me.txt_horometro.Visible = False
                Me.lbl_horometro.Visible = False

            End If
        Else
            Me.txt_horometro.Visible = False
            Me.lbl_horometro.Visible = False
        End If

        ' Newest trace of the OT that has no report id. It is used below to tell a report viewer
        ' that the OT already has a reading.
        v_dtt_trazabilidadPosteriores = equ_trazabilidad.f_dttequ_trazabilidades("id_reporteTecnico=0 and id_documento=" & CInt(Me.a_int_idOT), "fecha_ff desc", "top 1 id , fecha_ff, horometro", "")

        ' Applies only when a report and an OT are both set and that trace has a meter value. The
        ' notice lists its date and reading, and s_inicializar then makes the label visible.
        If CInt(Me.m_obj_programacion.a_int_id_reporteTecnico) > 0 AndAlso a_int_idOT > 0 AndAlso v_dtt_trazabilidadPosteriores.Rows.Count > 0 AndAlso v_dtt_trazabilidadPosteriores.Rows(0)("horometro").ToString <> String.Empty Then
            lbl_atributoOT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "mensajeVariablesReporte") + " <br> " + f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_ultimalectura_fh") + ": " & v_dtt_trazabilidadPosteriores.Rows(0)("fecha_ff") & " <br>" & f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_manejahorometro") & ": " & v_dtt_trazabilidadPosteriores.Rows(0)("horometro")
        End If

    End Sub

    ''' <summary>
    ''' muestra las variables, coloca la descripción y carga su valor último
    ''' </summary>
    Public Sub s_enlazarAtributos()
        Dim v_str_idAtributo As HiddenField
        Dim v_lbl_minimo As Label
        Dim v_lbl_maximo As Label
        Dim v_fri_Fila As GridViewRow
        Dim v_dtt_agrupado As DataTable
        Dim v_txt_valor As TextBox

        'Muestra el horómetro.
        s_mostrarHorometro()

        ' With a report or an OT, the variables and last values are read in that context;
        ' otherwise 0 is passed for both ids.
        If Me.m_obj_programacion.a_int_id_reporteTecnico > 0 Or Me.a_int_idOT > 0 Then
            v_dtt_agrupado = Me.f_dtt_AgruparSeccion(Equipo.f_dtt_variablesAgrupadas(Me.a_int_idEquipo, f_str_empresaActual("cat_atributo"), f_int_usuarioActual, Me.a_int_idOT, Me.m_obj_programacion.a_int_id_reporteTecnico))
        Else
            v_dtt_agrupado = Me.f_dtt_AgruparSeccion(Equipo.f_dtt_variablesAgrupadas(Me.a_int_idEquipo, f_str_empresaActual("cat_atributo"), f_int_usuarioActual, 0, 0))
        End If

        ' The table passed here already has the esSeccion and ultimo_valor columns added by
        ' f_dtt_AgruparSeccion.
        With Me.grvAtributos
            .DataSource = v_dtt_agrupado
            .DataBind()
        End With

        ' Row controls exist only after DataBind, so the client scripts are attached in this
        ' second pass.
        For Each v_fri_Fila In Me.grvAtributos.Rows

            v_lbl_maximo = CType(v_fri_Fila.FindControl("lbl_vmx"), Label)
            v_lbl_minimo = CType(v_fri_Fila.FindControl("lbl_vmn"), Label)
            v_str_idAtributo = CType(v_fri_Fila.FindControl("hid_id"), HiddenField)
            'Agregando la capacidad para que acepte los atributos que tienen valor Mínimo y Máximo.
            If Not v_str_idAtributo.Value = "-1" Then
                v_txt_valor = CType(v_fri_Fila.FindControl("txt_valor"), TextBox)
                ' Adds a key filter that passes the current culture's decimal separator to the
                ' client script.
                v_txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat().CurrencyDecimalSeparator & "');"
                Dim v_dbl_maximo As Double = 0
                Dim v_dbl_minimo As Double = 0

                ' Both labels must parse as numbers. For example, a maximum of "100" with an empty
                ' minimum adds no range check.
                If Double.TryParse(v_lbl_maximo.Text, v_dbl_maximo) And Double.TryParse(v_lbl_minimo.Text, v_dbl_minimo) Then
                    ' The bounds go into the script as text in the current culture's number
                    ' format.
                    v_txt_valor.Attributes("onkeyup") = "javascript:validarIntervaloAtributo('" & v_txt_valor.ClientID() & "','" & CDbl(v_lbl_maximo.Text) & "','" & CDbl(v_lbl_minimo.Text) & "');"
                End If
            Else
                v_txt_valor = CType(v_fri_Fila.FindControl("txt_valor"), TextBox)
                v_txt_valor.Visible = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Realiza el agrupamiento de los atributos por secciones.
    ''' </summary>
    ''' <param name="p_tabla">Tabla que será analizada por la funcion.</param>
    ''' <returns>Tabla de atributos ordenados por seccion y atributo.</returns>
    Public Function f_dtt_AgruparSeccion(ByRef p_tabla As DataTable) As DataTable
        Dim v_dtr_fila As DataRow

        'Agregando 2 columnas para realizar el proceso de agrupamiento por secciones.
        p_tabla.Columns.Add("esSeccion")
        ' Columns added with only a name hold strings, so esSeccion stores "True" or "False".
        p_tabla.Columns.Add("ultimo_valor")

        ' A row with an empty id_atributo is treated as a section heading and gets an empty last
        ' value.
        For Each v_dtr_fila In p_tabla.Rows

            'Revisamos las filas para diferenciar las secciones.
            If v_dtr_fila("id_atributo").ToString = "" Then
                'Aqui colocamos vacio en la respuesta del último valor para que no afecte a nadie.
                'Si la sección está vacía no habrá fila para captura.
                v_dtr_fila("ultimo_valor") = ""

                v_dtr_fila("esSeccion") = True
            Else

                'Validamos que no tengan puntos y coma en el nombre del atributo.
                If v_dtr_fila("cat_atributo_atributo").ToString.Contains(";") Then
                    ' Keeps only the text after the last semicolon. For example, "Motor;Aceite"
                    ' becomes "Aceite".
                    v_dtr_fila("cat_atributo_atributo") = v_dtr_fila("cat_atributo_atributo").ToString.Substring(v_dtr_fila("cat_atributo_atributo").ToString.LastIndexOf(";") + 1, _
                                                                                            v_dtr_fila("cat_atributo_atributo").ToString.Length - (v_dtr_fila("cat_atributo_atributo").ToString.LastIndexOf(";") + 1))
                End If
                v_dtr_fila("esSeccion") = False
                ' The last value is stored with two leading spaces. For example, 45 becomes "
                ' 45".
                v_dtr_fila("ultimo_valor") = "  " + v_dtr_fila("ultimovalor").ToString
            End If
        Next

        Return p_tabla
    End Function

    ''' <summary>
    ''' guarda los valores digitados
    ''' </summary>
    Public Sub s_guardarValores()

        'Realiza el guardado de los valores actualizados.
        Me.lbl_mensaje.Text = ""
        ' Stays 0 when no state is chosen in bus_estadoEquipo.
        Dim v_int_idEstado As Integer = 0
        If Me.bus_estadoEquipo.ValorSeleccionado > 0 Then
            v_int_idEstado = Me.bus_estadoEquipo.ValorSeleccionado
        End If
        Dim v_equ_equipo As equ_equipo
        ' Equipment is loaded here with user -1 rather than the current user.
        v_equ_equipo = New equ_equipo(Me.a_int_idEquipo, -1)
        'si maneja horómetro entonces se debe actualizar el horómetro
        If Equipo.f_bol_manejaHorometro(v_equ_equipo.a_int_id_catalogo_equipo) Then
            ' When the meter is handled, an empty or non-numeric reading sets the error message,
            ' and that message stops the attribute saving below.
            If Not IsNumeric(Me.txt_horometro.Text) Then
                Me.lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion")
            Else
                ' In this path every reading is saved as a new CambioContador trace with trace id 0.
                ' The reading is numeric here: an empty or non-numeric box is reported above.
                Me.lbl_mensaje.Text = Equipo.f_str_actualizarHorometro(Me.a_int_idEquipo, 0, CDbl(Me.txt_horometro.Text),
                                                                       CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada, f_int_usuarioActual, enu_tipoTraza.CambioContador,
                                                                       "", Me.a_int_idOT, 0, v_int_idEstado)
            End If
        End If
        Dim v_equ_equipo_Atributo As equ_equipoAtributo
        Dim v_txt_valor As TextBox
        Dim v_fri_Fila As GridViewRow
        'si no hay error entonces guarda las variables
        If Me.lbl_mensaje.Text = "" Then
            'se obtiene todos los valores y se los guarda.
            For Each v_fri_Fila In Me.grvAtributos.Rows
                v_txt_valor = CType(v_fri_Fila.FindControl("txt_valor"), TextBox)

                ' Only boxes with text are saved. Each one becomes a new record, created with id 0
                ' and tied to the OT id.
                If v_txt_valor.Text <> "" Then
                    v_equ_equipo_Atributo = New equ_equipoAtributo(0, f_int_usuarioActual)

                    v_equ_equipo_Atributo.a_dat_fecha_ff = CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada
                    v_equ_equipo_Atributo.a_int_id_atributo = CInt(CType(v_fri_Fila.FindControl("lbl_id"), Label).Text)
                    v_equ_equipo_Atributo.a_int_id_equipo = a_int_idEquipo
                    ' A comma is turned into a dot before conversion, and CStr then writes the
                    ' number back in the current culture. For example, "12,5" is read as 12.5.
                    v_equ_equipo_Atributo.a_str_equipoAtributo = CStr(Miscelanea.f_dbl_stringADouble(v_txt_valor.Text.Replace(",", ".")))
                    v_equ_equipo_Atributo.a_int_id_documento_ot = a_int_idOT
                    ' Messages are appended, so failures from several rows accumulate, and any
                    ' text blocks the OnAceptar call below.
                    Me.lbl_mensaje.Text &= v_equ_equipo_Atributo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_equipo"), Nothing)
                End If
            Next
        ElseIf Me.lbl_mensaje.Text = "" Then
            For Each v_fri_Fila In Me.grvAtributos.Rows
                v_txt_valor = CType(v_fri_Fila.FindControl("txt_valor"), TextBox)

                If v_txt_valor.Text <> "" Then
                    v_equ_equipo_Atributo = New equ_equipoAtributo(0, f_int_usuarioActual)
                    v_equ_equipo_Atributo.a_dat_fecha_ff = CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada
                    v_equ_equipo_Atributo.a_int_id_atributo = CInt(CType(v_fri_Fila.FindControl("lbl_id"), Label).Text)
                    v_equ_equipo_Atributo.a_int_id_equipo = a_int_idEquipo
                    v_equ_equipo_Atributo.a_str_equipoAtributo = CStr(Miscelanea.f_dbl_stringADouble(v_txt_valor.Text.Replace(",", ".")))
                    v_equ_equipo_Atributo.a_int_id_documento_ot = a_int_idOT
                    Me.lbl_mensaje.Text &= v_equ_equipo_Atributo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_equipo"), Nothing)
                End If
            Next
        End If
        ' The parent receives OnAceptar only when every write succeeded.
        If Me.lbl_mensaje.Text = "" Then
            'si no hay error entonces muestra el mensaje
            MyBase.OnAceptar(New CommandEventArgs("parametros", True))
        End If

    End Sub

    ''' <summary>
    ''' guarda los valores
    ''' </summary>
    Public Sub s_guardar_desdeReporte()

        'Inicializa el mensaje de error
        Me.lbl_mensaje.Text = ""

        ' Saves in the context of the programming's technical report. The meter reading updates
        ' the report's trace or registers a new one, otherwise only a state change is recorded,
        ' and then each filled variable is inserted or updated with the report's date.
        Dim v_int_idEstado As Integer = 0
        If Me.bus_estadoEquipo.ValorSeleccionado > 0 Then
            v_int_idEstado = Me.bus_estadoEquipo.ValorSeleccionado
        End If

        ' Visibility was set by s_mostrarHorometro, so a visible box means the equipment handles a
        ' meter.
        If Me.txt_horometro.Visible Then
            ' Requires a numeric reading and a date later than 1900; otherwise the verification
            ' message stops the save.
            If IsNumeric(Me.txt_horometro.Text) AndAlso CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada > CDate("1/1/1900") Then

                ' Looks for the newest non-movement trace of this report and equipment, so a
                ' reading that was already saved is updated rather than duplicated.
                Dim v_dtt_trazas As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & CInt(enu_tipoTraza.MovimientoOT) & " and id_reporteTecnico=" & CInt(Me.m_obj_programacion.a_int_id_reporteTecnico) & " and id_equipo=" & Me.a_int_idEquipo,
                                                                                   "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")
                ' An existing trace is updated in place as a Normal trace, using that trace's id
                ' and equipment.
                If v_dtt_trazas.Rows.Count > 0 AndAlso Me.txt_horometro.Text <> "" AndAlso CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada > CDate("1/1/1900") Then
                    Me.lbl_mensaje.Text = (Equipo.f_str_actualizarHorometro(CInt(v_dtt_trazas.Rows(0)("id_equipo")), CInt(v_dtt_trazas.Rows(0)("id")),
                                                                            CDbl(Me.txt_horometro.Text), CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada, f_int_usuarioActual, enu_tipoTraza.Normal,
                                                                            "", a_int_idOT, 0, v_int_idEstado))

                ElseIf Me.txt_horometro.Text <> "" AndAlso CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada <> CDate("01/01/0001 00:00") Then
                    ' Without a trace, the reading is registered through the programming with the
                    ' parsed meter value and the chosen state.
                    Me.lbl_mensaje.Text &= Reporte.f_str_registraHorometro(Me.m_obj_programacion, Me.a_int_idEquipo, Miscelanea.f_dbl_stringADouble(Me.txt_horometro.Text),
                                                                           CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada, f_int_usuarioActual, f_str_empresaActual("ort_programacion"),
                                                                           f_str_licencia(True), v_int_idEstado)
                End If
            Else
                ' Also reached when the date picker holds no date later than 1900.
                Me.lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion")
            End If

        Else
            'Obtiene la última trazabilidad de la ot para verificar si cambió el estado.
            Dim v_dtt_trazas As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & CInt(enu_tipoTraza.MovimientoOT) & " and id_reporteTecnico=" & CInt(Me.m_obj_programacion.a_int_id_reporteTecnico) & " and id_equipo=" & Me.a_int_idEquipo,
                                                                                     "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")

            ' Without a meter, a movement is registered only when the chosen state differs from
            ' the equipment's current one. For example, a current state of 2 and a chosen state of
            ' 3 record a trace carrying state 3 and the report id.
            Dim v_equ_equipo As New equ_equipo(Me.a_int_idEquipo, f_int_usuarioActual)
            If v_int_idEstado <> v_equ_equipo.a_int_id_estadoEquipo Then
                Dim v_equ_trazabilidad As New equ_trazabilidad(f_int_usuarioActual)

                v_equ_equipo.a_int_id_estadoEquipo = v_int_idEstado

                With v_equ_trazabilidad
                    .a_dat_fecha_ff = CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada
                    .a_int_id_equipo = v_equ_equipo.a_int_id
                    .a_int_id_estadoEquipo = v_int_idEstado
                    .a_int_id_reporteTecnico = Me.m_obj_programacion.a_int_id_reporteTecnico
                    .a_int_id_tipoTrazabilidad = 0
                End With

                Me.lbl_mensaje.Text = Equipo.f_str_regMovimiento(v_equ_trazabilidad, v_equ_equipo, f_str_licencia(True), f_str_empresaActual())
            End If

        End If

        If Me.lbl_mensaje.Text = "" Then
            'se obtiene todos los valores y se los guarda.
            Dim v_txt_valor As TextBox
            Dim v_equ_equipoAtributo As equ_equipoAtributo
            Dim v_fri_Fila As GridViewRow

            For Each v_fri_Fila In Me.grvAtributos.Rows
                v_txt_valor = CType(v_fri_Fila.FindControl("txt_valor"), TextBox)

                If v_txt_valor.Text <> "" Then
                    ' The hidden id loads any existing value record. An id of 0 leads to an
                    ' insert, and any other id to an update.
                    v_equ_equipoAtributo = New equ_equipoAtributo(CType(v_fri_Fila.FindControl("hid_id"), HiddenField).Value, f_int_usuarioActual)

                    ' The value date comes from the technical report, not from the date picker.
                    v_equ_equipoAtributo.a_dat_fecha_ff = Programacion.f_dat_fechaReporte(Me.m_obj_programacion.a_int_id_reporteTecnico)
                    v_equ_equipoAtributo.a_int_id_atributo = CInt(CType(v_fri_Fila.FindControl("lbl_id"), Label).Text)
                    v_equ_equipoAtributo.a_int_id_equipo = a_int_idEquipo
                    v_equ_equipoAtributo.a_int_id_reporteTecnico = Me.m_obj_programacion.a_int_id_reporteTecnico
                    ' The OT id is taken from the programming rather than from a_int_idOT.
                    v_equ_equipoAtributo.a_int_id_documento_ot = Me.m_obj_programacion.a_int_id_documento_ot
                    v_equ_equipoAtributo.a_str_equipoAtributo = CStr(Miscelanea.f_dbl_stringADouble(v_txt_valor.Text.Replace(",", ".")))

                    If v_equ_equipoAtributo.a_int_id = 0 Then
                        Me.lbl_mensaje.Text &= v_equ_equipoAtributo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_equipo"), Nothing)
                    Else
                        Me.lbl_mensaje.Text &= v_equ_equipoAtributo.f_strActualizar(Nothing)
                    End If
                End If
            Next
        End If
        'Actualizamos los datos.
        If Me.lbl_mensaje.Text = "" Then
            ' Reinitializes with the same ids so the meter, state and grid show what was just
            ' stored.
            s_inicializar(Me.m_obj_programacion.a_int_id, Me.a_int_idEquipo, Me.a_int_idOT)
        End If

    End Sub

    ''' <summary>
    ''' Saves in the context of the OT. It mirrors the report path, but finds traces by OT document,
    ''' records a new reading as a CambioContador trace, and ties the variable values to the OT with
    ''' report id 0.
    ''' </summary>
    Public Sub s_guardarDesdeOT()
        ' Loaded with user -1. Its id is given to every saved value and its equipment is used when
        ' reinitializing.
        Dim v_ot_documento As New doc_documento_ot(Me.a_int_idOT, -1)

        'Inicializa el mensaje de error
        Me.lbl_mensaje.Text = ""

        Dim v_int_idEstado As Integer = 0
        If Me.bus_estadoEquipo.ValorSeleccionado > 0 Then
            v_int_idEstado = Me.bus_estadoEquipo.ValorSeleccionado
        End If

        If Me.txt_horometro.Visible Then

            If IsNumeric(Me.txt_horometro.Text) AndAlso CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada > CDate("1/1/1900") Then


                ' The newest non-movement trace for this equipment within this OT decides between
                ' an update and a new reading.
                Dim v_dtt_trazas As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & CInt(enu_tipoTraza.MovimientoOT) & " and id_equipo=" & a_int_idEquipo & " and id_documento=" & a_int_idOT,
                                                                                   "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")

                If v_dtt_trazas.Rows.Count > 0 AndAlso Me.txt_horometro.Text <> "" AndAlso CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada > CDate("1/1/1900") Then

                    ' An existing trace is updated as a Normal trace, keeping its id.
                    Me.lbl_mensaje.Text = (Equipo.f_str_actualizarHorometro(CInt(v_dtt_trazas.Rows(0)("id_equipo")), CInt(v_dtt_trazas.Rows(0)("id")),
                                                                            CDbl(Me.txt_horometro.Text), CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada, f_int_usuarioActual, enu_tipoTraza.Normal,
                                                                            "", a_int_idOT, 0, v_int_idEstado))
                ElseIf Me.txt_horometro.Text <> "" AndAlso CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada <> CDate("01/01/0001 00:00") Then
                    ' With no trace, a new CambioContador trace is written with trace id 0.
                    Me.lbl_mensaje.Text = (Equipo.f_str_actualizarHorometro(Me.a_int_idEquipo, 0,
                                                                            CDbl(Me.txt_horometro.Text), CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada, f_int_usuarioActual, enu_tipoTraza.CambioContador,
                                                                            "", a_int_idOT, 0, v_int_idEstado))
                End If
            Else
                Me.lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion")
            End If
        Else
            'Obtiene la última trazabilidad de la ot para verificar si cambió el estado.
            Dim v_dtt_trazas As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & CInt(enu_tipoTraza.MovimientoOT) & " and id_equipo=" & Me.a_int_idEquipo,
                                                                                     "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")


            Dim v_equ_equipo As New equ_equipo(Me.a_int_idEquipo, f_int_usuarioActual)
            ' As in the report path, a movement is recorded only when the chosen state differs
            ' from the equipment's current state.
            If v_int_idEstado <> v_equ_equipo.a_int_id_estadoEquipo Then
                Dim v_equ_trazabilidad As New equ_trazabilidad(f_int_usuarioActual)

                v_equ_equipo.a_int_id_estadoEquipo = v_int_idEstado

                With v_equ_trazabilidad
                    .a_dat_fecha_ff = CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada
                    .a_int_id_equipo = v_equ_equipo.a_int_id
                    .a_int_id_estadoEquipo = v_int_idEstado
                    .a_int_id_reporteTecnico = Me.m_obj_programacion.a_int_id_reporteTecnico
                    .a_int_id_tipoTrazabilidad = 0
                End With

                Me.lbl_mensaje.Text = Equipo.f_str_regMovimiento(v_equ_trazabilidad, v_equ_equipo, f_str_licencia(True), f_str_empresaActual())
            End If

        End If

        If Me.lbl_mensaje.Text = "" Then
            'se obtiene todos los valores y se los guarda.
            Dim v_txt_valor As TextBox
            Dim v_equ_equipoAtributo As equ_equipoAtributo
            Dim v_fri_Fila As GridViewRow

            For Each v_fri_Fila In Me.grvAtributos.Rows
                v_txt_valor = CType(v_fri_Fila.FindControl("txt_valor"), TextBox)

                If v_txt_valor.Text <> "" Then
                    ' An existing record found through hid_id is updated, and a record with id 0
                    ' is inserted.
                    v_equ_equipoAtributo = New equ_equipoAtributo(CType(v_fri_Fila.FindControl("hid_id"), HiddenField).Value, f_int_usuarioActual)

                    ' Unlike the report path, the date comes from the date picker.
                    v_equ_equipoAtributo.a_dat_fecha_ff = CType(Me.fec_fecha, fechaAvanzada).FechaSeleccionada
                    v_equ_equipoAtributo.a_int_id_atributo = CInt(CType(v_fri_Fila.FindControl("lbl_id"), Label).Text)
                    v_equ_equipoAtributo.a_int_id_equipo = a_int_idEquipo
                    ' A report id of 0 ties the value only to the OT.
                    v_equ_equipoAtributo.a_int_id_reporteTecnico = 0
                    v_equ_equipoAtributo.a_int_id_documento_ot = v_ot_documento.a_int_id
                    v_equ_equipoAtributo.a_str_equipoAtributo = CStr(Miscelanea.f_dbl_stringADouble(v_txt_valor.Text.Replace(",", ".")))

                    If v_equ_equipoAtributo.a_int_id = 0 Then
                        Me.lbl_mensaje.Text &= v_equ_equipoAtributo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_equipo"), Nothing)
                    Else
                        Me.lbl_mensaje.Text &= v_equ_equipoAtributo.f_strActualizar(Nothing)
                    End If
                End If
            Next
        End If
        'Actualizamos los datos.
        If Me.lbl_mensaje.Text = "" Then
            ' The equipment id is read again from the OT document. If bus_equipo had switched to
            ' another equipment, the screen returns to the OT's own equipment.
            s_inicializar(Me.m_obj_programacion.a_int_id, New doc_documento_ot(Me.a_int_idOT, -1).a_int_id_equipo, Me.a_int_idOT)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' hace el binding de los atributos
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        ' Only a positive selection changes the equipment. It is stored in ViewState, the grid and
        ' meter are rebound for it, and the old message is cleared.
        If bus_equipo.ValorSeleccionado > 0 Then
            a_int_idEquipo = bus_equipo.ValorSeleccionado
            s_enlazarAtributos()
            lbl_mensaje.Text = ""
        End If
    End Sub
End Class
