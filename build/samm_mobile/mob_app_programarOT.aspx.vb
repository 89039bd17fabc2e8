Imports capadatos.samm_datos
Imports samm_web.web
Imports reportes.Documentos
Imports samm_logica
Imports System.Web
Imports System.Web.UI.WebControls
Imports Resources

Partial Class mob_app_programarOT
    Inherits FormularioMobile

    ''' <summary>
    ''' On first load only, the labels and the scheduling form are filled when the "ot" query value
    ''' is numeric, and the back link is chosen. Postbacks skip all of this, so the dropdowns and
    ''' technician list keep their state from the previous request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
            'Cargar controles
            If Not Request.QueryString("ot") = "" Then
                If IsNumeric(Request.QueryString("ot")) Then
                    s_cargarcontroles()
                End If

            End If

            ' The back link goes to the daily schedule when a start date "ini" came in. Otherwise
            ' it goes to the work order when "r" or "ot" is present, and to the work order list
            ' when neither is. Both the "r" and "ot" branches build the link from the "ot" value.
            If Not Request.QueryString("ini") = "" Then
                Dim l_dat_fechaINI As Date
                l_dat_fechaINI = Request.QueryString("ini")
                ' The date is formatted as dd/MM/yyyy so that programacionXdia receives it in a
                ' fixed day-first form.
                HyperLink2.NavigateUrl = "programacionXdia.aspx?fec=" & Format(l_dat_fechaINI, "dd/MM/yyyy")
            Else
                If Not Request.QueryString("r") = "" Then
                    HyperLink2.NavigateUrl = "OT.aspx?id=" & Request.QueryString("ot")
                Else
                    If Not Request.QueryString("ot") = "" Then
                        HyperLink2.NavigateUrl = "OT.aspx?id=" & Request.QueryString("ot")
                    Else
                        HyperLink2.NavigateUrl = "ots.aspx"
                    End If
                End If

            End If


        End If
    End Sub

    ''' <summary>
    ''' Sets the captions from the mobile label resource file, adding a trailing colon to the field
    ''' captions. Group, cargo and name captions come from res_metadata instead.
    ''' </summary>
    Private Sub s_inicializarControles()
        HyperLink1.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        HyperLink2.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        lbl_otT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ot_Abreviado") & ":"
        lbl_clienteT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") & ":"
        lbl_equipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "equ_equipo_equipo") & ":"
        lbl_fecha.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "fecha") & ":"
        lbl_duracion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ort_programacion_duracion") & ":"
        'labels que provienen de res_metadata
        lbl_grupo.Text = res_metadata.seg_grupo_grupo
        lbl_cargo.Text = res_metadata.seg_cargo_cargo
        lbl_nombre.Text = res_metadata.seg_usuario_nombre
    End Sub

    ''' <summary>
    ''' Fills the form only when the query by id returns exactly one work order. The accept button's
    ''' visibility is set whether or not the order was found, so a user without the "crear"
    ''' permission on ort_programacion never sees it.
    ''' </summary>
    Public Sub s_cargarcontroles()
        Dim obj_dtt As DataTable
        Dim l_int_idOT As Integer
        Integer.TryParse(Request.QueryString("ot"), l_int_idOT)
        ' A non-numeric "ot" leaves the id at 0 after TryParse, so the filter becomes "id=0".
        obj_dtt = doc_documento_ot.f_dttdoc_documento_otes("id=" & l_int_idOT, "", "", "")

        'Si se encuentra la ot cargar los datos
        If obj_dtt.Rows.Count = 1 Then
            lblOT.Text = obj_dtt.Rows(0).Item("doc_documento_ot_doc_subtipodocumento_prefijo") & "-" & obj_dtt.Rows(0).Item("doc_documento_ot_documento_numero")
            lblEquipo.Text = obj_dtt.Rows(0).Item("equ_equipo_equipo").ToString
            lblCliente.Text = obj_dtt.Rows(0).Item("doc_documento_ot_ter_tercero_cliente_tercero")
            s_cargarDrops()
            'Cargar Drops
            s_bindCargo()
            Dim usuario As New seg_usuario(f_int_usuarioActual, -1)
            ' The current user's group is passed so the technician list starts filtered to that
            ' group.
            s_bindGrupo(usuario.a_int_id_grupo)
        End If
        Dim seg As New Seguridad()
        seg.s_setPermisos(f_str_rolActual)
        btnAceptar.Visible = seg.f_bln_tienePermiso("ort_programacion", "crear")
    End Sub

    ''' <summary>
    ''' Presets the date and time dropdowns from the "ini" query value, or from the current time
    ''' when it is absent. The end time comes from "fin" (read as H:mm), or defaults to one hour
    ''' after the start.
    ''' </summary>
    Public Sub s_cargarDrops()
        'fecha y hora de inicio
        Dim dat_fechaini As Date
        If Not Request.QueryString("ini") = "" Then
            dat_fechaini = Request.QueryString("ini")
        Else
            dat_fechaini = Now
        End If

        Dim l_int_aux, l_int_aux2, l_int_aux3 As Integer

        'Año Actual y el anterior
        With drpAno
            .Items.Add(New ListItem(Now.Year - 1, Now.Year - 1))
            .Items.Add(New ListItem(Now.Year, Now.Year))
            ' The start year is added only if it is neither last year nor this year, so the
            ' FindByText on the next line always finds an item.
            If .Items.FindByText(dat_fechaini.Year) Is Nothing Then .Items.Add(New ListItem(dat_fechaini.Year, dat_fechaini.Year))
        End With
        drpAno.Items.FindByText(dat_fechaini.Year).Selected = True

        'Dias del mes
        With drpDia
            For l_int_aux = 1 To 31
                .Items.Add(New ListItem(l_int_aux, l_int_aux))
            Next
        End With
        ' Items are 1 to 31 in order, so index Day - 1 selects the matching day. Month and hour
        ' selection below work the same way by index.
        drpDia.Items(dat_fechaini.Day - 1).Selected = True

        'Meses
        For l_int_aux = 1 To 12
            ' The year 2007 only supplies a valid date whose "MMMM" format gives the month name in
            ' the current culture. The value stored is the month number.
            drpMes.Items.Add(New ListItem(Format(New Date(2007, l_int_aux, 1), "MMMM"), l_int_aux))
        Next
        drpMes.Items(dat_fechaini.Month - 1).Selected = True

        'Hora
        For l_int_aux = 0 To 23
            drpHora.Items.Add(New ListItem(l_int_aux, l_int_aux))
            drpHora2.Items.Add(New ListItem(l_int_aux, l_int_aux))
        Next
        drpHora.Items(dat_fechaini.Hour).Selected = True
        If Not Request.QueryString("fin") = "" Then
            ' The hour part of "fin" is used directly as an index, which works because the hour
            ' items run from 0 to 23 at indexes 0 to 23.
            drpHora2.Items(Request.QueryString("fin").Split(":")(0)).Selected = True
        Else
            ' With no "fin", the end hour is one after the start, capped at 23. For example, a
            ' start at 14:37 gives 15.
            drpHora2.Items(Math.Min(dat_fechaini.Hour + 1, 23)).Selected = True
        End If

        'Minutos
        With drpMinuto
            For l_int_aux3 = 0 To 59
                If l_int_aux3 Mod 5 = 0 Then
                    .Items.Add(New ListItem(Format(l_int_aux3, "00"), l_int_aux3))
                    drpMinuto2.Items.Add(New ListItem(Format(l_int_aux3, "00"), l_int_aux3))
                End If
            Next

            ' Only multiples of 5 exist, so the start minute is rounded down. For example, 37
            ' becomes 35.
            .Items.FindByValue(dat_fechaini.Minute - dat_fechaini.Minute Mod 5).Selected = True
        End With

        If Not Request.QueryString("fin") = "" Then
            Dim l_dbl_minutoFin As Double = CDbl(Request.QueryString("fin").Split(":")(1))
            drpMinuto2.Items.FindByValue(l_dbl_minutoFin - l_dbl_minutoFin Mod 5).Selected = True
        ElseIf dat_fechaini.Hour = 23 Then
            ' When the start hour is 23, the capped end hour is also 23, so the end minute is
            ' pushed to 55 to keep the end after the start.
            drpMinuto2.Items.FindByValue("55").Selected = True
        Else
            ' The end minute matches the rounded start minute, giving a one-hour default. For
            ' example, 14:37 gives 14:35 to 15:35.
            drpMinuto2.Items.FindByValue(dat_fechaini.Minute - dat_fechaini.Minute Mod 5).Selected = True
        End If

    End Sub

    Protected Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' The message must be cleared first because s_programarTecnicos treats an empty
        ' lbl_mensaje as "all validations passed".
        lbl_mensaje.Text = ""
        s_programarTecnicos()
    End Sub
    Private Sub s_bindCargo()
        Dim l_dtt_cargos As DataTable = seg_cargo.f_dttseg_cargos("estecnico=1", "cargo", "id,cargo", f_str_empresaActual("seg_cargo"))
        drp_cargo.DataSource = l_dtt_cargos
        drp_cargo.DataTextField = "cargo"
        drp_cargo.DataValueField = "id"
        drp_cargo.DataBind()
        ' The placeholder has value 0 and is added after binding, so it appears last. The filter
        ' treats 0 as "no cargo condition".
        drp_cargo.Items.Add(New ListItem("-seleccione-", "0"))
        drp_cargo.SelectedValue = "0"
    End Sub

    Private Sub s_bindGrupo(p_int_grupoUsuarioActual As Integer)
        Dim l_dtt_grupos As DataTable = seg_grupo.f_dttseg_grupos("", "", "id,grupo", f_str_empresaActual("seg_grupo"))
        drp_grupo.DataSource = l_dtt_grupos
        drp_grupo.DataTextField = "grupo"
        drp_grupo.DataValueField = "id"
        drp_grupo.DataBind()
        drp_grupo.Items.Add(New ListItem("-seleccione-", "0"))
        ' The user's own group is preselected only on first load and only for a positive group id.
        ' In every other case the placeholder is selected and technicians are listed without a
        ' group filter.
        If Not Page.IsPostBack And p_int_grupoUsuarioActual > 0 Then
            drp_grupo.SelectedValue = p_int_grupoUsuarioActual
            s_bindTecnico(f_str_filtroTec())
        Else
            drp_grupo.SelectedValue = "0"
            s_bindTecnico("")
        End If
    End Sub

    Private Sub s_bindTecnico(p_str_filtro As String)
        ' A non-empty filter gets " and " appended so the technician condition can follow. For
        ' example, "1=1 and id_grupo=3" becomes "1=1 and id_grupo=3 and  seg_cargo_estecnico=1".
        If Not p_str_filtro = "" Then p_str_filtro = p_str_filtro & " and "
        Dim l_dtt_usuarios As DataTable = seg_usuario.f_dttseg_usuarios(p_str_filtro & " seg_cargo_estecnico=1", "nombre", "id,nombre", f_str_empresaActual("seg_usuario"))
        cbl_tecnicos.DataSource = l_dtt_usuarios
        cbl_tecnicos.DataTextField = "nombre"
        cbl_tecnicos.DataValueField = "id"
        cbl_tecnicos.DataBind()
    End Sub

    ''' <summary>
    ''' Rebinding the technician list clears any checkboxes the user had ticked before searching.
    ''' </summary>
    Protected Sub btn_buscar_Click(sender As Object, e As EventArgs) Handles btn_buscar.Click
        s_bindTecnico(f_str_filtroTec())
    End Sub

    Private Function f_str_filtroTec() As String
        ' Starting from "1=1" lets each optional condition be appended with " and " without
        ' special handling for the first one.
        Dim l_str_filtro As String = "1=1"
        If Not drp_grupo.SelectedValue = "" Then
            If CType(drp_grupo.SelectedValue, Integer) > 0 Then
                l_str_filtro = l_str_filtro & " and id_grupo=" & drp_grupo.SelectedValue
            End If
        End If
        If Not drp_cargo.SelectedValue = "" Then
            If CType(drp_cargo.SelectedValue, Integer) > 0 Then
                l_str_filtro = l_str_filtro & " and id_cargo=" & drp_cargo.SelectedValue
            End If
        End If
        If Not txt_nombre.Text = "" Then
            ' Single quotes in the typed name are doubled so the text stays inside the LIKE
            ' literal.
            l_str_filtro = l_str_filtro & " and nombre like '%" & txt_nombre.Text.Replace("'", "''") & "%'"
        End If
        Return l_str_filtro
    End Function

    Private Sub s_programarTecnicos()
        ' A day the month does not have (31 February) is refused before any date is built.
        If CInt(drpDia.SelectedValue) > Date.DaysInMonth(CInt(drpAno.SelectedValue), CInt(drpMes.SelectedValue)) Then
            lbl_mensaje.Text = res_mensajes.fechaInvalida
            Exit Sub
        End If
        ' Each helper writes its own error into lbl_mensaje instead of throwing. The check that
        ' follows therefore decides whether the save runs.
        Dim l_srt_tecnicos As String = f_str_tecnicosSeleccionados()
        Dim l_dat_fechaIni As Date = f_dat_fechaIni()
        Dim l_dbl_duracionProg As Double = f_dbl_duracion()

        If lbl_mensaje.Text = "" Then

            ' The helpers are called again here and return the same values as above. A return of 0
            ' means the schedule was saved; any other value is the id of the existing schedule it
            ' clashes with.
            Dim l_int_idProgramacionError As Integer = Programacion.f_bln_agregarProgramacionUnitaria(CInt(Request.QueryString("ot")), f_str_tecnicosSeleccionados(), f_dat_fechaIni(), f_dbl_duracion(), "", "PRO", f_int_usuarioActual, f_str_licencia(True), f_str_empresaActual("ort_programacion"), HttpContext.Current.Server.MapPath("../../archivos/temp/"), "")
            If l_int_idProgramacionError = 0 Then
                'Esto significa que la programacion se ha creado satisfact.
                lbl_mensaje.Text = res_mensajes.actualizacionSatisfactoria
            Else
                'Esto significa que esta programacion cruzó con otra, lbl_mensaje.text debe ser detallado.
                lbl_mensaje.Text &= f_str_MensajeCruceProgramacion(l_int_idProgramacionError)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of the checked technician ids, such as "4,9,12". The leading
    ''' comma from the first append is removed with Substring(1).
    ''' </summary>
    Private Function f_str_tecnicosSeleccionados() As String
        Dim l_str_tecnicoSeleccionados As String = ""
        Dim l_item_tecnico As ListItem
        For Each l_item_tecnico In cbl_tecnicos.Items()
            If l_item_tecnico.Selected Then
                l_str_tecnicoSeleccionados &= "," & l_item_tecnico.Value
            End If
        Next

        ' With no technician checked, the error message is set and an empty string is returned.
        If l_str_tecnicoSeleccionados = "" Then
            lbl_mensaje.Text = res_mensajes.noHayTecnicos
        Else
            l_str_tecnicoSeleccionados = l_str_tecnicoSeleccionados.Substring(1)
        End If
        Return l_str_tecnicoSeleccionados
    End Function
    ''' <summary>
    ''' Start and end are built on the same selected day from the two time dropdown pairs. The end
    ''' must be strictly later, so a start of 10:30 with an end of 10:30 is refused. When refused,
    ''' only the message is set, and the caller relies on that message rather than on the returned
    ''' date.
    ''' </summary>
    Private Function f_dat_fechaIni() As Date
        Dim l_dat_Ini As Date
        Dim l_dat_fin As Date

        l_dat_Ini = New Date(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        l_dat_Ini = l_dat_Ini.AddHours(drpHora.SelectedValue)
        l_dat_Ini = l_dat_Ini.AddMinutes(drpMinuto.SelectedValue)

        l_dat_fin = New Date(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        l_dat_fin = l_dat_fin.AddHours(drpHora2.SelectedValue)
        l_dat_fin = l_dat_fin.AddMinutes(drpMinuto2.SelectedValue)

        If l_dat_fin > l_dat_Ini Then
            Return l_dat_Ini
        Else
            lbl_mensaje.Text = res_mensajes.fechaInvalida
        End If
    End Function

    ''' <summary>
    ''' Returns the span between the start and end time in hours, computed from whole minutes. For
    ''' example, 14:35 to 15:50 is 75 minutes, which gives 1.25.
    ''' </summary>
    Private Function f_dbl_duracion() As Double
        Dim l_dat_Ini As Date
        Dim l_dat_fin As Date

        l_dat_Ini = New Date(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        l_dat_Ini = l_dat_Ini.AddHours(drpHora.SelectedValue)
        l_dat_Ini = l_dat_Ini.AddMinutes(drpMinuto.SelectedValue)

        l_dat_fin = New Date(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        l_dat_fin = l_dat_fin.AddHours(drpHora2.SelectedValue)
        l_dat_fin = l_dat_fin.AddMinutes(drpMinuto2.SelectedValue)

        If l_dat_fin > l_dat_Ini Then
            Dim l_dbl_duracion As Double = DateDiff(DateInterval.Minute, l_dat_Ini, l_dat_fin)
            Return l_dbl_duracion / 60
        Else
            lbl_mensaje.Text = res_mensajes.fechaInvalida
        End If

    End Function
    ''' <summary>
    ''' Builds an HTML message describing the clashing schedule, one line per item separated by
    ''' &lt;br/&gt;. User-entered text is HTML-encoded before it is added.
    ''' </summary>
    Private Function f_str_MensajeCruceProgramacion(p_int_idProg As Integer) As String
        Dim l_str_msj As String = ""
        Dim l_int_idProgCruzada As Integer
        l_int_idProgCruzada = p_int_idProg

        Dim l_obj_programacionCruzada As New ort_programacion(l_int_idProgCruzada, 0)
        Dim l_obj_usuarioProgramado As New seg_usuario(l_obj_programacionCruzada.a_int_id_usuario, 0)
        Dim l_obj_REPTEC As New ort_reporteTecnico(l_obj_programacionCruzada.a_int_id_reporteTecnico, 0)
        Dim l_obj_documentoProg As New doc_documento(l_obj_programacionCruzada.a_int_id_documento_ot, 0)

        l_str_msj = l_str_msj & res_mensajes.cruzaHorarioTecnico & "<br/>"

        l_str_msj = l_str_msj & res_metadata.seg_usuario_nombre & ": " & HttpUtility.HtmlEncode(l_obj_usuarioProgramado.a_str_nombre) & "<br/>"

        ' The clash's time range runs from its start to the start plus its duration in hours. For
        ' example, 09:00 with a duration of 1.5 ends at 10:30.
        l_str_msj = l_str_msj & res_metadata.ort_programacion_desde_fh & ": " & l_obj_programacionCruzada.a_dat_desde_fh & " - " & l_obj_programacionCruzada.a_dat_desde_fh.AddHours(l_obj_programacionCruzada.a_dbl_duracion) & "<br/>"

        ' When the clashing entry points to another schedule, that schedule's text is shown after
        ' the availability-reason label.
        If l_obj_programacionCruzada.a_int_id_programacion > 0 Then

            Dim l_obj_progProx As New ort_programacion(l_obj_programacionCruzada.a_int_id_programacion, 0)
            l_str_msj = l_str_msj & f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "motivoDisponibilidad") & HttpUtility.HtmlEncode(l_obj_progProx.a_str_programacion) & "<br/>"
        End If

        ' For type 6 the work text comes from the linked technical report; every other type uses
        ' the schedule's own text.
        If l_obj_programacionCruzada.a_int_id_tipoProgramacion = 6 Then 'Es un soporte
            l_str_msj = l_str_msj & res_metadata.ort_reportetecnico_trabajos & ": " & HttpUtility.HtmlEncode(l_obj_REPTEC.a_str_trabajos) & "<br/>"
        Else
            l_str_msj = l_str_msj & res_metadata.ort_reportetecnico_trabajos & ": " & HttpUtility.HtmlEncode(l_obj_programacionCruzada.a_str_programacion) & "<br/>"
        End If

        ' The document prefix and number are shown only when the clash is tied to a work order
        ' document.
        If l_obj_programacionCruzada.a_int_id_documento_ot > 0 Then 'No es soporte o administrador

            l_str_msj &= res_metadata.doc_documento_documento & ": " & HttpUtility.HtmlEncode(l_obj_documentoProg.a_str_prefijo) & " - " & l_obj_documentoProg.a_int_documento_numero & "<br/>"
        End If

        Return l_str_msj
    End Function
End Class
