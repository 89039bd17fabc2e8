Imports samcore
Imports samm_web.web
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class mob_app_rep_1
    Inherits FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Diary object that creates technical reports. The page object is rebuilt for every request,
    ''' so Page_Load fills this field on each load, postbacks included, and s_crearReporte relies on
    ''' that. The locals with the same name in Page_Load and s_cargarcontroles are separate
    ''' ort_reporteTecnico objects and never set this field.
    ''' </summary>
    Dim t_obj_reporte As IDiarioTecnico


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Built from the current user, company and license before anything else, so every event
        ' handler that runs later in the same request finds it ready.
        If t_obj_reporte Is Nothing Then t_obj_reporte = FabricaDiarioTecnico.f_obj_obtenerDiario(f_int_usuarioActual(), f_str_empresaActual, f_str_licencia(True))
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "General", "../../js/Interfaz/general.js?" & samm_logica.Aplicacion.f_str_version)
        ' Controls are set up only on the first GET. On postbacks the drops, lists and labels keep
        ' their state from view state, and the click handlers read them from there.
        If Not IsPostBack Then
            s_inicializarControles()
            ' A numeric "ot" means the page works on that work order. With "r" also present,
            ' s_cargarcontroles switches to editing that report.
            If Request.QueryString("ot") <> "" AndAlso IsNumeric(Request.QueryString("ot")) Then
                s_cargarcontroles()
            ElseIf Request.QueryString("r") <> "" AndAlso IsNumeric(Request.QueryString("r")) Then
                'este case sucede para el caso en que se esta editando el reporte por segunda vez, se deben calcular las coordenadas
                'nuevamente porque la ubicacion corresponde al destino, a donde esta la OT
                Dim t_obj_reporte As New ort_reporteTecnico(CType(Request.QueryString("r"), Integer), -1)
                Dim t_dtt_programacion As DataTable
                ' Looks up the schedule rows tied to the report to find its work order. Row 0 must
                ' exist, or the index fails. Its "id_documento.ot" column gives the OT id that is
                ' put back into the query string.
                t_dtt_programacion = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & t_obj_reporte.a_int_id, "", "", f_str_empresaActual)
                ' The redirect ends the response, so nothing below runs. The reloaded page arrives
                ' with both "ot" and "r" and takes the first branch.
                Me.Response.Redirect("rep_1.aspx?ot=" & CType(t_dtt_programacion.Rows(0)("id_documento.ot"), Integer) & "&r=" & t_obj_reporte.a_int_id)
            End If
            ' Sets the back link. A start date in "ini" returns to the day's schedule. Otherwise a
            ' report or work order returns to that OT, and with neither it returns to the OT list.
            If Request.QueryString("ini") <> "" Then
                ' The text of "ini" goes through VB's implicit string-to-Date conversion, then is
                ' written back as dd/MM/yyyy for the target page.
                Dim fecha As Date = Request.QueryString("ini")
                HyperLink2.NavigateUrl = "programacionXdia.aspx?fec=" & Format(fecha, "dd/MM/yyyy")
            Else
                If Request.QueryString("r") <> "" Then
                    ' With a report, the link still uses the "ot" parameter, which the redirect
                    ' above always supplies.
                    HyperLink2.NavigateUrl = "OT.aspx?id=" & Request.QueryString("ot")
                ElseIf Request.QueryString("ot") <> "" Then
                    HyperLink2.NavigateUrl = "OT.aspx?id=" & Request.QueryString("ot")
                Else
                    HyperLink2.NavigateUrl = "ots.aspx"
                End If
            End If
        End If
    End Sub

#Region "Comunes"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Pasa los valores iniciales a los controles
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub s_inicializarControles()
        '--------------------------------------------------
        'TIULOS
        '--------------------------------------------------
        lbl_trabajos.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ort_reportetecnico_trabajos")
        HyperLink1.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        HyperLink2.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        lbl_paso1.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "txt_paso1")
        lbl_otT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ot_Abreviado") & ":"
        lbl_clienteT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") & ":"
        lbl_equipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "equ_equipo_equipo") & ":"
        lbl_numero.Text = (f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_documento_numero")) & ":"
        lbl_fecha.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "fecha") & ":"
        lbl_duracion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ort_programacion_duracion") & ":"
        lbl_actividades.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "actividades") & ":"
        lbl_trabajos1.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_trabajos") & ":"
        'LBL ADICIONALES
        chb_recordarRecomendaciones.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "recordar")
        chb_recordarCompromiso.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "recordar")
        lbl_compromisos.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_compromisos")
        lbl_recomendaciones.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_recomendaciones")
        ' Runs the client script once the page loads. It receives the client IDs of the Y hidden
        ' field first and the X field second. s_crearReporte later sends those two values to the
        ' report as the origin coordinates.
        ScriptManager.RegisterStartupScript(Me.Page, GetType(Page), "coordenadas", "obtenerCoordenadas('" & hdd_oriY.ClientID & "','" & hdd_oriX.ClientID & "');", True)
        'OBTENER PARAMETRO RECORDARR
        Dim t_str_parametro As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.pci_ot_mobile_mostrarControlesCompromisos.ToString, "mobile", f_str_empresaActual("doc_documentoComentario"))
        ' Only the exact value "0" hides the commitments row. s_crearRecordatorio checks
        ' tr_com.Visible, so a hidden row never creates a commitment reminder.
        If t_str_parametro = "0" Then
            tr_com.Visible = False
        End If
        'OBTENER PARAMETRO RECOMENDAR
        t_str_parametro = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.pci_ot_mobile_mostrarControlesRecomendaciones.ToString, "mobile", f_str_empresaActual("doc_documentoComentario"))
        ' Same rule for recommendations: "0" hides tr_rec and blocks its reminder.
        If t_str_parametro = "0" Then
            tr_rec.Visible = False
        End If

        'FILTROS
        rblFiltroActividades.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "actPlaneadas")
        rblFiltroActividades.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "actTempario")
        rblFiltroActividades.Items(2).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "actTodas")
        lbl_Buscar.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "buscarAct")
        ' The page starts with the filtered-activities block shown and the block used by the "all"
        ' filter hidden. s_seleccionarFiltro and s_buscar_actividades switch them later.
        div_actividades.Visible = False
        div_actividadesFiltradas.Visible = True

    End Sub

#End Region

#Region "Cargar"

    ''' <summary>
    ''' 	Carga los datos de la OT en los controles
    ''' </summary>
    Sub s_cargarcontroles()

        ' CInt is safe here only because Page_Load calls this method after checking that "ot" is
        ' numeric.
        Dim t_dtt_ot As DataTable = doc_documento_ot.f_dttdoc_documento_otes("id=" & CInt(Request.QueryString("ot")), "", "", "")
        ' Labels, drops, reasons and activities are loaded only when exactly one OT matches.
        ' Otherwise they stay empty, and the edit branch below loads what it needs.
        If t_dtt_ot.Rows.Count = 1 Then
            'titulos

            lblOT.Text = t_dtt_ot.Rows(0)("doc_documento_ot_doc_subtipodocumento_prefijo") & "-" & t_dtt_ot.Rows(0)("doc_documento_ot_documento_numero")
            lblEquipo.Text = Convert.ToString(t_dtt_ot.Rows(0)("equ_equipo_equipo"))
            lblCliente.Text = t_dtt_ot.Rows(0)("doc_documento_ot_ter_tercero_cliente_tercero")


            ' The order matters. The drops must exist before an edit can select hours in them.
            ' Passing 0 to s_cargarActividades starts the planned, then tempario, then all
            ' cascade.
            s_cargarDrops()
            s_cargarMotivos()
            s_cargarActividades(0)

            ' The company setting "0" hides the report number field. Any other value shows it.
            Dim t_str_param As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.ort_config_reptecnico_numero.ToString, "ots", f_str_empresaActual("gen_config"))
            If t_str_param = "0" Then
                lbl_numero.Visible = False
                txtNumero.Visible = False
            Else
                lbl_numero.Visible = True
                txtNumero.Visible = True
            End If
        End If
        ' Edit mode. It loads the stored report texts and rebuilds the time drops from the
        ' report's earliest schedule.
        If Request.QueryString("r") <> "" Then
            Dim t_obj_reporte As New ort_reporteTecnico(CInt(Request.QueryString("r")), -1)
            txt_trabajos.Text = t_obj_reporte.a_str_trabajos
            txtNumero.Text = t_obj_reporte.a_str_numero
            Dim t_dtt_prog As DataTable
            ' Sorted by desde_fh, so row 0 holds the earliest start, and that is the value used to
            ' reset the drops.
            t_dtt_prog = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & CInt(Request.QueryString("r")), "desde_fh", "id,desde_fh", f_str_empresaActual("ort_programacion"))
            If t_dtt_prog.Rows.Count > 0 Then
                ' The drops are filled only when empty. That happens when the OT lookup above did
                ' not return exactly one row, and it avoids adding every item twice.
                If drpDia.Items.Count = 0 Then s_cargarDrops()
                s_cargarMotivos()
                s_cargarActividades(0)
                ' The start drops take the earliest schedule start, and the end is start plus the
                ' report's real duration in hours. For example, 08:30 plus 1.5 gives an end of
                ' 10:00.
                s_editarHoraFinalDrops(Programacion.f_dbl_duracionRealDelReporte(t_dtt_prog.Rows(0)("id"), f_str_empresaActual("ort_reporteTecnico"), f_int_usuarioActual), t_dtt_prog.Rows(0)("desde_fh"))
            End If
            txt_compromisos.Text = t_obj_reporte.a_str_compromisos
            txt_recomendaciones.Text = t_obj_reporte.a_str_recomendaciones

            ' When editing, the activity picker and the reminder checkboxes are hidden.
            ' s_crearRecordatorio is only called from the create path.
            tr_checkActividades.Visible = False
            tr_actividades.Visible = False
            chb_recordarCompromiso.Visible = False
            chb_recordarRecomendaciones.Visible = False
        Else
            tr_checkActividades.Visible = True
            tr_actividades.Visible = True
        End If
        Dim t_obj_seg As New Seguridad
        t_obj_seg.s_setPermisos(CInt(f_str_rolActual))
        ' The accept button appears only if the current role has the "crear" permission on
        ' ort_reporteTecnico, for both new and edited reports.
        btnAceptar.Visible = t_obj_seg.f_bln_tienePermiso("ort_reporteTecnico", "crear")
    End Sub
    ''' <summary>
    ''' Re-selects the time drops by position. It relies on the item order built by s_cargarDrops:
    ''' days 1-31, months 1-12 and hours 0-23, so index = value - 1 for days and months and index =
    ''' value for hours. The year drop is left as it is.
    ''' </summary>
    Private Sub s_editarHoraFinalDrops(ByVal p_dbl_duracion As Double, ByVal p_dat_desde As Date)
        ' Clearing first keeps each single-select drop from ending up with two selected items.
        drpDia.ClearSelection()
        drpMes.ClearSelection()
        drpHora.ClearSelection()
        drpMinuto.ClearSelection()
        drpHora2.ClearSelection()
        drpMinuto2.ClearSelection()
        If drpDia.Items.Count > 0 Then
            drpDia.Items(p_dat_desde.Day - 1).Selected = True
        End If
        If drpMes.Items.Count > 0 Then
            drpMes.Items(p_dat_desde.Month - 1).Selected = True
        End If
        If drpHora.Items.Count > 0 Then
            drpHora.Items(p_dat_desde.Hour).Selected = True
        End If
        If drpMinuto.Items.Count > 0 Then
            ' Mod 1 is always 0, so the exact minute is looked up by value. Every minute 0-59
            ' exists, so the lookup finds an item.
            drpMinuto.Items.FindByValue(p_dat_desde.Minute - (p_dat_desde.Minute Mod 1)).Selected = True
        End If
        If drpMinuto2.Items.Count > 0 Then
            ' The end minute and hour come from start plus duration. Only hour and minute are set.
            ' On save the end date is rebuilt from the same day, month and year drops as the
            ' start.
            drpMinuto2.Items.FindByValue(p_dat_desde.AddHours(p_dbl_duracion).Minute - (p_dat_desde.AddHours(p_dbl_duracion).Minute Mod 1)).Selected = True
        End If
        If drpHora2.Items.Count > 0 Then
            drpHora2.Items(p_dat_desde.AddHours(p_dbl_duracion).Hour).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Fills the pick list of default texts for the work-notes field, identified by the field code
    ''' 'txt_trabajos'.
    ''' </summary>
    Sub s_cargarMotivos()
        With drp_trabajos
            .DataSource = gui_textoDefecto.f_dttgui_textoDefectos("gui_campoTexto_campoTexto_codigo='txt_trabajos'", "", "id,textoDefecto", f_str_empresaActual("gui_textoDefecto"))
            .DataValueField = "id"
            .DataTextField = "textoDefecto"
            .DataBind()
            ' With no default texts, the list and its label are hidden.
            If .Items.Count = 0 Then
                lbl_trabajos1.Visible = False
                .Visible = False
            Else
                lbl_trabajos1.Visible = True
                .Visible = True
                ' The blank first item has an empty value, which btn_trabajos_Click treats as
                ' "nothing chosen".
                .Items.Insert(0, New ListItem("-seleccione-", ""))
            End If
        End With
    End Sub

    ''' <summary>
    ''' p_tempario = 0 runs the default cascade: planned activities, then the equipment's tempario
    ''' activities, then all activities, each tried only when the one before gave an empty list. Any
    ''' other value is a tempario id, and its activities are loaded with every item pre-checked.
    ''' </summary>
    Sub s_cargarActividades(ByVal p_tempario As Integer)
        Dim t_dtt_act As DataTable
        Dim t_itm_foo As Web.UI.WebControls.ListItem
        If p_tempario = 0 Then
            'LISTA DE PLANEADAS
            s_mostrarPlaneadas()
            If cblActividades.Items.Count = 0 Then
                s_mostrarTemparios()
                If cblActividades.Items.Count = 0 Then
                    s_mostrarTodasActividades()
                End If
            Else
                ' The tempario drop is hidden only when planned activities exist. When the cascade
                ' falls through, it stays visible.
                drp_temparios.Visible = False
            End If
        Else
            ' The subquery keeps only catalog rows whose subtype belongs to the activity catalog
            ' type and that are listed in the chosen tempario.
            t_dtt_act = cat_detalleTempario.f_dttcat_detalleTemparios("cat_catalogo_id_subtipoCatalogo in (select id from cat_subtipoCatalogo where id_tipoCatalogo=" & enu_tipoCatalogo.actividad & ") and [id_catalogo.tempario]=" & p_tempario, "", "id_catalogo as id,cat_catalogo_catalogo as catalogo", f_str_empresaActual("cat_detalleTempario"))
            With cblActividades
                .DataSource = t_dtt_act
                .DataTextField = "catalogo"
                .DataValueField = "id"
                .DataBind()
                For Each t_itm_foo In .Items
                    t_itm_foo.Selected = True
                Next
            End With
        End If
    End Sub
    'cuando no hay actividades planeadas y no hay definido un tempario se cargan todas las actividades
    Private Sub s_mostrarTodasActividades()
        With cblActividades
            .DataSource = cat_catalogo_actividad.f_dttListacat_catalogo_actividades("")
            .DataValueField = "id"
            .DataTextField = "cat_catalogo.actividad"
            .DataBind()
        End With
    End Sub
    Private Sub s_mostrarPlaneadas()
        Dim t_dtt_actividadesPlan As DataTable
        ' Uses OT items with a planned quantity above zero whose catalog subtype is active and of
        ' the activity type. Val turns a non-numeric "ot" into 0, so that case matches no
        ' document.
        t_dtt_actividadesPlan = doc_itemDocumento.f_dttdoc_itemDocumentos("id>0 and cantidadPlaneado>0 and cat_catalogo_id_subtipoCatalogo in (select id from cat_subtipoCatalogo where active=1 and id_tipoCatalogo=" & enu_tipoCatalogo.actividad & ") and id_documento=" & CLng(Val(Request.QueryString("ot"))), "", "id_catalogo as id,cat_catalogo_catalogo as catalogo", f_str_empresaActual("doc_itemdocumento"))
        Dim t_itm_foo As Web.UI.WebControls.ListItem
        With cblActividades
            .DataSource = t_dtt_actividadesPlan
            .DataTextField = "catalogo"
            .DataValueField = "id"
            .DataBind()
            ' Planned activities start checked, so accepting without changes reports all of them.
            For Each t_itm_foo In .Items
                t_itm_foo.Selected = True
            Next
        End With
    End Sub
    ''' <summary>
    ''' Walks from the OT to its equipment, to the equipment's catalog entry, to the temparios
    ''' linked to that entry, and finally to the active activities in those temparios.
    ''' </summary>
    Private Sub s_mostrarTemparios()
        Dim t_dtt_act As DataTable
        Dim t_itm_foo As Web.UI.WebControls.ListItem
        Dim t_obj_ord As New doc_documento_ot(CInt(Request.QueryString("ot")), 1)
        Dim t_obj_equipo As New equ_equipo(t_obj_ord.a_int_id_equipo, 1)
        'busco los temparios relacionados con el equipo de la OT
        t_dtt_act = cat_catalogo_actividad.f_dttcat_catalogo_actividades("active=1 and id in(select id_catalogo from  cat_detalletempario where active=1 and [id_catalogo.tempario] in(select [id_catalogo.tempario] from [cat_catalogo.equipo_catalogo.tempario] where active=1 and [id_catalogo.equipo]=" & t_obj_equipo.a_int_id_catalogo_equipo & ")) ", "", "id as id, [catalogo.actividad] as catalogo, duracionEstimada as duracion", f_str_empresaActual("cat_catalogo.equipo"))

        With cblActividades
            .DataSource = t_dtt_act
            .DataTextField = "catalogo"
            .DataValueField = "id"
            .DataBind()
            ' Tempario suggestions start unchecked. The technician must pick them explicitly.
            For Each t_itm_foo In .Items
                t_itm_foo.Selected = False
            Next
        End With
    End Sub
    ''' <summary>
    ''' Builds the year, day, month, hour and minute drops and selects the start and end times. The
    ''' times come from "ini"/"fin" when the schedule page passed them, otherwise from the user's
    ''' report dates for this OT.
    ''' </summary>
    Sub s_cargarDrops()
        'Calculo de hora y fechas
        Dim t_dat_desde As Date
        Dim t_dat_hasta As Date
        If Request.QueryString("ini") <> "" Then
            t_dat_desde = Request.QueryString("ini")
            ' "fin" must also convert to a Date. It is split on ':' below, so it is expected to
            ' start with the hour, as in "17:45".
            t_dat_hasta = Request.QueryString("fin")
        Else
            t_dat_desde = Reporte.f_dat_fechaReporte(Request.QueryString("ot"), f_int_usuarioActual, f_str_empresaActual("ort_programacion"))
            t_dat_hasta = Reporte.f_dat_fechaReporteFin(Request.QueryString("ot"), f_int_usuarioActual, f_str_empresaActual("ort_programacion"))
        End If
        'Listas de datos a mostrar
        Dim t_int_hora As Integer
        Dim t_int_minuto As Integer

        ' The years are last year and this year, plus the start year when it is neither of them,
        ' so an older start still has an item to select.
        With drpAno
            .Items.Add(New ListItem(Year(Now) - 1, Year(Now) - 1))
            .Items.Add(New ListItem(Year(Now), Year(Now)))
            If .Items.FindByText(t_dat_desde.Year) Is Nothing Then
                .Items.Add(New ListItem(t_dat_desde.Year, t_dat_desde.Year))
            End If
        End With
        drpAno.Items.FindByText(t_dat_desde.Year).Selected = True

        With drpDia
            ' Always 31 days whatever the month. Day d sits at index d - 1.
            For t_int_foo As Integer = 1 To 31
                .Items.Add(New ListItem(t_int_foo, t_int_foo))
            Next
        End With
        drpDia.Items(t_dat_desde.Day - 1).Selected = True

        With drpMes
            For t_int_foo As Integer = 1 To 12
                ' Month names come from a fixed year in the current culture's long format. Only
                ' the month number is stored as the value.
                .Items.Add(New ListItem(Format(New Date(2007, t_int_foo, 1), "MMMM"), t_int_foo))
            Next
        End With
        drpMes.Items(t_dat_desde.Month - 1).Selected = True

        'Horas
        For t_int_hora = 0 To 23
            drpHora.Items.Add(New ListItem(t_int_hora, t_int_hora))
            drpHora2.Items.Add(New ListItem(t_int_hora, t_int_hora))
        Next
        drpHora.Items(t_dat_desde.Hour).Selected = True
        If Request.QueryString("fin") <> "" Then
            ' The hour part of "fin" is used directly as an index, so "17:45" selects item 17,
            ' which is hour 17.
            drpHora2.Items(Request.QueryString("fin").Split(":")(0)).Selected = True
        Else
            drpHora2.Items(t_dat_hasta.Hour).Selected = True
        End If

        'Minutos
        For t_int_minuto = 0 To 59
            ' Mod 1 is always 0, so all 60 minutes are added. The text is padded ("05") and the
            ' value is not ("5").
            If t_int_minuto Mod 1 = 0 Then
                drpMinuto.Items.Add(New ListItem(Format(t_int_minuto, "00"), t_int_minuto))
                drpMinuto2.Items.Add(New ListItem(Format(t_int_minuto, "00"), t_int_minuto))
            End If
        Next
        drpMinuto.Items.FindByValue(t_dat_desde.Minute - (t_dat_desde.Minute Mod 1)).Selected = True
        If Request.QueryString("fin") <> "" Then
            ' The minute text of "fin" minus 0 is converted to a number, so "17:05" looks up the
            ' value "5" and matches the item shown as "05".
            drpMinuto2.Items.FindByValue(Request.QueryString("fin").Split(":")(1) - (t_dat_hasta.Minute Mod 1)).Selected = True
        Else
            drpMinuto2.Items.FindByValue(t_dat_hasta.Minute - (t_dat_hasta.Minute Mod 1)).Selected = True
        End If
    End Sub
#End Region

#Region "Registros"
    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAceptar.Click
        ' Copies the checks made in the search results into the main list, which is the only list
        ' read when saving.
        ComprobarChecks(cbl_actividadesFiltradas, cblActividades)
        lbl_mensaje.Text = ""
        ' SelectedValue is the first checked value, or "" when nothing is checked. A report being
        ' edited skips the activity requirement.
        If (cblActividades.SelectedValue <> "") Or (Request.QueryString("r") <> "") Then
            If txt_trabajos.Text = "" Then
                lbl_mensaje.Text = "Las notas no pueden estar vacias"
            Else
                s_guardarReporte()
            End If
        Else
            lbl_mensaje.Text = "Seleccione al menos una actividad"
        End If
    End Sub

    ''' <summary>
    ''' A new report redirects on success inside s_crearReporte. An edit redirects here only when
    ''' s_editarReporte left no message, because it writes its result string into lbl_mensaje.
    ''' </summary>
    Sub s_guardarReporte()
        If Request.QueryString("r") = "" Then
            s_crearReporte(Request.QueryString("ot"))
        Else
            s_editarReporte(CInt(Request.QueryString("r")))
            If lbl_mensaje.Text = "" Then
                Response.Redirect("rep_2.aspx?r=" & Request.QueryString("r"))
            End If
        End If
    End Sub
    Protected Sub drp_temparios_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles drp_temparios.SelectedIndexChanged
        ' The selected value must be numeric. Any non-zero id loads that tempario's activities,
        ' all checked.
        s_cargarActividades(CInt(drp_temparios.SelectedValue))
    End Sub

    ''' <summary>
    ''' Creates one report for this OT and the current user. The start and end are built from the
    ''' drops and must fall on the same day, and the time span is split evenly among the checked
    ''' activities.
    ''' </summary>
    Sub s_crearReporte(ByVal p_int_idOT As Integer)

        Dim t_dat_inicial As Date
        Dim t_dat_fin As Date
        Dim t_str_resultado As String = ""
        lbl_mensaje.Text = ""

        Dim t_arl_idOts As New ArrayList
        Dim t_arl_idActividades As New ArrayList
        t_arl_idOts.Add(p_int_idOT)

        Dim t_arl_idUsuarios As New ArrayList
        t_arl_idUsuarios.Add(f_int_usuarioActual)

        ' The start and end share year, month and day and differ only in hour and minute.
        t_dat_inicial = New Date(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        t_dat_inicial = t_dat_inicial.AddHours(drpHora.SelectedValue)
        t_dat_inicial = t_dat_inicial.AddMinutes(drpMinuto.SelectedValue)

        t_dat_fin = New Date(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        t_dat_fin = t_dat_fin.AddHours(drpHora2.SelectedValue)
        t_dat_fin = t_dat_fin.AddMinutes(drpMinuto2.SelectedValue)

        ' The end must come after the start and before now. Otherwise only the invalid-date
        ' message is shown.
        If t_dat_fin > t_dat_inicial And t_dat_fin < Now Then

            For Each t_itm_actividades As Web.UI.WebControls.ListItem In cblActividades.Items
                If t_itm_actividades.Selected Then
                    t_arl_idActividades.Add(t_itm_actividades.Value)
                End If
            Next

            ' Hours per activity. For example, 08:00 to 10:00 with four activities checked gives 2
            ' / 4 = 0.5 hours each.
            Dim t_dbl_divDuracion As Double = (t_dat_fin - t_dat_inicial).TotalHours / t_arl_idActividades.Count()
            If t_str_resultado = "" Then
                If t_arl_idActividades.Count > 0 Then
                    If t_dat_inicial < Now Then
                        If t_dat_fin > t_dat_inicial Then
                            ' Sends the per-activity duration, not the total, together with the
                            ' texts, the number and the Y then X coordinates that the client
                            ' script wrote into the hidden fields.
                            t_str_resultado = t_obj_reporte.f_str_crearReporteTecnicoConControlTiempos(t_arl_idOts, t_arl_idActividades, t_arl_idUsuarios, t_dat_inicial, t_dbl_divDuracion, txt_trabajos.Text, txt_recomendaciones.Text, txt_compromisos.Text, False, False, "", txtNumero.Text, "", hdd_oriY.Value, hdd_oriX.Value)
                        Else
                            lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
                        End If
                    Else
                        lbl_mensaje.Text = Resources.res_etiquetas_ort.seleccioneFechaMenor
                    End If
                Else
                    lbl_mensaje.Text = "No hay Actividades"
                End If
            End If

            ' The result has the form code|key[|detail]. A negative code shows the resource
            ' message for key, with any third part appended after a line break.
            If t_str_resultado.Contains("|") And t_str_resultado.Split("|")(0) = respuesta.negacion.ToString Then

                lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", t_str_resultado.Split("|")(1))
                If t_str_resultado.Split("|").Length = 3 Then
                    lbl_mensaje.Text = lbl_mensaje.Text & "</br>" & t_str_resultado.Split("|")(2)
                End If
            Else
                ' On success the second part of the result is the new report id. Reminders are
                ' created first, because the redirect ends the request.
                If lbl_mensaje.Text = "" Then
                    Dim t_str_recordatorio As String = ""
                    s_crearRecordatorio(p_int_idOT, t_str_recordatorio)
                    Me.Response.Redirect("rep_2.aspx?r=" & t_str_resultado.Split("|")(1))
                End If
            End If
        Else
            lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
        End If

    End Sub


    ''' <summary>
    ''' Devuelve el texto de actividades
    ''' </summary>
    ''' <param name="t_intV">Identificadores de las actividades</param>
    Private Function f_str_actividadesSeleccionadas(ByVal t_intV As ArrayList) As String
        ' Joins the ids as ",4,7". The leading comma is dropped before the ids are passed on, and
        ' an empty list gives "".
        Dim t_str_actividades As String = ""
        For Each p_int_id As Integer In t_intV
            t_str_actividades &= "," & p_int_id
        Next
        If t_str_actividades <> "" Then
            t_str_actividades = f_str_duracionActividades(t_str_actividades.Substring(1))
        Else
            t_str_actividades = ""
        End If
        Return t_str_actividades
    End Function
    ''' <summary>
    ''' Concatena los ids y la duracion estimada de las actividades separados por @ y |
    ''' </summary>
    Private Function f_str_duracionActividades(ByVal p_ids As String) As String
        Dim ids As Integer
        Dim t_obj_actividad As cat_catalogo_actividad
        Dim t_str_list As String = ""
        ' Every piece must be an integer. The loop variable is Integer, so a non-numeric piece
        ' fails the conversion.
        For Each ids In p_ids.Split(",")
            t_obj_actividad = New cat_catalogo_actividad(ids, -1)

            t_str_list = t_str_list & "|" & t_obj_actividad.a_int_id & "@" & t_obj_actividad.a_dbl_duracionEstimada

        Next

        If t_str_list <> "" Then
            t_str_list = t_str_list.Substring(1)
        End If

        Return t_str_list

    End Function

    ''' <summary>
    ''' Edita los datos del reporte.
    ''' </summary>
    Sub s_editarReporte(ByVal p_int_idreporte As Integer)

        ' Loads the report with the current user so the text changes below are saved under that
        ' user.
        Dim t_obj_programacion As New ort_reporteTecnico(p_int_idreporte, f_int_usuarioActual)
        Dim t_dat_inicial As Date
        Dim t_dat_fin As Date
        Dim t_dbl_div As Double
        'Listar las Actividades seleccionadas
        Dim t_arl_idActividades As New ArrayList
        For Each t_itm_actividades As Web.UI.WebControls.ListItem In cblActividades.Items
            If t_itm_actividades.Selected Then
                t_arl_idActividades.Add(t_itm_actividades.Value)
            End If
        Next
        'Validacion de Fechas
        t_dat_inicial = New Date(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        t_dat_inicial = t_dat_inicial.AddHours(drpHora.SelectedValue)
        t_dat_inicial = t_dat_inicial.AddMinutes(drpMinuto.SelectedValue)

        t_dat_fin = New Date(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        t_dat_fin = t_dat_fin.AddHours(drpHora2.SelectedValue)
        t_dat_fin = t_dat_fin.AddMinutes(drpMinuto2.SelectedValue)
        ' Total hours, divided among the checked activities when there are any. For example, 3
        ' hours with no activity checked stays 3, and with two checked it becomes 1.5.
        t_dbl_div = (t_dat_fin - t_dat_inicial).TotalHours()
        If t_arl_idActividades.Count > 0 Then
            t_dbl_div = (t_dat_fin - t_dat_inicial).TotalHours() / t_arl_idActividades.Count()
        End If

        ' Same date rule as creation: the end must come after the start and before now.
        If t_dat_fin > t_dat_inicial And t_dat_fin < Now Then
            Dim t_str_result As String = ""


            With t_obj_programacion
                .a_str_numero = txtNumero.Text
                .a_str_recomendaciones = txt_recomendaciones.Text
                .a_str_compromisos = txt_compromisos.Text
                .a_str_trabajos = txt_trabajos.Text
                ' The report texts are saved first. The schedule is edited only when that save
                ' returns an empty string.
                t_str_result &= t_obj_programacion.f_strActualizar(Nothing)
            End With

            If t_str_result = "" Then
                t_str_result = Reporte.f_str_editarReporte(t_obj_programacion, t_dbl_div, t_dat_inicial, True, f_str_empresaActual("ort_programacion"), f_str_licencia(True), f_int_usuarioActual, True)
            End If

            ' An empty result means success, and s_guardarReporte then redirects. Any other text
            ' stays on the page as the error.
            lbl_mensaje.Text = t_str_result

        Else
            lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
        End If
    End Sub

    ''' <summary>
    ''' Moves the OT to the state with the given code, but only forward. When the target state's
    ''' orden is not greater than the current one, nothing changes.
    ''' </summary>
    Public Sub s_cambiarEstado(ByVal p_idOT As Integer, ByVal p_str_codigoEstado As String)
        Dim t_obj_ot As New doc_documento_ot(p_idOT, f_int_usuarioActual)
        Dim t_obj_estadOT As New doc_estadoTipoDocumento(t_obj_ot.a_int_id_estadoTipoDocumento, f_int_usuarioActual)
        Dim t_obj_estadNew As doc_estadoTipoDocumento
        Dim obj_fooOt As New Documento

        t_obj_estadNew = New doc_estadoTipoDocumento(Documento.f_int_estadoDocumento(p_str_codigoEstado, 2, f_str_empresaActual("doc_estadoTipoDocumento")), f_int_usuarioActual)
        If t_obj_estadOT.a_int_orden < t_obj_estadNew.a_int_orden Then
            ' The OT is passed as its base doc_documento type, together with the company sources
            ' for the OT, configuration and document states.
            obj_fooOt.f_str_cambiarEstadoDocumento(CType(t_obj_ot, doc_documento), t_obj_estadNew.a_int_id, f_str_empresaActual("doc_documento.ot"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), "")
        End If
    End Sub
    ''' <summary>
    ''' Adds a reminder comment to the OT for each of commitments and recommendations. Each needs
    ''' its box checked, its row enabled by configuration and non-empty text. t_str receives the
    ''' last insert result, so when both are added only the recommendation result remains.
    ''' </summary>
    Public Sub s_crearRecordatorio(ByVal p_int_idOT As Integer, ByRef t_str As String)
        If chb_recordarCompromiso.Checked AndAlso tr_com.Visible AndAlso txt_compromisos.Text <> "" Then
            Dim t_obj_recordar As New doc_documentoComentario(Nothing, f_int_usuarioActual)
            With t_obj_recordar
                .a_int_id_usuarioOriginal = f_int_usuarioActual()
                .a_dat_fechaOriginal = DateTime.Now
                ' The comment title is the same resource label shown above the field.
                .a_str_documentoComentario = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_compromisos")
                .a_bol_recordar = True
                .a_int_id_documento = p_int_idOT
                .a_str_comentario = txt_compromisos.Text
                t_str = .f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_documentoComentario"), Nothing)
            End With
        End If
        If chb_recordarRecomendaciones.Checked AndAlso tr_rec.Visible AndAlso txt_recomendaciones.Text <> "" Then
            Dim t_obj_recordar As New doc_documentoComentario(Nothing, f_int_usuarioActual)
            With t_obj_recordar
                .a_int_id_usuarioOriginal = f_int_usuarioActual()
                .a_dat_fechaOriginal = DateTime.Now
                .a_str_documentoComentario = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_recomendaciones")
                .a_bol_recordar = True
                .a_int_id_documento = p_int_idOT
                .a_str_comentario = txt_recomendaciones.Text
                t_str = .f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_documentoComentario"), Nothing)
            End With
        End If
    End Sub

    Protected Sub btn_trabajos_Click(sender As Object, e As EventArgs) Handles btn_trabajos.Click
        If drp_trabajos.SelectedValue <> "" Then
            ' Replaces the notes with the chosen default text. It does not append.
            txt_trabajos.Text = New gui_textoDefecto(drp_trabajos.SelectedValue, -1).a_str_Texto
        End If
    End Sub
#End Region

#Region "Filtros"
    ''' <summary>
    ''' Switches the activity list by filter. The list is bound to all activities before the case
    ''' runs, so a value that matches none of the three members keeps that binding and leaves the
    ''' block visibility unchanged.
    ''' </summary>
    Private Sub s_seleccionarFiltro()
        s_mostrarTodasActividades()
        Select Case rblFiltroActividades.SelectedValue
            ' The radio item values must match these enum members for each case to be chosen.
            Case enu_FiltroActividades.TODAS
                s_mostrarTodasActividades()
                div_actividadesCompletas.Visible = False
                div_actividadesFiltradas.Visible = False
                div_actividades.Visible = True
            Case enu_FiltroActividades.PLANEADADS
                s_mostrarPlaneadas()
                div_actividades.Visible = False
                div_actividadesCompletas.Visible = True
                div_actividadesFiltradas.Visible = False
            Case enu_FiltroActividades.TEMPARIO
                s_mostrarTemparios()
                div_actividades.Visible = False
                div_actividadesCompletas.Visible = True
                div_actividadesFiltradas.Visible = False
        End Select
    End Sub

    Protected Sub rblFiltroActividades_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rblFiltroActividades.SelectedIndexChanged
        s_seleccionarFiltro()
    End Sub

    ''' <summary>
    ''' Searches activities by name and shows the hits in the filtered list while keeping checks in
    ''' step with the main list in both directions.
    ''' </summary>
    Protected Sub s_buscar_actividades()
        ' Saves the checks from the previous search into the main list before the filtered list is
        ' rebound and loses them.
        ComprobarChecks(cbl_actividadesFiltradas, cblActividades)
        Dim t_dtt_actividades As DataTable
        Dim t_str_texto As String
        If txt_busActividad.Text <> "" Then
            t_str_texto = txt_busActividad.Text
            ' The text is matched anywhere in the activity name, with single quotes doubled so
            ' they stay inside the SQL literal.
            t_dtt_actividades = cat_catalogo_actividad.f_dttcat_catalogo_actividades("[catalogo.actividad] like ('%" & t_str_texto.Replace("'", "''") & "%')", "", "id,[catalogo.actividad] as [cat_catalogo.actividad]", f_str_empresaActual)
            With cbl_actividadesFiltradas
                .DataSource = t_dtt_actividades
                .DataTextField = "cat_catalogo.actividad"
                .DataValueField = "id"
                .DataBind()
            End With

            div_actividadesCompletas.Visible = False
            div_actividadesFiltradas.Visible = True
            ' Copies the main list's checks onto the new hits so activities already chosen show as
            ' checked.
            ComprobarChecks(cblActividades, cbl_actividadesFiltradas)
        Else
            ' An empty search returns to the full list view.
            div_actividadesCompletas.Visible = True
            div_actividadesFiltradas.Visible = False
            t_dtt_actividades = cat_catalogo_actividad.f_dttListacat_catalogo_actividades("")
        End If
    End Sub

    ''' <summary>
    ''' For every item in the first list, any item in the second list with the same value takes its
    ''' checked state. Items in the second list with no match keep their state. For example, an
    ''' unchecked value 8 in the first list unchecks value 8 in the second.
    ''' </summary>
    Protected Sub ComprobarChecks(ByRef p_lista1 As Web.UI.WebControls.CheckBoxList, ByRef p_lista2 As Web.UI.WebControls.CheckBoxList)
        For Each t_itm_lista1 As ListItem In p_lista1.Items
            For Each t_itm_lista2 As ListItem In p_lista2.Items
                If t_itm_lista1.Selected Then
                    If t_itm_lista1.Value = t_itm_lista2.Value Then
                        t_itm_lista2.Selected = True
                    End If
                Else
                    If t_itm_lista1.Value = t_itm_lista2.Value Then
                        t_itm_lista2.Selected = False
                    End If
                End If
            Next
        Next
    End Sub

    Protected Sub btn_buscar_Click(sender As Object, e As EventArgs) Handles btn_buscar.Click
        s_buscar_actividades()

        ' After a search the radio selection is cleared, so no filter looks active while search
        ' hits are shown.
        If rblFiltroActividades.SelectedValue <> "" Then
            rblFiltroActividades.SelectedItem.Selected = False
        End If
    End Sub

#End Region

End Class
