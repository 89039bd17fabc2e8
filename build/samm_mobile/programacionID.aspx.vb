Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web


Partial Class mob_app_edProgramacion
    Inherits FormularioMobile

#Region "SUB"
    ''' <summary>
    ''' Fills the captions from resource files, then fills and preselects the date and time lists.
    ''' Page_Load calls it only on the first request, because on a postback the lists keep their
    ''' items through view state and filling them again would add duplicates.
    ''' </summary>
    Private Sub s_inicializarControles()
        Me.HyperLink1.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        Me.HyperLink2.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")

        lbl_ot.Text = Resources.res_metadata.doc_documento_documento
        lbl_cliente.Text = Resources.res_metadata.ter_tercero_tercero
        lbl_tecnico.Text = Resources.res_metadata.ort_programacion_id_usuario
        lbl_comentario.Text = Resources.res_metadata.ort_programacion_comentario
        lbl_fecha.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "fecha") & ":"
        lbl_duracion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ort_programacion_duracion") & ":"


        s_cargarDrops()

    End Sub

    ''' <summary>
    ''' Fills the date and time lists and preselects a start and an end time. With no "id" in the
    ''' query string the page starts at the current time with a one-hour length; with an id it
    ''' starts from that stored programming record.
    ''' </summary>
    Sub s_cargarDrops()
        Dim v_dat_fechaAct As DateTime = Now
        Dim v_dbl_duracion As Double = 1
        ' In VB a missing query value (Nothing) compares equal to "", so a missing id and an empty
        ' id both take the Else branch.
        If Request.QueryString("id") <> "" Then


            Dim v_obj_prog As New ort_programacion(Request.QueryString("id"), -1)
            v_dat_fechaAct = v_obj_prog.a_dat_desde_fh
            v_dbl_duracion = v_obj_prog.a_dbl_duracion
            Dim v_obj_usu As New seg_usuario(v_obj_prog.a_int_id_usuario, 1)
            Dim v_obj_doc As New doc_documento(v_obj_prog.a_int_id_documento_ot, 1)
            Dim v_obj_cli As New ter_tercero(v_obj_doc.a_int_id_tercero_cliente, 1)

            ' The document, technician and client are shown as read-only labels and are
            ' HTML-encoded before display; only the comment can be edited.
            lbl_ot_.Text = Server.HtmlEncode(v_obj_doc.a_str_prefijo) & " - " & v_obj_doc.a_int_documento_numero
            lbl_tecnico_.Text = Server.HtmlEncode(v_obj_usu.a_str_nombre)
            lbl_cliente_.Text = Server.HtmlEncode(v_obj_cli.a_str_tercero)
            txt_comentario.Text = v_obj_prog.a_str_comentario


            ' The back link returns to the day view for the record's date and the technician's
            ' group.
            Me.HyperLink2.NavigateUrl = "programacionXdia.aspx?fec=" & v_dat_fechaAct.Date & "&gr=" & v_obj_usu.a_int_id_grupo

        Else
            Me.HyperLink2.NavigateUrl = "programacionXdia.aspx?fec=" & Now.Date
        End If

        'DROP AÑO
        With drpAno
            ' The year list always has last year and this year; the record's own year is added
            ' only when it is neither, so an older or later record can still be selected.
            .Items.Add(New ListItem(Now.Year - 1, Now.Year - 1))
            .Items.Add(New ListItem(Now.Year, Now.Year))
            If .Items.FindByText(v_dat_fechaAct.Year) Is Nothing Then
                .Items.Add(New ListItem(v_dat_fechaAct.Year, v_dat_fechaAct.Year))
            End If
        End With
        ' The list items are created from integers, so the year is matched by its text form, for
        ' example "2024".
        drpAno.Items.FindByText(v_dat_fechaAct.Year).Selected = True

        'DROP DIA
        With drpDia
            Dim v_int_cont As Integer
            ' All 31 days are listed whatever the month; s_programarTecnicos refuses a day the
            ' chosen month does not have.
            For v_int_cont = 1 To 31
                .Items.Add(New ListItem(v_int_cont, v_int_cont))
            Next
        End With
        ' Items are 1-based day numbers, so day 31 is index 30.
        drpDia.Items(v_dat_fechaAct.Day - 1).Selected = True

        'DROP MES
        For v_int_cont As Integer = 1 To 12
            ' Only the month name is used from these dates, built from the current culture's
            ' "MMMM" format; the item value is the month number 1 to 12.
            drpMes.Items.Add(New ListItem(Format(New DateTime(2007, v_int_cont, 1), "MMMM"), v_int_cont))
        Next
        drpMes.Items(v_dat_fechaAct.Month - 1).Selected = True

        'DROP HORA Y HORA2
        With drpHora
            For v_int_cont As Integer = 0 To 23
                .Items.Add(New ListItem(v_int_cont, v_int_cont))
                drpHora2.Items.Add(New ListItem(v_int_cont, v_int_cont))
            Next
        End With
        ' The hour items are 0 to 23, so an hour is also its own index.
        drpHora.Items(v_dat_fechaAct.Hour).Selected = True
        If Me.Request.QueryString("fin") <> "" Then
            ' A "fin" value such as "14:47" gives index 14. Only the part before the colon is used
            ' here.
            drpHora2.Items(Me.Request.QueryString("fin").Split(":")(0)).Selected = True
        Else
            ' The end time is the start plus the duration. For 10:40 with 1.5 hours the end is
            ' 12:10, which selects hour 12. An end past midnight wraps to an early hour, and the
            ' later validation builds both times on the same day and refuses it.
            drpHora2.Items(v_dat_fechaAct.AddHours(v_dbl_duracion).Hour).Selected = True
        End If

        'DROP MINUTO Y MINUTO2
        With drpMinuto
            For v_int_cont As Integer = 0 To 59
                ' Only minutes that are multiples of five are offered: 00, 05 and so on up to 55.
                If v_int_cont Mod 5 = 0 Then
                    .Items.Add(New ListItem(Format(v_int_cont, "00"), v_int_cont))
                    drpMinuto2.Items.Add(New ListItem(Format(v_int_cont, "00"), v_int_cont))
                End If
            Next
        End With
        ' The minute is rounded down to the five-minute step so that an item exists. For example,
        ' 37 becomes 35.
        drpMinuto.Items.FindByValue(v_dat_fechaAct.Minute - (v_dat_fechaAct.Minute Mod 5)).Selected = True
        If Me.Request.QueryString("fin") <> "" Then
            ' The minute part of "fin" is rounded down in the same way: "14:47" selects 45.
            drpMinuto2.Items.FindByValue(Me.Request.QueryString("fin").Split(":")(1) - (Me.Request.QueryString("fin").Split(":")(1) Mod 5)).Selected = True
        Else
            drpMinuto2.Items.FindByValue(v_dat_fechaAct.AddHours(v_dbl_duracion).Minute - (v_dat_fechaAct.AddHours(v_dbl_duracion).Minute Mod 5)).Selected = True
        End If

    End Sub

#Region "Acciones"
    ''' <summary>
    ''' lbl_mensaje works as the error flag: any text left by s_programarTecnicos keeps the user on
    ''' the page to read it, and an empty label means the save succeeded.
    ''' </summary>
    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Me.lbl_mensaje.Text = ""
        s_programarTecnicos()

        If Me.lbl_mensaje.Text = "" Then

            Response.Redirect("programacion.aspx")
        End If
    End Sub


#End Region

#Region "Programación"
    ''' <summary>
    ''' Saves the edited start time, end time and comment for the record named by the "id" query
    ''' value. It reports failures only through lbl_mensaje.
    ''' </summary>
    Private Sub s_programarTecnicos()
        '3. Obtener campos del formulario
        ' A day the month does not have (31 February) is refused before any date is built.
        If CInt(drpDia.SelectedValue) > Date.DaysInMonth(CInt(drpAno.SelectedValue), CInt(drpMes.SelectedValue)) Then
            Me.lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
            Exit Sub
        End If
        ' The stored record is reloaded so its old start date, technician, OT and type can be
        ' compared and reused.
        Dim v_obj_prog As New ort_programacion(Request.QueryString("id"), -1)
        ' Both helpers write fechaInvalida into lbl_mensaje when the end is not after the start.
        ' That makes the check below skip the save.
        Dim v_dat_desde_fh As DateTime = f_dat_fechaIni()
        Dim v_dbl_duracion As Double = f_dbl_duracion()

        '5. programar tecnicos
        If lbl_mensaje.Text = "" Then
            Dim v_int_res As Integer
            'verificar si se debe borrar el reporte tecnico o si es una prog de soporte            
            If v_obj_prog.a_dat_desde_fh.Date >= v_dat_desde_fh.Date Then
                ' The new start is on the same day as the stored start or earlier, so the record
                ' is edited in place. It keeps its technician and takes the new start, duration
                ' and comment.
                v_int_res = programacion.f_str_editarProgramacion(Request.QueryString("id"), v_obj_prog.a_int_id_usuario, v_dat_desde_fh, v_dbl_duracion, txt_comentario.Text, _
                            web.f_int_usuarioActual, web.f_str_licencia(True), web.f_str_empresaActual("ort_programacion"), System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"), "")
                ' A result of 0 means success; any other value is the id of the programming that
                ' clashes and is passed on to build the message.
                If v_int_res = 0 Then
                    Me.lbl_mensaje.Text = ""
                Else
                    Me.lbl_mensaje.Text += f_str_MensajeCruceProgramacion(v_int_res)

                End If

            Else

                ' The new start falls on a later day. The old record is kept under type 4 with its
                ' programming link cleared, and a new programming is added for the same OT and
                ' technician. The original type is saved so it can be put back.
                Dim v_int_idTipoProg As Integer = v_obj_prog.a_int_id_tipoProgramacion
                v_obj_prog.a_int_id_tipoProgramacion = 4
                v_obj_prog.a_int_id_programacion = 0
                ' Whatever text f_strActualizar returns is appended, but a successful add below
                ' clears the label again.
                Me.lbl_mensaje.Text += v_obj_prog.f_strActualizar(Nothing)


                'agregar programacion
                v_int_res = programacion.f_bln_agregarProgramacionUnitaria(v_obj_prog.a_int_id_documento_ot, v_obj_prog.a_int_id_usuario, v_dat_desde_fh, v_dbl_duracion, "", _
                                                        "APL", web.f_int_usuarioActual, web.f_str_licencia(True), web.f_str_empresaActual("ort_programacion"), _
                                                        System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/"), "")
                If v_int_res = 0 Then
                    Me.lbl_mensaje.Text = ""
                Else
                    'si hay cruce se debe reversar el cambio 
                    v_obj_prog.a_int_id_tipoProgramacion = v_int_idTipoProg
                    ' When the add clashes, the old record gets its original type back and is
                    ' saved again. The clash details are then appended.
                    Me.lbl_mensaje.Text += v_obj_prog.f_strActualizar(Nothing)
                    Me.lbl_mensaje.Text += f_str_MensajeCruceProgramacion(v_int_res)
                End If
            End If
        End If
    End Sub

#End Region

#Region "validaciones"

    ''' <summary>
    ''' Builds the start and end from the lists, both on the chosen date. It returns the start only
    ''' when the end is later; otherwise it sets the error text and returns the default Date, which
    ''' the caller never uses because it checks lbl_mensaje first.
    ''' </summary>
    Private Function f_dat_fechaIni() As Date
        Dim v_dat_fechaIni As Date
        Dim v_dat_inicio As New DateTime(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        v_dat_inicio = v_dat_inicio.AddHours(drpHora.SelectedValue)
        v_dat_inicio = v_dat_inicio.AddMinutes(drpMinuto.SelectedValue)
        Dim v_dat_fin As New DateTime(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        v_dat_fin = v_dat_fin.AddHours(drpHora2.SelectedValue)
        v_dat_fin = v_dat_fin.AddMinutes(drpMinuto2.SelectedValue)

        If v_dat_fin > v_dat_inicio Then
            v_dat_fechaIni = v_dat_inicio
        Else
            'Editar error
            Me.lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
        End If
        Return v_dat_fechaIni
    End Function

    ''' <summary>
    ''' Returns the length in hours from the same start and end as f_dat_fechaIni. For example,
    ''' 10:00 to 11:30 is 90 minutes, which gives 1.5. When the end is not later it returns 0 and
    ''' sets the error text.
    ''' </summary>
    Private Function f_dbl_duracion() As Double
        Dim v_dbl_duracion As Double = 0
        Dim v_dat_inicio As New DateTime(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        v_dat_inicio = v_dat_inicio.AddHours(drpHora.SelectedValue)
        v_dat_inicio = v_dat_inicio.AddMinutes(drpMinuto.SelectedValue)
        Dim v_dat_fin As New DateTime(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        v_dat_fin = v_dat_fin.AddHours(drpHora2.SelectedValue)
        v_dat_fin = v_dat_fin.AddMinutes(drpMinuto2.SelectedValue)

        If v_dat_fin > v_dat_inicio Then
            Dim v_dbl_duracionMinutos As Double = DateDiff(DateInterval.Minute, v_dat_inicio, v_dat_fin)
            v_dbl_duracion = v_dbl_duracionMinutos / 60
        Else
            'Editar error
            Me.lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
        End If
        Return v_dbl_duracion
    End Function

#End Region

    ''' <summary>
    ''' Builds an HTML message joined with &lt;br/&gt; about the clashing programming whose id is
    ''' given. The message holds the technician, the time range, the related availability reason
    ''' when the clash links to another programming, and the works and OT. Text taken from records
    ''' is HTML-encoded because the label renders the markup.
    ''' </summary>
    Private Function f_str_MensajeCruceProgramacion(ByVal p_int_idProg As Integer) As String
        Dim v_str_mensaje As String = ""

        Dim v_int_idProg As Integer = p_int_idProg

        Dim v_obj_programacion As New ort_programacion(v_int_idProg, 0)
        Dim v_obj_usuario As New seg_usuario(v_obj_programacion.a_int_id_usuario, 0)
        Dim v_obj_reporteTecnico As New ort_reporteTecnico(v_obj_programacion.a_int_id_reporteTecnico, 0)
        Dim v_obj_doc As New doc_documento(v_obj_programacion.a_int_id_documento_ot, 0)


        'Información del técnico
        v_str_mensaje &= Resources.res_mensajes.cruzaHorarioTecnico & "<br/>"
        v_str_mensaje &= Resources.res_metadata.seg_usuario_nombre & ": " & Server.HtmlEncode(v_obj_usuario.a_str_nombre) & "<br/>"
        ' The range end is computed as the start plus the stored duration in hours.
        v_str_mensaje &= Resources.res_metadata.ort_programacion_desde_fh & ": " & v_obj_programacion.a_dat_desde_fh & " - " & _
                v_obj_programacion.a_dat_desde_fh.AddHours(v_obj_programacion.a_dbl_duracion) & "<br/>"
        If v_obj_programacion.a_int_id_programacion > 0 Then
            Dim v_obj_programacionProg As New ort_programacion(v_obj_programacion.a_int_id_programacion, 0)
            v_str_mensaje &= web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "motivoDisponibilidad") & Server.HtmlEncode(v_obj_programacionProg.a_str_programacion) & "<br/>"
        End If

        'Información del soporte

        If v_obj_programacion.a_int_id_tipoProgramacion = 6 Then
            ' For type 6 the works text comes from the linked technical report; for any other type
            ' it comes from the programming's own text.
            v_str_mensaje &= Resources.res_metadata.ort_reportetecnico_trabajos & ": " & Server.HtmlEncode(v_obj_reporteTecnico.a_str_trabajos) & "<br/>"
        Else
            v_str_mensaje &= Resources.res_metadata.ort_reportetecnico_trabajos & ": " & Server.HtmlEncode(v_obj_programacion.a_str_programacion) & "<br/>"
        End If

        ' The OT line appears only when the clash is tied to a document.
        If v_obj_programacion.a_int_id_documento_ot > 0 Then
            v_str_mensaje &= Resources.res_metadata.doc_documento_documento & ": " & Server.HtmlEncode(v_obj_doc.a_str_prefijo) & " - " & v_obj_doc.a_int_documento_numero & "<br/>"
        End If

        Return v_str_mensaje
    End Function

#End Region

#Region "PAGE EVENTS"
    ''' <summary>
    ''' Evento "Load" del formulario.
    ''' </summary>
    ''' <param name="sender">Objeto que origina el evento.</param>
    ''' <param name="e">Argumentos del evento.</param>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Controls are set up once, on the first request only.
        If Not IsPostBack Then
            s_inicializarControles()
        End If


    End Sub

#End Region

End Class
