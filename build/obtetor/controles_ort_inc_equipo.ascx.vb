' Manages the work orders (OTs) and equipment attached to one technical report. It reads the
' report's programming rows, builds a table with one row per OT and its equipment name, and shows
' it in a grid whose rows choose the current OT. The current OT drives a set of tabs (times,
' variables, failures, pendings, observations), each loading one child control while the others
' are hidden, and Seguridad role permissions decide which tab links are enabled. Report id,
' current programming row and OT, time window, total duration, and the activity and technician
' lists live in ViewState properties so they survive postbacks. s_enlazar is the entry point and
' must run before the event handlers, which read what it stores. Adding or removing an OT splits
' the stored duration over the new OT count and then reloads through s_cargarEquipos or s_enlazar.
Imports System.Data
Imports System.Data.Common
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_web
Imports samm_web.web
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_controles
Imports System.Web.UI.HtmlControls

Partial Class controles_ort_inc_equipo
    Inherits Componente


    ''' <summary>
    ''' The ToString names of these members ("variables", "tiempos", ...) are what gets compared
    ''' with tab_equi.a_str_tabActivo and passed to s_seleccionarTab, which matches them against the
    ''' end of nombreControl; the numeric values are not read anywhere here.
    ''' </summary>
    Private Enum m_enu_tabs

        variables = 1
        fallas = 2
        tiempos = 3
        pendientes = 4
        reporteTecnico_equipo = 5
    End Enum


    'Propiedad que agrega la posibilidad de tener o no estado
    Public Property m_bol_inicial() As Boolean
        Get
            ' Before the first assignment the ViewState entry is missing and CBool turns Nothing
            ' into False; Page_Load sets it to True on the first request and to False on
            ' postbacks.
            Return CBool(ViewState("m_bol_inicial"))
        End Get
        Set(ByVal Value As Boolean)
            ViewState("m_bol_inicial") = Value
        End Set
    End Property

    ''' <summary>
    ''' Start of the report's time window, set in s_cargarEquipos from the earliest desde_fh; if
    ''' never set, CDate of the missing entry gives Date's default value. New OTs are placed after
    ''' this start.
    ''' </summary>
    Public Property m_dat_fechainicial() As Date
        Get
            Return CDate(ViewState("m_dat_fechainicial"))
        End Get
        Set(ByVal Value As Date)
            ViewState("m_dat_fechainicial") = Value
        End Set
    End Property

    ''' <summary>
    ''' End of the report's time window: the latest desde_fh plus that row's duracion in hours,
    ''' computed in s_cargarEquipos.
    ''' </summary>
    Public Property m_dat_fechafinal() As Date
        Get
            Return CDate(ViewState("m_dat_fechafinal"))
        End Get
        Set(ByVal Value As Date)
            ViewState("m_dat_fechafinal") = Value
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated distinct user ids of the report's technicians, for example "7,9" once
    ''' s_cargarEquipos strips the trailing comma; it is passed unchanged to
    ''' Reporte.f_str_crearReporte.
    ''' </summary>
    Public Property m_str_tecnicos() As String
        Get
            Return CStr(ViewState("m_str_tecnicos"))
        End Get
        Set(ByVal Value As String)
            ViewState("m_str_tecnicos") = Value
        End Set
    End Property

    Public Property m_str_actividades() As String
        Get
            Return CStr(ViewState("m_str_actividades"))
        End Get
        Set(ByVal Value As String)
            ViewState("m_str_actividades") = Value
        End Set
    End Property

    'devuelve la pestana q se tenia despues de abrir o cerrar un reporte
    Public Property m_str_tabDespuesREP() As String
        Get
            ' When not empty, s_enlazar runs s_seleccionarTab with an empty tab name and then
            ' clears this value, so it takes effect once per bind.
            Return CStr(ViewState("m_str_tabDespuesREP"))
        End Get
        Set(ByVal Value As String)
            ViewState("m_str_tabDespuesREP") = Value
        End Set
    End Property

    ''' <summary>
    ''' Total hours of the report: the sum of duracion for one technician (the highest id_usuario
    ''' among active rows). It keeps its previous value when that sum is not numeric, and it is
    ''' divided among the OTs when one is added or removed.
    ''' </summary>
    Public Property m_dbl_duracion() As Double
        Get
            Return CDbl(ViewState("m_dbl_duracion"))
        End Get
        Set(ByVal Value As Double)
            ViewState("m_dbl_duracion") = Value
        End Set
    End Property

    ''' <summary>
    ''' Technical report id; CInt of a missing entry is 0. Reporte calls and the permission check in
    ''' s_cambiarestadoControles read it.
    ''' </summary>
    Public Property m_int_idreporte() As Integer
        Get
            Return CInt(ViewState("m_int_idreporte"))
        End Get
        Set(ByVal Value As Integer)
            ViewState("m_int_idreporte") = Value
        End Set
    End Property
    ''' <summary>
    ''' Programming row id for the current OT: the lowest id after each reload, or the
    ''' CommandArgument of the clicked grid row. The child tab controls receive it.
    ''' </summary>
    Public Property m_int_programacion() As Integer
        Get
            Return CInt(ViewState("m_int_programacion"))
        End Get
        Set(ByVal Value As Integer)
            ViewState("m_int_programacion") = Value
        End Set
    End Property

    ''' <summary>
    ''' Current OT id; 0 means there is no OT yet, and most branches in this control test for a
    ''' value greater than 0 before loading the OT.
    ''' </summary>
    Public Property m_int_idot() As Integer
        Get
            Return CInt(ViewState("m_int_idot"))
        End Get
        Set(ByVal Value As Integer)
            ViewState("m_int_idot") = Value
        End Set
    End Property

    ''' <summary>
    ''' One row per distinct OT with columns id, id_equipo, ot, documento and equipo. Its row count
    ''' is the number of OTs used when splitting the duration, and the DataTable itself is stored in
    ''' ViewState between requests.
    ''' </summary>
    Public Property m_dtt_otsreporte() As DataTable
        Get
            Return CType(ViewState("m_dtt_otsreporte"), DataTable)
        End Get
        Set(ByVal Value As DataTable)
            ViewState("m_dtt_otsreporte") = Value
        End Set
    End Property


#Region "Metodos privados"

    ''' Descripción
    ''' Inicializa los controles por defecto
    ''' 
    ''' Parámetros de entrada 
    ''' 
    ''' Valor de retorno
    ''' 
    ''' Historia de modificaciones
    ''' 18/06/2009          Creación del metodo
    ''' 

    Private Sub s_incilizarControles()
        'Inicializando al mensaje
        Me.lbl_mensaje.Text = String.Empty

        'Inicializando la etiquetas
        Me.lbl_equipos.Text =  f_str_textoDesdeArchivoRecurso("res_metadata" ,"doc_documento_ot_id_equipo")
        Me.lbl_ot.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_pruebachecklist_id_documento_ot")
        Me.lbl_ots.Text =f_str_textoDesdeArchivoRecurso("res_metadata" , "doc_documento_ot_pruebachecklist_id_documento_ot")
        lbl_tipo_ot.Text =f_str_textoDesdeArchivoRecurso( "res_metadata" , "doc_estadotipodocumento_id_tipodocumento")


        lbl_tiposervicio.Text = f_str_textoDesdeArchivoRecurso("res_metadata" , "doc_documento_ot_id_tiposervicio")
        'Inicializando al buscador de OTs
        Me.busOts.a_str_filtroTemporal = "doc_documento_ot_id_estadoTipoDocumento<>" & Documento.f_int_estadoDocumento("NUE", 2, web.f_str_empresaActual("doc_estadoTipoDocumento"))
        ' The first assignment replaced any earlier filter, so the string starts fresh on each
        ' call; these appends also exclude the states coded CER and CAN, each state id looked up
        ' per company.
        Me.busOts.a_str_filtroTemporal &= " and doc_documento_ot_id_estadoTipoDocumento<>" & Documento.f_int_estadoDocumento("CER", 2, web.f_str_empresaActual("doc_estadoTipoDocumento"))
        Me.busOts.a_str_filtroTemporal &= " and doc_documento_ot_id_estadoTipoDocumento<>" & Documento.f_int_estadoDocumento("CAN", 2, web.f_str_empresaActual("doc_estadoTipoDocumento"))
        ' Only OTs already linked to equipment are offered. For example, with state ids 1, 5 and 6
        ' the final filter reads "...<>1 and ...<>5 and ...<>6 and id_equipo > 0".
        Me.busOts.a_str_filtroTemporal &= " and id_equipo > 0"
        ' Bound after the filter is complete so the search uses all four conditions.
        Me.busOts.s_enlazar()

        'Inicializando las cabeceras del gridview

        Dim lit_columnas As DataControlField
        ' Headers that still hold one of these two resource keys are replaced by their translated
        ' text. Once translated, a header no longer equals its key, so later calls leave it alone.
        For Each lit_columnas In Me.grs_otsEquipos.Columns
            If lit_columnas.HeaderText = "doc_documento_ot_pruebachecklist_id_documento_ot" Or lit_columnas.HeaderText = "doc_documento_ot_id_equipo" Then

                lit_columnas.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_metadata", lit_columnas.HeaderText)

            End If
        Next

        ' The new-OT rows show only when the dropdown is visible and its "0" item (the create-OT
        ' entry added in bus_equipo_seleccionar) is selected; the empty check keeps CDbl from
        ' receiving "".
        Me.tr_nuevaOt.Visible = If(Me.drp_ots.Visible = True, Me.drp_ots.SelectedValue <> "" AndAlso CDbl(Me.drp_ots.SelectedValue) = 0, False)
        Me.tr_tipo_ot.Visible = If(Me.drp_ots.Visible = True, Me.drp_ots.SelectedValue <> "" AndAlso CDbl(Me.drp_ots.SelectedValue) = 0, False)


        ' All child tab controls are hidden here because each tab loader binds its control only
        ' when it is hidden, so this forces a fresh bind on the next tab selection.
        Me.ort_fallas1.Visible = False
        Me.ort_tiempo1.Visible = False
        inc_variables.Visible = False

        Me.ort_pendiente1.Visible = False
        Me.ort_reporte.Visible = False

    End Sub

    Private Sub s_cambiarestadoControles()
        ' One permission result for the current report, user and company enables or disables every
        ' editing control; the search controls take the negated value because their flag means
        ' disabled.
        Dim bol_puedeReportar As Boolean = Reporte.f_bol_puedereportar(m_int_idreporte, web.f_int_usuarioActual, web.f_str_empresaActual)
        Me.bti_crearOT.Enabled = bol_puedeReportar
        Me.bti_eliminar.Enabled = bol_puedeReportar
        Me.grs_otsEquipos.Enabled = bol_puedeReportar
        Me.drp_ots.Enabled = bol_puedeReportar
        Me.bus_tipo_ots.a_bol_deshabilitar = Not bol_puedeReportar
        Me.bus_tipoServicio.a_bol_deshabilitar = Not bol_puedeReportar
        Me.busOts.a_bol_deshabilitar = Not bol_puedeReportar
        Me.bus_equipo.a_bol_deshabilitar = Not bol_puedeReportar

    End Sub

    ''' Descripción
    ''' Carga los tabs a mostrar
    ''' 
    ''' Parámetros de entrada 
    ''' 
    ''' 
    ''' Valor de retorno
    ''' 
    ''' Datos en BD 
    ''' retorna las funcionalidades creadas para el tab
    ''' 
    ''' Historia de modificaciones
    ''' 15/12/2009          Creación del método
    ''' 
    Private Sub s_cargartabs()
        'Declaración de variables Locales
        Dim seg_Seguridad As New Seguridad
        ' Permissions are loaded for the current role, parsed from f_str_rolActual as an integer.
        seg_Seguridad.s_setPermisos(CInt(f_str_rolActual))

        Dim dtt_tabPrincipal As DataTable
        ' Finds the parent functionality row for this control (type 1, nombreControl
        ' 'inc_equipo'). The code expects at least one such row, since Rows(0) is read below.
        dtt_tabPrincipal = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and nombreControl='inc_equipo'", "", "id,funcionalidad", "")
        Dim dtv_tabs As DataView
        ' Same child list as dtt_tab, wrapped in a view so RowFilter can look up each tab's
        ' caption by control name.
        dtv_tabs = New DataView(gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & dtt_tabPrincipal.Rows(0)("id"), "orden", "id,funcionalidad,nombreControl", ""), "", "", DataViewRowState.CurrentRows)

        Dim dtt_tab As DataTable
        ' Child tabs of the parent in "orden" order; one link is built for each child the role may
        ' see.
        dtt_tab = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & dtt_tabPrincipal.Rows(0)("id"), "orden", "id,funcionalidad,nombreControl", "")

        Dim dtr_dana As DataRow

        For Each dtr_dana In dtt_tab.Rows

            Dim dtt_tabsAMostrar As DataTable = New Seguridad().f_dtt_permisoTabEquipos(CInt(f_str_rolActual), CInt(dtr_dana("id")))

            ' A tab with no permission rows for this role gets no link at all.
            If dtt_tabsAMostrar.Rows.Count > 0 Then

                ' The same permission query again, as a view so it can be filtered by
                ' nombreControl when the OT has equipment.
                Dim dtvPermisos As New DataView(seg_Seguridad.f_dtt_permisoTabEquipos(CInt(f_str_rolActual), CInt(dtr_dana("id"))))
                dtvPermisos.RowStateFilter = DataViewRowState.CurrentRows

                ' Creo el control LinkButton
                Dim lnk_link As New LinkButton
                Dim str_nombre As String = ""
                ' The caption comes from the first view row whose nombreControl matches; without a
                ' match the link keeps an empty text.
                dtv_tabs.RowFilter = " nombreControl ='" & dtr_dana("nombreControl") & "'"

                ' Si no se logra obtener la funcionalidad correcta verficar tabla gui_funcionalidades
                If dtv_tabs.ToTable.Rows.Count > 0 Then
                    lnk_link.Text = dtv_tabs.ToTable.Rows(0)("funcionalidad").ToString
                End If

                ' The link id and command argument use the part after the first underscore:
                ' "inc_tiempos" gives "tiempos" and "lnk_tiempos". A name without an underscore
                ' leaves str_nombre empty.
                Dim str_nombreControl() As String = dtr_dana("nombreControl").ToString.Split(CChar("_"))
                If str_nombreControl.Length > 1 Then
                    str_nombre = str_nombreControl(1)
                End If

                lnk_link.ID = "lnk_" & str_nombre.ToString
                ' tab_equi raises its Tab event for these links, and tab_equi_Tab passes
                ' CommandArgument to s_seleccionarTab; validation is off so a tab switch never
                ' waits on form validators.
                lnk_link.CommandName = "Tab"
                lnk_link.ValidationGroup = "ort_equipo"
                lnk_link.CausesValidation = False
                lnk_link.CommandArgument = str_nombre.ToString

                ' Three cases. An OT with equipment enables the link if a permission row names
                ' this control or the role id is 1. An OT without equipment enables every tab.
                ' With no OT, every tab is disabled and shown with the inactive style.
                If m_int_idot > 0 AndAlso New doc_documento_ot(m_int_idot, -1).a_int_id_equipo > 0 Then
                    dtvPermisos.RowFilter = " nombreControl ='" & dtr_dana("nombreControl").ToString & "'"
                    lnk_link.Enabled = (dtvPermisos.ToTable.Rows.Count > 0 Or CInt(f_str_rolActual) = 1)
                    If lnk_link.Enabled Then
                        lnk_link.CssClass = "lnk_tab"
                    Else
                        lnk_link.CssClass = "lnk_tab_inhabilitado"
                    End If
                ElseIf m_int_idot > 0 And New doc_documento_ot(m_int_idot, -1).a_int_id_equipo = 0 Then
                    lnk_link.CssClass = "lnk_tab"
                    lnk_link.Enabled = True
                Else
                    lnk_link.CssClass = "lnk_tab_inhabilitado"
                    lnk_link.Enabled = False
                End If

                ' Because this method runs in Page_Load and again inside several handlers, an
                ' existing link found by id is only restyled, not added a second time with the
                ' same id.
                If tab_equi.FindControl("lnk_" & str_nombre) IsNot Nothing Then
                    Dim lnk_linknuevo As LinkButton = CType(tab_equi.FindControl("lnk_" & str_nombre.ToString), LinkButton)
                    lnk_linknuevo.CssClass = lnk_link.CssClass
                    lnk_linknuevo.Enabled = lnk_link.Enabled
                    lnk_linknuevo = Nothing
                Else
                    tab_equi.s_crearControlTab(lnk_link)
                End If

                dtvPermisos = Nothing
            End If

        Next

        ' Only for the active tab "ort_reporteTecnico": it loads the first tab, in "orden" order,
        ' that the role may see and makes it active.
        If Me.tab_equi.a_str_tabActivo = "ort_reporteTecnico" Then

            ' int_i counts loaded tabs. It rises only after a permitted tab is handled, so rows
            ' without permission are skipped and the loop exits on the row after the first load.
            Dim int_i As Integer = 1
            Dim dtt_permiso As DataTable
            For Each dtr_dana In dtt_tab.Rows
                If int_i = 1 Then
                    'Buscando el id del equipo
                    If m_int_idot Then
                        Dim obj_ot As New doc_documento_ot(m_int_idot, -1)
                        dtt_permiso = New Seguridad().f_dtt_permisoTabEquipos(CInt(f_str_rolActual), CInt(dtr_dana("id")))
                        If dtt_permiso.Rows.Count() > 0 Then
                            ' Each control name maps to its loader and to the tab name stored as
                            ' active; names outside these five load nothing but still count.
                            Select Case CStr(dtr_dana("nombreControl"))
                                Case "inc_tiempos"

                                    '1 Antes observaciones
                                    s_cargarTiempos()
                                    Me.tab_equi.a_str_tabActivo = "tiempos"

                                Case "inc_observaciones"
                                    '2
                                    s_cargaReporteTecnico_equipo(obj_ot.a_int_id_equipo)
                                    Me.tab_equi.a_str_tabActivo = "observaciones"
                                Case "ort_variables"
                                    ' 3
                                    s_cargarAtributos(obj_ot.a_int_id_equipo)
                                    Me.tab_equi.a_str_tabActivo = "variables"

                                Case "inc_pendientes"
                                    '4 Antes causas
                                    s_cargapendientes()
                                    Me.tab_equi.a_str_tabActivo = "pendientes"
                                Case "inc_fallas"
                                    ' 5 recomendaciones
                                    s_cargarfallas(obj_ot.a_int_id_equipo)
                                    Me.tab_equi.a_str_tabActivo = "fallas"
                            End Select
                            int_i += 1
                        End If
                    End If
                Else
                    Exit For
                End If
            Next

        End If
    End Sub
    ''' Descripción
    ''' carga los datos de la OT y el equipo 
    ''' Parametros de entrada
    ''' p_int_reporte :Identificador del ReporteTécnico
    ''' 
    ''' Valor de retorno
    ''' 
    ''' Datos en BD 
    ''' 
    ''' Historia de modificaciones
    ''' Martes 27 de Julio de 2010           Creación del método

    Private Sub s_cargarEquipos(ByVal p_int_reporte As Integer)

        'Declaración de variables
        Dim dtt_ordenesGroupReporte As DataTable
        Dim dtt_ordenesGroupActividades As DataTable
        Dim dtt_reporteTiempos As DataTable
        Dim dtr_fila As DataRow
        Dim str_idOrdenes As String = ""
        Dim int_i As Integer = 0
        Dim obj_catActividad As cat_catalogo_actividad = Nothing

        Dim ordeneOtTemporales As DataTable

        ' Stored first so that the permission check and the Reporte calls made after this method
        ' see the new report.
        m_int_idreporte = p_int_reporte

        '###########################################################################

        ordeneOtTemporales = New DataTable
        Dim str_idequipos As String = ""
        Dim str_Idsequipos As String = ""
        Dim bol_cruce As Boolean = False
        Dim bol_existe As Boolean = False
        Dim bol_otSinEquipo As Boolean = False
        ' Type 6 programming rows of the report, grouped per row with equipment id, OT id and a
        ' "prefix-number" label. The condition closes a parenthesis and continues with a group by,
        ' so it is shaped to be inserted into the query that f_dttort_programaciones builds.
        dtt_ordenesGroupReporte = ort_programacion.f_dttort_programaciones(" id_reporteTecnico=" & p_int_reporte.ToString & " and id_tipoProgramacion=" & 6 & ") group by (id),([doc_documento.ot_id_equipo]),([id_documento.ot]),([doc_documento_ot_prefijo]),([doc_documento_ot_documento_numero] ", " id   ", " id , [doc_documento.ot_id_equipo] as 'id_equipo',[id_documento.ot] as 'ot', [doc_documento_ot_prefijo] + '-' + cast([doc_documento_ot_documento_numero] as varchar )as 'documento' ", web.f_str_empresaActual)

        ' Rows grouped by activity, technician and OT; the "id" column is the lowest programming
        ' id of the whole report, the same on every row.
        dtt_ordenesGroupActividades = ort_programacion.f_dttort_programaciones(" id_reporteTecnico=" & p_int_reporte.ToString & " and id_tipoProgramacion=" & 6 & ")  group by ([id_catalogo.actividad]),([id_usuario]),([id_documento.ot] ", " id ", " (select min(id) from view_ort_programacion where id_reporteTecnico=" & p_int_reporte.ToString & " )as 'id' ,[id_documento.ot] as 'ot',[id_catalogo.actividad],[id_usuario] ", web.f_str_empresaActual)
        ' Time rows of the report with no programming type filter, newest desde_fh first; the
        ' window dates below rely on this order.
        dtt_reporteTiempos = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & CStr(p_int_reporte) & ") group by (id) ,(desde_fh),(duracion", "desde_fh desc", " max(id),desde_fh,duracion", web.f_str_empresaActual)

        ' The extra column is added before its schema is copied, so the temporary table also has
        ' "equipo".
        dtt_ordenesGroupReporte.Columns.Add("equipo", GetType(String))
        Dim col As DataColumn
        For Each col In dtt_ordenesGroupReporte.Columns
            ordeneOtTemporales.Columns.Add(col.ColumnName, col.DataType)
        Next

        Dim dtr_reporte As DataRow
        ' Keeps one row per OT. str_idOrdenes collects OT ids; a row whose OT is already listed
        ' sets bol_cruce and is skipped, and the flag resets for the next row. Rows for OTs 10,
        ' 10, 12 give two table rows and "10,12,".
        For Each dtr_reporte In dtt_ordenesGroupReporte.Rows

            If str_idOrdenes = "" Then

                str_idOrdenes = str_idOrdenes & dtr_reporte("ot") & ","
                str_Idsequipos = str_Idsequipos & dtr_reporte("id_equipo") & ","
            Else
                Dim str_ot As String
                For Each str_ot In str_idOrdenes.Split(","c)
                    If str_ot <> "" AndAlso CInt(str_ot) = dtr_reporte("ot") Then
                        bol_cruce = True
                    End If
                Next
                If Not bol_cruce Then
                    str_idOrdenes = str_idOrdenes & dtr_reporte("ot") & ","
                    str_Idsequipos = str_Idsequipos & dtr_reporte("id_equipo") & ","
                End If
            End If


            If Not bol_cruce Then
                ordeneOtTemporales.Rows.Add(ordeneOtTemporales.NewRow)
                ' The equipment name is loaded only for a positive id; OTs without equipment get
                ' an empty name. The value is written to the source row and then all columns are
                ' copied into the new row.
                If CInt(dtr_reporte("id_equipo")) > 0 Then
                    Dim equi_equipo As New equ_equipo(CInt(dtr_reporte("id_equipo")), -1)
                    dtr_reporte("equipo") = equi_equipo.a_str_equipo
                    equi_equipo = Nothing
                Else
                    dtr_reporte("equipo") = ""
                End If
                For Each col In dtt_ordenesGroupReporte.Columns
                    ordeneOtTemporales.Rows(ordeneOtTemporales.Rows.Count - 1)(col.ColumnName) = dtr_reporte(col.ColumnName)
                Next
            Else
                bol_cruce = False

            End If
        Next


        ' With newest first, row 0 gives the end and the last row gives the start. Rows 09:00 (2
        ' h) and 07:00 (1 h) give an end of 11:00 and a start of 07:00.
        If dtt_reporteTiempos.Rows.Count > 0 Then
            Me.m_dat_fechafinal = CDate(dtt_reporteTiempos.Rows(0)("desde_fh").ToString).AddHours(CDbl(dtt_reporteTiempos.Rows(0)("duracion")))
            m_dat_fechainicial = CDate(dtt_reporteTiempos.Rows(dtt_reporteTiempos.Rows.Count - 1)("desde_fh").ToString)
        End If

        ' Sums the durations of the technician with the highest user id among the report's active
        ' rows; an empty or null sum fails IsNumeric and leaves the previous total.
        Dim dtt_duracion As DataTable = ort_programacion.f_dttort_programaciones("id_usuario = (select max(id_usuario) from ort_programacion where id_reportetecnico=" & p_int_reporte & " and active=1) and id_reporteTecnico=" & p_int_reporte, "1", "sum(duracion) as a", web.f_str_empresaActual("ort_programaciones"))
        If dtt_duracion.Rows.Count > 0 AndAlso IsNumeric(dtt_duracion.Rows(0)("a")) Then
            Me.m_dbl_duracion = CDbl(dtt_duracion.Rows(0)("a"))
        End If
        dtt_duracion = Nothing

        '################################################################################################
        '1. Reinicializando propiedades
        Me.m_str_actividades = ""
        m_str_tecnicos = ""

        '2. Iniciando las actividades y los tecnicos con los datos de la BD
        If Not dtt_ordenesGroupReporte Is Nothing AndAlso dtt_ordenesGroupReporte.Rows.Count > 0 Then
            ' Cleared before the new table is assigned further down.
            Me.m_dtt_otsreporte = Nothing

            Dim vie_ord As New DataView(dtt_ordenesGroupReporte)
            vie_ord.RowStateFilter = DataViewRowState.CurrentRows
            'ordenando la actividad por la más antigua para mostrar antes en la pestaña
            vie_ord.Sort = "id asc"
            ' The row with the lowest programming id sets the current programming row and OT, so
            ' every reload returns to the oldest OT.
            If vie_ord.ToTable.Rows.Count > 0 Then
                m_int_programacion = CType(vie_ord.ToTable.Rows(0)("id"), Integer)
                m_int_idot = CType(vie_ord.ToTable.Rows(0)("ot"), Integer)
            End If
            vie_ord = Nothing

            m_dtt_otsreporte = ordeneOtTemporales
            ' When the first row's OT is 0 (a report with no OT yet) the grid is emptied instead
            ' of showing a placeholder row.
            If Me.m_dtt_otsreporte Is Nothing Or Me.m_dtt_otsreporte.Rows(0)("ot") = 0 Then
                Me.grs_otsEquipos.DataSource = Nothing
                Me.grs_otsEquipos.DataBind()
                Me.grs_otsEquipos.Dispose()
            Else
                Me.grs_otsEquipos.DataSource = Me.m_dtt_otsreporte
                Me.grs_otsEquipos.DataBind()
            End If

            ' actualizar los motivos
            For Each dtr_fila In dtt_ordenesGroupActividades.Rows
                If m_str_actividades = "" Then
                    obj_catActividad = New cat_catalogo_actividad(CType(dtr_fila("id_catalogo.actividad"), Integer), -1)
                    ' Each entry holds the activity id and its estimated duration from the
                    ' catalogue, ending in "|".
                    Me.m_str_actividades = m_str_actividades & obj_catActividad.a_int_id & "@" & obj_catActividad.a_dbl_duracionEstimada & "|"
                Else
                    'buscando si la actividad ya existe
                    Dim str_actividad As String
                    For Each str_actividad In m_str_actividades.Split("|"c)
                        If str_actividad <> "" Then
                            If CInt(str_actividad.Split("@"c)(0)) = CType(dtr_fila("id_catalogo.actividad"), Integer) Then
                                bol_existe = True
                            End If
                        End If
                    Next

                    ' si no existe la actividad
                    If Not bol_existe Then
                        obj_catActividad = New cat_catalogo_actividad(CType(dtr_fila("id_catalogo.actividad"), Integer), -1)
                        Me.m_str_actividades = m_str_actividades & obj_catActividad.a_int_id & "@" & obj_catActividad.a_dbl_duracionEstimada & "|"
                    Else
                        bol_existe = False
                    End If
                End If
                'Fin actualización de los motivos
                If m_str_tecnicos = "" Then
                    m_str_tecnicos = m_str_tecnicos & dtr_fila("id_usuario").ToString & ","
                Else
                    Dim str_tecnico As String
                    For Each str_tecnico In m_str_tecnicos.Split(","c)
                        If str_tecnico <> "" AndAlso CInt(str_tecnico) = CType(dtr_fila("id_usuario"), Integer) Then
                            bol_existe = True
                        End If
                    Next

                    If Not bol_existe Then
                        m_str_tecnicos = m_str_tecnicos & dtr_fila("id_usuario").ToString & ","
                    Else
                        bol_existe = False
                    End If
                End If
            Next

        End If

        'Depurando datos
        If m_str_actividades <> "" Then
            Me.m_str_actividades = Me.m_str_actividades.Remove(Me.m_str_actividades.LastIndexOf("|"), 1)
        End If
        If m_str_tecnicos <> "" Then
            Me.m_str_tecnicos = m_str_tecnicos.Remove(Me.m_str_tecnicos.LastIndexOf(","), 1)

        End If

        ' Counts the distinct OTs in int_i and notes whether any of them is OT 0, meaning a
        ' programming row with no OT.
        If str_idOrdenes <> "" Then
            Me.bus_equipo.Visible = True
            str_idOrdenes = str_idOrdenes.Remove(str_idOrdenes.LastIndexOf(","), 1)
            Dim str_id As String
            For Each str_id In str_idOrdenes.Split(","c)
                If CInt(str_id) = 0 Then
                    bol_otSinEquipo = True
                End If
                int_i += 1
            Next
        End If

        If str_Idsequipos <> "" Then
            str_Idsequipos = str_Idsequipos.Remove(str_Idsequipos.LastIndexOf(","), 1)
        End If


        ' A report whose only OT is 0. With a current OT, the equipment search is limited to that
        ' OT's branch and the OT pickers are hidden. Otherwise the OT search is shown and the
        ' equipment search is hidden.
        If bol_otSinEquipo And int_i = 1 Then

            If m_int_idot > 0 Then

                Me.bus_equipo.Visible = True
                Dim obj_ot As New doc_documento_ot(m_int_idot, -1)
                Me.bus_equipo.a_str_filtroTemporal = " id > 0" & " and  id_sucursal=" & obj_ot.a_int_id_sucursal.ToString
                obj_ot = Nothing
                bus_equipo.s_enlazar()

                Me.busOts.Visible = False
                Me.busOts.ValorSeleccionado = 0
                Me.lbl_ot.Visible = False
                Me.drp_ots.Visible = False
                Me.tr_nuevaOt.Visible = If(Me.drp_ots.Visible = True, Me.drp_ots.SelectedValue <> "" AndAlso CDbl(Me.drp_ots.SelectedValue) = 0, False)
                Me.tr_tipo_ot.Visible = If(Me.drp_ots.Visible = True, Me.drp_ots.SelectedValue <> "" AndAlso CDbl(Me.drp_ots.SelectedValue) = 0, False)
                lbl_equipos.Visible = True
                lbl_ots.Visible = False
                lbl_tipo_ot.Visible = False
                Me.bus_tipo_ots.Visible = False
                Me.bus_tipoServicio.Visible = False
                Me.lbl_tiposervicio.Visible = False

                Me.bti_eliminar.Visible = True


            Else

                Me.busOts.Visible = True
                Me.busOts.ValorSeleccionado = 0
                Me.lbl_ot.Visible = True
                Me.lbl_equipos.Visible = False
                Me.lbl_ots.Visible = False
                Me.drp_ots.Visible = False
                Me.tr_nuevaOt.Visible = If(Me.drp_ots.Visible = True, Me.drp_ots.SelectedValue <> "" AndAlso CDbl(Me.drp_ots.SelectedValue) = 0, False)
                Me.tr_tipo_ot.Visible = If(Me.drp_ots.Visible = True, Me.drp_ots.SelectedValue <> "" AndAlso CDbl(Me.drp_ots.SelectedValue) = 0, False)
                Me.bus_equipo.Visible = False
                Me.bti_eliminar.Visible = False

            End If

        Else
            ' Any other case: the current OT decides the layout. This also covers a report with no
            ' rows, where m_int_idot keeps its earlier value.
            Dim obj_ot As New doc_documento_ot(m_int_idot, -1)
            If obj_ot.a_int_id_equipo > 0 Then

                ' Equipment already in the report is excluded, for example " and  id not in(3,8
                ' )"; without ids only the branch filter applies.
                Me.bus_equipo.a_str_filtroTemporal = " id > 0" & " and  id_sucursal=" & obj_ot.a_int_id_sucursal.ToString & IIf(str_Idsequipos <> "", " and  id not in(" & str_Idsequipos & " )", " ")
                bus_equipo.s_enlazar()

                Me.busOts.Visible = False
                Me.busOts.ValorSeleccionado = 0
                Me.lbl_ot.Visible = False
                Me.drp_ots.Visible = True
                Me.tr_nuevaOt.Visible = If(Me.drp_ots.Visible = True, Me.drp_ots.SelectedValue <> "" AndAlso CDbl(Me.drp_ots.SelectedValue) = 0, False)
                Me.tr_tipo_ot.Visible = If(Me.drp_ots.Visible = True, Me.drp_ots.SelectedValue <> "" AndAlso CDbl(Me.drp_ots.SelectedValue) = 0, False)
                lbl_equipos.Visible = True
                lbl_ots.Visible = True
                Me.lbl_tiposervicio.Visible = True

                Me.bus_tipoServicio.Visible = True

                lbl_tipo_ot.Visible = True
                bus_tipo_ots.Visible = True

                lbl_tipo_ot.Visible = True
                Me.bus_tipo_ots.Visible = True
                Me.bti_eliminar.Visible = True
            Else

                ' An OT without equipment: only the equipment search stays, limited to the OT's
                ' branch, and creating an OT is disabled until equipment is chosen.
                Me.bus_equipo.a_str_filtroTemporal = " id > 0" & " and  id_sucursal=" & obj_ot.a_int_id_sucursal.ToString
                bus_equipo.s_enlazar()

                Me.bus_tipoServicio.Visible = False
                Me.lbl_tiposervicio.Visible = False

                Me.lbl_tipo_ot.Visible = False
                Me.bus_tipo_ots.Visible = False

                Me.busOts.Visible = False
                Me.busOts.ValorSeleccionado = 0
                Me.lbl_ot.Visible = False
                Me.drp_ots.Visible = False
                Me.tr_nuevaOt.Visible = If(Me.drp_ots.Visible = True, Me.drp_ots.SelectedValue <> "" AndAlso CDbl(Me.drp_ots.SelectedValue) = 0, False)
                Me.tr_tipo_ot.Visible = If(Me.drp_ots.Visible = True, Me.drp_ots.SelectedValue <> "" AndAlso CDbl(Me.drp_ots.SelectedValue) = 0, False)
                lbl_equipos.Visible = True
                lbl_ots.Visible = False
                Me.bti_crearOT.Enabled = False
                Me.bti_eliminar.Visible = True
            End If
            obj_ot = Nothing
        End If


        'Inicializando propiedades 

        If m_int_idreporte = 0 Then
            Me.m_int_idreporte = p_int_reporte
        End If


        'Cargando el tab para que no me muestre la de variables

        If m_int_idot > 0 AndAlso New doc_documento_ot(m_int_idot, -1).a_int_id_equipo > 0 Then
            grs_otsEquipos.SelectedIndex = 0
            s_seleccionarTab(Me.tab_equi.a_str_tabActivo)
            s_cargartabs()
            s_enlazarEquipos(m_int_idot)
            drp_ots.Items.Clear()
        ElseIf m_int_idot > 0 AndAlso New doc_documento_ot(m_int_idot, -1).a_int_id_equipo = 0 Then
            grs_otsEquipos.SelectedIndex = 0
            s_seleccionarTab(m_enu_tabs.tiempos.ToString)
            s_cargartabs()
            s_enlazarEquipos(m_int_idot)
            drp_ots.Items.Clear()
        Else
            s_seleccionarTab(m_enu_tabs.tiempos.ToString)
            s_cargartabs()
        End If
    End Sub

    ''' <summary>
    ''' Shows the variables tab and hides the others. The variables control is initialised only when
    ''' it was hidden, so choosing the same tab again keeps its state until a reset hides it.
    ''' </summary>
    Private Sub s_cargarAtributos(ByVal p_int_equipo As Integer)
        ort_fallas1.Visible = False

        Me.ort_tiempo1.Visible = False
        Me.ort_pendiente1.Visible = False
        Me.ort_reporte.Visible = False

        If Not inc_variables.Visible Then
            inc_variables.Visible = True
            inc_variables.s_inicializar(Me.m_int_programacion, p_int_equipo, m_int_idot)
        End If
        
    End Sub
    Private Sub s_cargarfallas(ByVal p_int_equipo As Integer)

        inc_variables.Visible = False

        Me.ort_tiempo1.Visible = False
        Me.ort_pendiente1.Visible = False
        Me.ort_reporte.Visible = False

        ' The programming row is updated on every call, but the list is rebound only when the
        ' control was hidden.
        ort_fallas1.m_int_programacion = Me.m_int_programacion
        If Not Me.ort_fallas1.Visible Then

            Me.ort_fallas1.Visible = True
            ort_fallas1.s_enlazar()
        End If
    End Sub

    Private Sub s_cargarTiempos()

        inc_variables.Visible = False
        Me.ort_fallas1.Visible = False

        Me.ort_pendiente1.Visible = False
        Me.ort_reporte.Visible = False

        ' The times control's end date is set to the earliest desde_fh among the current OT's rows
        ' in this report (ascending sort, row 0); the query has to return at least one row.
        Me.ort_tiempo1.m_dat_fechafinal = CDate(ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & CStr(m_int_idreporte) & " and [id_documento.ot]=" & CStr(m_int_idot) & ") group by (id) ,(desde_fh),(duracion", "desde_fh asc", " max(id),desde_fh,duracion", web.f_str_empresaActual).Rows(0)("desde_fh"))
        ort_tiempo1.m_int_programacion = Me.m_int_programacion
        If Not Me.ort_tiempo1.Visible Then

            Me.ort_tiempo1.Visible = True
            ort_tiempo1.s_enlazar()
        End If
    End Sub
    Private Sub s_cargapendientes()

        inc_variables.Visible = False
        Me.ort_fallas1.Visible = False

        Me.ort_tiempo1.Visible = False

        Me.ort_reporte.Visible = False

        If Not Me.ort_pendiente1.Visible Then
            ' The report id is taken from the current programming row rather than m_int_idreporte,
            ' and the pendings are bound for the current OT.
            ort_pendiente1.a_int_reporte = New ort_programacion(m_int_programacion, -1).a_int_id_reporteTecnico
            Me.ort_pendiente1.Visible = True

            ort_pendiente1.s_enlazar(m_int_idot)
        End If
    End Sub
    Private Sub s_cargaReporteTecnico_equipo(ByVal p_int_equipo As Integer)

        inc_variables.Visible = False
        Me.ort_fallas1.Visible = False

        Me.ort_tiempo1.Visible = False
        Me.ort_pendiente1.Visible = False

        If Not ort_reporte.Visible Then
            ' Like the pendings tab: the report comes from the programming row and the control is
            ' bound for the current OT only when it was hidden.
            ort_reporte.a_int_reporte = New ort_programacion(m_int_programacion, -1).a_int_id_reporteTecnico
            ort_reporte.Visible = True

            ort_reporte.s_enlazar(m_int_idot)
        End If

    End Sub

    ''' Descripción
    ''' crea Registro asignando OT a reporte 
    '''parámetros de entrada:idTipoServicio,idequipo
    '''Valor de retorno:string, ultimo mensaje
    '''Historia de modificaciones
    '''20/10/2009            Creación de la función
    ''' 
    Private Function f_str_crearOTReporte(ByVal p_int_idServicio As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_reporte As Integer, ByVal p_int_idsubtipoDocumento As Integer) As String
        Dim int_ninter As Integer = 0
        Dim obj_reporte As New ort_reporteTecnico(m_int_idreporte, web.f_int_usuarioActual)
        Dim str_msj As String = ""
        ' Creates an OT from the current one with the chosen subtype, equipment and service; the
        ' returned id becomes the OT for the new programming rows.
        int_ninter = Documento.f_int_crearOT(New doc_documento_ot(m_int_idot, web.f_int_usuarioActual), p_int_idsubtipoDocumento, p_int_idEquipo, p_int_idServicio, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True), str_msj)

        'Actualizando los datos del reporte
        Dim dbl_duracion As Double = Me.m_dbl_duracion / (Me.m_dtt_otsreporte.Rows.Count + 1)
        ' Rewrites the existing report rows with the new per-OT duration; each later step runs
        ' only while the message stays empty.
        str_msj = Reporte.f_str_actualizaReporte(m_int_idreporte, dbl_duracion, m_str_actividades, web.f_int_usuarioActual, m_dat_fechafinal, m_dat_fechainicial, web.f_str_empresaActual, web.f_str_licencia(True), False, True)
        ' The new OT starts after the existing shares: with 2 hours each and 2 OTs it begins 4
        ' hours after m_dat_fechainicial.
        Dim dat_fechainicial As Date = m_dat_fechainicial.AddHours(dbl_duracion * m_dtt_otsreporte.Rows.Count)
        If str_msj = "" Then
            str_msj = Reporte.f_str_crearReporte(int_ninter, obj_reporte, m_str_actividades, False, m_str_tecnicos, dat_fechainicial, dbl_duracion, "", web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True), False)
        End If

        If str_msj = "" Then
            ' The new OT is moved to state "CUR" as the last step.
            str_msj = Reporte.f_str_cambiarEstado(int_ninter, "CUR", web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
        End If
        Return str_msj
    End Function

    ''' Descripción
    ''' asigna una OT existente al reporte
    '''parámetros de entrada:identificador de la OT
    '''Valor de retorno:string, ultimo mensaje
    '''Historia de modificaciones
    '''20/10/2009            Creación de la función
    ''' 
    Private Function f_str_asignarOtReporte(ByVal p_int_ot As Integer) As String

        Dim obj_reporte As New ort_reporteTecnico(m_int_idreporte, web.f_int_usuarioActual)
        Dim str_msj As String = ""
        ' Same split as when creating an OT: the chosen existing OT becomes one more share, placed
        ' after the current ones.
        Dim dbl_duracion As Double = Me.m_dbl_duracion / (Me.m_dtt_otsreporte.Rows.Count + 1)
        Dim dat_fechainicial As Date = m_dat_fechainicial.AddHours(dbl_duracion * m_dtt_otsreporte.Rows.Count)
        ' validar gasto
        Dim obj_gasto As New gas_gasto(New ort_reporteTecnico(m_int_idreporte, web.f_int_clienteAutenticado).a_int_id_gasto, web.f_int_clienteAutenticado)
        'Vrificar si el gasto tiene un estado diferente a nuevo se notifica 
        'que no se puede actualizar la información
        If obj_gasto.a_int_id_estadoTipoDocumento > Documento.f_int_estadoDocumento("NUE", 0, web.f_str_empresaActual("doc_estadoTipoDocumento")) Then
            str_msj = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "gastoLegalizado")
        Else
            If str_msj = "" Then
                ' Expense details are handled first, then the report times are rewritten, the
                ' programming is created for the chosen OT, and the OT is set to "CUR"; each step
                ' needs an empty message from the one before.
                str_msj = Reporte.f_str_asignarOtDetallegastoenReporte(m_int_idreporte, web.f_int_clienteAutenticado, web.f_str_empresaActual, web.f_str_licencia(True))
            End If

            'Actualizando los datos del reporte
            If str_msj = "" Then
                str_msj = Reporte.f_str_actualizaReporte(m_int_idreporte, dbl_duracion, m_str_actividades, web.f_int_usuarioActual, m_dat_fechafinal, m_dat_fechainicial, web.f_str_empresaActual, web.f_str_licencia(True), False, True)
            End If

            If str_msj = "" Then
                str_msj = Reporte.f_str_crearReporte(p_int_ot, obj_reporte, m_str_actividades, False, m_str_tecnicos, dat_fechainicial, dbl_duracion, "", web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True), False)
            End If

            If str_msj = "" Then
                str_msj = Reporte.f_str_cambiarEstado(p_int_ot, "CUR", web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
            End If
        End If
            obj_gasto = Nothing

            Return str_msj
    End Function

    Private Sub s_seleccionarTab(ByVal p_str_tab As String)

        ' Loaded once so each tab loader gets the current OT's equipment id.
        Dim obj_ot As New doc_documento_ot((m_int_idot), web.f_int_usuarioActual)

        Dim dtt_perProyectos As DataTable
        'Traer fucionalidades
        dtt_perProyectos = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and nombreControl='inc_equipo'", "", "id,funcionalidad", "")
        Dim dtv_tabs As DataView
        ' Keeps the child tabs whose nombreControl ends with the given name: "tiempos" matches
        ' "inc_tiempos". Quotes are doubled for the LIKE, and an empty name matches every child.
        dtv_tabs = New DataView(gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & dtt_perProyectos.Rows(0)("id") & " and nombreControl like '%" & If(p_str_tab, "").Replace("'", "''") & "'", "orden", "id,funcionalidad,nombreControl", ""), "", "", DataViewRowState.CurrentRows)

        Dim str_tab As String = ""
        Dim dtr_dana As DataRow
        ' The loop overwrites str_tab, so among several matches the last permitted one with a
        ' caption wins.
        For Each dtr_dana In dtv_tabs.ToTable.Rows

            Dim dtt_tabsAMostrar As DataTable = New Seguridad().f_dtt_permisoTabEquipos(CInt(f_str_rolActual), CInt(dtr_dana("id")))

            If dtt_tabsAMostrar.Rows.Count > 0 AndAlso dtr_dana("funcionalidad") <> "" Then

                str_tab = CStr(dtr_dana("nombreControl"))
            End If
        Next

        ' At most one loader runs, chosen by the full control name found above.
        If str_tab = "inc_tiempos" Then
            s_cargarTiempos()
        End If
        If str_tab = "inc_observaciones" Then
            s_cargaReporteTecnico_equipo(obj_ot.a_int_id_equipo)
        End If

        If str_tab = "ort_variables" Then
            s_cargarAtributos(obj_ot.a_int_id_equipo)
        End If

        If str_tab = "inc_pendientes" Then
            s_cargapendientes()
        End If

        If str_tab = "inc_fallas" Then
            s_cargarfallas(obj_ot.a_int_id_equipo)
        End If
        ' The requested name is stored as active even if no tab matched, and s_cargartabs and
        ' grs_otsEquipos_RowCommand compare against this value.
        Me.tab_equi.a_str_tabActivo = p_str_tab

    End Sub

    ''' Descripción
    ''' Elimina OT de Reporte
    '''parámetros de entrada:identificador del reporte
    '''Valor de retorno
    '''Historia de modificaciones
    '''20/09/2009            Creación de la función
    Private Sub s_eliminar()
        Dim dbl_duracion As Double = 0
        Dim str_msj As String = ""
        ' Same expense check as when assigning an OT: a report whose expense is past "NUE" cannot
        ' lose an OT.
        Dim obj_gasto As New gas_gasto(New ort_reporteTecnico(m_int_idreporte, web.f_int_clienteAutenticado).a_int_id_gasto, web.f_int_clienteAutenticado)
        'Vrificar si el gasto tiene un estado diferente a nuevo se notifica 
        'que no se puede actualizar la información
        If obj_gasto.a_int_id_estadoTipoDocumento > Documento.f_int_estadoDocumento("NUE", 0, web.f_str_empresaActual("doc_estadoTipoDocumento")) Then
            str_msj = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "gastoLegalizado")
        Else
            'Obteniendo la duracion de la actividad
            dbl_duracion = CDbl(Me.m_dbl_duracion / (Me.m_dtt_otsreporte.Rows.Count - 1))
            ' The last argument is True when the removed OT is the report's only one.
            str_msj = Reporte.f_str_EliminarOTenREporte(m_int_idreporte, m_int_idot, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True), IIf(m_dtt_otsreporte.Rows.Count = 1, True, False))
            If str_msj = "" AndAlso m_dtt_otsreporte.Rows.Count > 1 Then
                str_msj = Reporte.f_str_actualizaReporte(m_int_idreporte, dbl_duracion, m_str_actividades, web.f_int_usuarioActual, m_dat_fechafinal, m_dat_fechainicial, web.f_str_empresaActual, web.f_str_licencia(True), True, False)
            End If

        End If
            obj_gasto = Nothing
        ' On success the whole control is bound again from the report; on failure the returned
        ' message is shown as is, without a resource lookup.
        If str_msj = "" Then

            s_enlazar(m_int_idreporte)

        Else 'si hay error presentar el mensaje
            Me.lbl_mensaje.Text = str_msj

        End If

    End Sub

#End Region

#Region "Métodos generados"
    Protected Sub tab_equi_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles tab_equi.Tab
        Dim tab As CommandEventArgs
        ' The event data arrives as EventArgs and is copied into a CommandEventArgs to reach
        ' CommandArgument; tab clicks are ignored while there is no current OT.
        tab = New CommandEventArgs(CType(e, CommandEventArgs))
        If m_int_idot > 0 Then
            s_seleccionarTab(CStr(tab.CommandArgument))
        End If
        tab = Nothing
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Me.IsPostBack Then
            ' Only the first request clears the active tab.
            m_bol_inicial = True
            'Cuando se hace el primer llamado dejo el tab de reporte tecnico
            Me.tab_equi.a_str_tabActivo = ""

        Else
            ' Tab links are created in code, so they must be built again on every request,
            ' postbacks included, for their click events to be raised.
            m_bol_inicial = False
        End If
        'Cargando los tabs

        s_cargartabs()


    End Sub
    ''' <summary>
    ''' Descripción
    ''' Enlaza la información del reporte de ontecnico y de la OT asociada a el
    ''' 
    ''' Parámetros de entrada 
    ''' p_id: Identificado del ReporteTécnico
    ''' 
    ''' Valor de retorno
    ''' 
    ''' Datos en BD 
    ''' retorna los datos del reportte recuperado en la BD
    ''' 
    ''' Historia de modificaciones
    '''30/7/2010   Creación del metodo
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        ' After the base bind, controls are reset, s_cargarEquipos loads the report from
        ' a_int_idRegistro, and the permission check runs last because it reads the
        ' m_int_idreporte that s_cargarEquipos sets.
        MyBase.s_enlazar(p_id)

        'Inicializando los controles por defecto
        s_incilizarControles()

        'Enlazar las actividades adicionales
        s_cargarEquipos(Me.a_int_idRegistro)

        'Del area o aplicación que deve dejar activo cada vez que se abre un reporte
        If m_str_tabDespuesREP <> "" Then
            ' The empty tab name matches every child tab, so the last permitted one is loaded.
            Me.m_bol_inicial = True
            s_seleccionarTab("")
            m_str_tabDespuesREP = ""
        End If

        s_cambiarestadoControles()
    End Sub
    Private Sub s_cargarTab()

    End Sub

    Private Sub s_enlazarEquipos(ByVal p_int_ot As Integer)

        ' The equipment search leaves out the current OT's own equipment and is limited to that
        ' OT's branch; the OT is read from m_int_idot.
        Me.bus_equipo.a_str_filtroTemporal = "id not in(" & New doc_documento_ot(m_int_idot, -1).a_int_id_equipo.ToString & ") and  id_sucursal=" & New doc_documento_ot(m_int_idot, -1).a_int_id_sucursal.ToString

        bus_equipo.s_enlazar()


    End Sub

    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        ' The base output is written first. GetPostBackClientHyperlink with True registers each
        ' "Select$i" argument for event validation, and that registration is accepted only during
        ' rendering.
        MyBase.Render(writer)

        Dim i As Integer
        Dim j As Integer

        For i = 0 To grs_otsEquipos.Rows.Count - 1

            For j = 0 To grs_otsEquipos.Columns.Count - 1

                grs_otsEquipos.Rows(i).Cells(j).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(grs_otsEquipos, "Select$" & i, True)

            Next

        Next
    End Sub

    Protected Sub grs_otsEquipos_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grs_otsEquipos.RowCommand

        ' The grid link carries the programming id in CommandArgument and the OT id in
        ' CommandName.
        Me.m_int_programacion = CInt(e.CommandArgument)
        Me.m_int_idot = CInt(e.CommandName)

        Dim int_i As Integer = 0
        Dim dtr_fila As GridViewRow
        ' Validando que programaciones desabilitar
        For Each dtr_fila In Me.grs_otsEquipos.Rows
            Dim lb_dato As LinkButton = CType(dtr_fila.FindControl("lnk_documento"), LinkButton)
            If e.CommandName = lb_dato.CommandName Then
                grs_otsEquipos.SelectedIndex = int_i
            End If
            lb_dato = Nothing
            int_i += 1
        Next
        ' If the active tab is none of the known names and the OT has equipment, the variables tab
        ' becomes the default.
        If Me.tab_equi.a_str_tabActivo <> m_enu_tabs.variables.ToString AndAlso
           Me.tab_equi.a_str_tabActivo <> m_enu_tabs.reporteTecnico_equipo.ToString AndAlso Me.tab_equi.a_str_tabActivo <> m_enu_tabs.tiempos.ToString AndAlso
           Me.tab_equi.a_str_tabActivo <> m_enu_tabs.reporteTecnico_equipo.ToString AndAlso Me.tab_equi.a_str_tabActivo <> m_enu_tabs.pendientes.ToString AndAlso Me.tab_equi.a_str_tabActivo <> m_enu_tabs.fallas.ToString AndAlso
           New doc_documento_ot(m_int_idot, -1).a_int_id_equipo > 0 Then
            Me.tab_equi.a_str_tabActivo = m_enu_tabs.variables.ToString
        End If
        ' Every child is hidden so the tab loaded next binds again for the newly chosen OT.
        Me.ort_fallas1.Visible = False

        Me.ort_tiempo1.Visible = False
        Me.ort_pendiente1.Visible = False
        Me.inc_variables.Visible = False

        Me.ort_reporte.Visible = False
        s_cargartabs()

        ' An OT without equipment can only show the times tab.
        If New doc_documento_ot(m_int_idot, -1).a_int_id_equipo = 0 Then
            tab_equi.a_str_tabActivo = m_enu_tabs.tiempos.ToString
        End If
        s_seleccionarTab(tab_equi.a_str_tabActivo)
        s_enlazarEquipos(m_int_idot)


    End Sub

    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar

        Dim dtt_ots As DataTable = Nothing
        Dim str_equipos As String = ""
        Dim dtr_fila As DataRow

        'Filtrando los equipos ya seleccionados
        For Each dtr_fila In CType(m_dtt_otsreporte, DataTable).Rows

            If CInt(dtr_fila("ot")) > 0 Then
                str_equipos &= dtr_fila("ot") & ","
            End If

        Next
        If str_equipos <> "" Then
            str_equipos = str_equipos.Remove(str_equipos.LastIndexOf(","), 1)
            str_equipos = " id not in (" & str_equipos & ") and "
        End If

        'Enlazando las ordenes de trabajo del equipo seleccionado



        If bus_equipo.ValorSeleccionado > 0 Then
            ' Enalzar la busqueda de equipos
            dtt_ots = doc_documento_ot.f_dttdoc_documento_otes(str_equipos & " id_equipo= " & CStr(bus_equipo.ValorSeleccionado) & " and  doc_documento_ot_id_estadoTipoDocumento in (select id from view_doc_estadoTipodocumento where estadotipoDocumento_codigo<>'cer' ) ", "", "id,doc_documento_ot_documento_numero,doc_documento_ot_prefijo", web.f_str_empresaActual)
            ' The OT type search is limited to document type 2 once equipment is chosen.
            Me.bus_tipo_ots.a_str_filtroTemporal = "id_tipoDocumento=" & 2
        End If

        ' Llenando los items de las ots
        If Not dtt_ots Is Nothing AndAlso dtt_ots.Rows.Count > 0 Then

            drp_ots.Items.Clear()
            ' The "0" item always comes first and stands for creating a new OT, so SelectedValue
            ' is never empty and CDbl below always has a number.
            drp_ots.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "crearOt"), "0"))
            Dim row As DataRow
            For Each row In dtt_ots.Rows
                drp_ots.Items.Add(New ListItem(row("doc_documento_ot_prefijo") + "-" + row("doc_documento_ot_documento_numero").ToString, row("id").ToString))
            Next

            Me.tr_nuevaOt.Visible = Me.drp_ots.Visible And CDbl(Me.drp_ots.SelectedValue) = 0
            Me.tr_tipo_ot.Visible = Me.drp_ots.Visible And CDbl(Me.drp_ots.SelectedValue) = 0
        Else
            drp_ots.Items.Clear()
            drp_ots.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "crearOt"), "0"))
            Me.tr_nuevaOt.Visible = Me.drp_ots.Visible And CDbl(Me.drp_ots.SelectedValue) = 0
            Me.tr_tipo_ot.Visible = Me.drp_ots.Visible And CDbl(Me.drp_ots.SelectedValue) = 0
        End If
        ' Creating or assigning an OT is allowed only once equipment is chosen.
        If bus_equipo.ValorSeleccionado = 0 Then
            bti_crearOT.Enabled = False
            Me.tr_nuevaOt.Visible = Me.drp_ots.Visible And CDbl(Me.drp_ots.SelectedValue) = 0
            Me.tr_tipo_ot.Visible = Me.drp_ots.Visible And CDbl(Me.drp_ots.SelectedValue) = 0
        Else
            bti_crearOT.Enabled = True
            Me.tr_nuevaOt.Visible = Me.drp_ots.Visible And CDbl(Me.drp_ots.SelectedValue) = 0
            Me.tr_tipo_ot.Visible = Me.drp_ots.Visible And CDbl(Me.drp_ots.SelectedValue) = 0
        End If

    End Sub

    Protected Sub drp_ots_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drp_ots.SelectedIndexChanged
        ' The "0" item (create OT) shows the rows for the new OT's type and service.
        If CDbl(drp_ots.SelectedValue) = 0 Then
            Me.tr_nuevaOt.Visible = True
            Me.tr_tipo_ot.Visible = True
        Else
            Me.tr_nuevaOt.Visible = False
            Me.tr_tipo_ot.Visible = False
        End If
    End Sub

    ''' Descripción
    ''' Evento que crea la ot y la asigna al reporte
    ''' 
    ''' Parámetros de entrada 
    ''' sender: objeto que genera el evento
    ''' e: lista argumentos del evento.
    ''' Valor de retorno
    ''' 
    ''' Historia de modificaciones
    ''' 07/20/2010      Creación del método

    Protected Sub bti_crearOT_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_crearOT.Click

        Dim str_msj As String = ""
        Dim obj_ot As New doc_documento_ot(m_int_idot, web.f_int_usuarioActual)

        ' Branches are tried in order. A current OT without equipment gets the chosen equipment.
        ' An OT picked in busOts replaces the OT on the current programming row. The "0" item
        ' creates a new OT for the chosen equipment. Any other item attaches that existing OT.
        If obj_ot.a_int_id > 0 AndAlso obj_ot.a_int_id_equipo = 0 Then
            obj_ot.a_int_id_equipo = bus_equipo.ValorSeleccionado
            str_msj = obj_ot.f_strActualizar(Nothing)
        ElseIf busOts.ValorSeleccionado > 0 Then
            str_msj = Reporte.f_str_editarOTenReporte(m_int_programacion, busOts.ValorSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
        ElseIf drp_ots.Items.Count > 0 AndAlso CInt(drp_ots.SelectedValue) = 0 Then
            If bus_equipo.ValorSeleccionado > 0 Then
                str_msj = f_str_crearOTReporte(bus_tipoServicio.ValorSeleccionado, CInt(bus_equipo.ValorSeleccionado), a_int_idRegistro, CInt(bus_tipo_ots.ValorSeleccionado))
            Else
                ' These are resource keys in "res_mensajes", shown through the lookup below.
                str_msj = "equiposinOt"
            End If
        Else
            If drp_ots.Items.Count > 0 Then
                str_msj = f_str_asignarOtReporte(CInt(drp_ots.SelectedValue))
            Else
                str_msj = "otSinSeleccionar"
            End If
        End If
        obj_ot = Nothing

        ' Si no hay ningun error
        If str_msj = "" Then
            ' The selections are cleared only after success, so a failed attempt keeps what the
            ' user picked.
            bus_equipo.ValorSeleccionado = 0
            bus_tipoServicio.ValorSeleccionado = 0
            bus_tipo_ots.ValorSeleccionado = 0
            Me.drp_ots.SelectedIndex = -1
            Me.lbl_mensaje.Text = String.Empty
        Else

            ' A message with "|" carries an id after the separator, for example "x|42" gives 42
            ' for the schedule-clash message; any other message is a resource key.
            If str_msj.Contains("|") Then
                Me.lbl_mensaje.Text = web.f_str_MensajeCruceProgramacion(CInt(str_msj.Split("|"c)(1)))
            Else
                Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", str_msj)
            End If
        End If
        'Volviendo a cargar la información del los equipos
        s_cargarEquipos(Me.a_int_idRegistro)

    End Sub

#End Region

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' Removes the current OT from the report, using the checks and duration split in
        ' s_eliminar.
        s_eliminar()
    End Sub
End Class
