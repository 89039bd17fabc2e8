Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports samm_web
Partial Class mob_srv_rep_6
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Cache of the existing attribute rows (id, id_opcionatributo, id_atributo) for the current
    ''' OT, equipment and checklist. f_str_guardarDato loads it on the first multi-select row it
    ''' saves, and s_guardarMultipleSeleccion reads it. It is a plain field, not ViewState, so it
    ''' lasts only for one request and is queried again on every save postback.
    ''' </summary>
    Private m_dtt_atributosEquipo As DataTable

    ''' <summary>
    ''' Equipment id of the OT. s_enlazar stores it in ViewState so later postbacks can use it
    ''' without reloading the OT: the suggested-checklist queries, the save methods and the
    ''' variables lookup. Before s_enlazar has run, the getter yields 0, because CInt converts the
    ''' missing ViewState entry (Nothing) to zero.
    ''' </summary>
    Private Property m_int_idEquipo() As Integer
        Get
            Return CInt(Me.ViewState("m_int_idEquipo"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("m_int_idEquipo") = value
        End Set
    End Property

    ''' <summary>
    ''' Id of the doc_documento.ot_pruebaCheckList row the user tapped in gri_check, kept as text in
    ''' ViewState. gri_check_RowCommand sets it. s_seleccionarListdeGrilla, btnAceptar_Click and
    ''' bti_eliminar_Click convert it back to a number, so they depend on a row having been selected
    ''' earlier.
    ''' </summary>
    Public Property a_str_registroSeleccionado() As String
        Get

            Return CStr(Me.ViewState("a_str_registroSeleccionado"))

        End Get
        Set(ByVal Value As String)

            Me.ViewState("a_str_registroSeleccionado") = Value

        End Set
    End Property

    ''' <summary>
    ''' The script includes are registered on every request. Data is loaded only on the first GET;
    ''' postbacks rebuild state from ViewState and from their own handlers.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The application version is added as a query string, so a new version changes the URL and
        ' browsers fetch the script again instead of using a cached copy.
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "fechaAvanzada", "../../js/Interfaz/fechaAvanzada.js?" & samm_logica.Aplicacion.f_str_version())
        ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "general", "../../js/Interfaz/general.js?" & samm_logica.Aplicacion.f_str_version())
        If Not Me.IsPostBack Then
            s_inicializarControles()
            ' Both checks guard the later CInt(Request.QueryString("r")) calls. When r is missing
            ' or not numeric, the labels are initialised but no OT data is loaded and the
            ' navigation links keep their markup defaults.
            If (Request.QueryString("r") <> "") Then
                If (IsNumeric(Request.QueryString("r"))) Then
                    hpr_volver.NavigateUrl = "rep_4.aspx?r=" & Request.QueryString("r")
                    hpr_siguiente.NavigateUrl = "estado.aspx?r=" & Request.QueryString("r")
                    s_cargarcontroles()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the localized texts, hides the variables grid and the copy-date controls, clears the
    ''' checklist selection and reapplies edit permission. s_enlazar calls it again on every rebind,
    ''' so any rebind also collapses the detail area until a checklist is selected again.
    ''' </summary>
    Public Sub s_inicializarControles()
        Me.HyperLink2.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        Me.hpr_volver.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        Me.hpr_siguiente.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_siguiente")
        Me.lbl_paso6.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "txt_paso6")

        lbl_otT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ot_Abreviado") & ":"
        Me.lbl_clienteT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") & ":"
        Me.lbl_checkList.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_pruebachecklist_atributo_id_pruebachecklist")
        Me.lbl_mostrarSugeridos.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "solo_sugeridos")
        lbl_copiarFechas.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "fechaCopia")
        Me.dtlDatos.Visible = False
        drp_checkList.ClearSelection()
        ' s_permiteEditar returns early when r is not numeric, so this call is harmless on a page
        ' opened without a report.
        s_permiteEditar()
        chb_fechas.Visible = False
        FechaCopia.Visible = False
        FechaCopia.s_inicializarControles()
    End Sub

    ''' <summary>
    ''' Resolves the chain report (r) → first programación row → OT. It then shows the OT as "prefix
    ''' - number" (prefix OT and number 15 give "OT - 15") and the client name, and fills the
    ''' checklist dropdown and the grid. If the report has no programación rows, Rows(0) throws.
    ''' </summary>
    Public Sub s_cargarcontroles()
        Dim l_rep As New capadatos.samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)
        Dim l_dtt_programaciones As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_rep.a_int_id, "", "", web.f_str_empresaActual())
        Dim l_ot As New capadatos.samm_datos.doc_documento_ot(CInt(l_dtt_programaciones.Rows(0)("id_documento.ot")), -1)
        lblOT.Text = l_ot.a_str_prefijo & " - " & l_ot.a_int_documento_numero
        lblCliente.Text = New capadatos.samm_datos.ter_tercero(l_ot.a_int_id_tercero_cliente, -1).a_str_tercero
        ' The dropdown bound here is bound again inside s_enlazar through s_validarCheck, so on
        ' first load the placeholder that stays is the "0" one from s_mostrarTodos or
        ' s_mostrarSugeridos, not the empty-valued one.
        s_enlazarChecklist(CInt(l_dtt_programaciones.Rows(0)("id")))
        s_enlazar(l_ot.a_int_id)
    End Sub

    ''' <summary>
    ''' Fills drp_checkList with every catalogue checklist that is not yet active on the OT of the
    ''' given programación. Columns are aliased id and lista, which become the value and text
    ''' fields. Later rebinds reuse these fields.
    ''' </summary>
    Public Sub s_enlazarChecklist(p_int_programacion As Integer)
        Dim l_ort_prog As New capadatos.samm_datos.ort_programacion(p_int_programacion, -1)
        Dim l_ot As New capadatos.samm_datos.doc_documento_ot(l_ort_prog.a_int_id_documento_ot, -1)
        Dim l_equi As New capadatos.samm_datos.equ_equipo(l_ot.a_int_id_equipo, -1)
        Dim l_usu As New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual(), -1)
        ' The NOT IN subquery drops checklists that already have an active row on this OT, so a
        ' checklist cannot be offered twice while it is active; inactive (removed) ones come back
        ' into the list.
        Dim l_dttLista As DataTable = capadatos.samm_datos.cat_pruebaCheckList.f_dttcat_pruebaCheckListes("id not in(select id_pruebaCheckList from [doc_documento.ot_pruebaCheckList] where active=1 and [id_documento.ot]=" & l_ot.a_int_id & ")", "", "id,pruebaCheckList as lista", web.f_str_empresaActual("cat_pruebaCheckList"))
        With drp_checkList
            .DataSource = l_dttLista
            .DataTextField = "lista"
            .DataValueField = "id"
            .DataBind()
        End With
        ' The empty value marks the placeholder. s_mostrarTodos and s_mostrarSugeridos replace it
        ' with a "0"-valued placeholder when they rebind.
        drp_checkList.Items.Insert(0, New ListItem("-seleccione-", ""))
    End Sub

    ''' <summary>
    ''' Adds the chosen checklist to the OT. The handler resolves the OT through the same report →
    ''' programación → OT chain, then either reactivates an existing OT–checklist row or inserts a
    ''' new one. It ends by rebinding, so the checklist moves from the dropdown to gri_check.
    ''' </summary>
    Protected Sub drp_checkList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_checkList.SelectedIndexChanged
        Dim l_rep As New capadatos.samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)
        Dim l_dtt_programaciones As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_rep.a_int_id, "", "", web.f_str_empresaActual())
        Dim l_ot As New capadatos.samm_datos.doc_documento_ot(CInt(l_dtt_programaciones.Rows(0)("id_documento.ot")), -1)
        Dim l_programacion As Integer = CInt(l_dtt_programaciones.Rows(0)("id"))
        Dim l_ort_prog As New capadatos.samm_datos.ort_programacion(l_programacion, -1)
        Dim l_propietario As New capadatos.samm_datos.doc_documento_ot(l_ort_prog.a_int_id_documento_ot, -1)
        Dim l_equi As New capadatos.samm_datos.equ_equipo(l_propietario.a_int_id_equipo, -1)
        ' The "0" placeholder gives CDbl 0, so choosing it skips any write and only refreshes the
        ' page.
        If CDbl(drp_checkList.SelectedValue) > 0 Then
            Dim l_int_checkList As Integer = CInt(drp_checkList.SelectedValue)
            ' No active filter here, so a row previously deactivated by bti_eliminar_Click is
            ' found and reused rather than duplicated. Only its first match is used.
            Dim l_dtt As DataTable = capadatos.samm_datos.doc_documento_ot_pruebaCheckList.f_dttdoc_documento_ot_pruebaCheckListes("[id_documento.ot]=" & l_propietario.a_int_id & " and id_pruebaCheckList=" & l_int_checkList, "", "id,id_pruebaCheckList", web.f_str_empresaActual("doc_documento.ot"))
            If l_dtt.Rows.Count > 0 Then
                ' Reactivation touches only the OT–checklist row; attribute values deactivated
                ' together with it stay inactive.
                capadatos.samm_datos.doc_documento_ot_pruebaCheckList.f_strActivarXID(CStr(l_dtt.Rows(0)("id")), CStr(True), web.f_int_usuarioActual(), Nothing)
            Else
                Dim l_pruebaCheck As New capadatos.samm_datos.doc_documento_ot_pruebaCheckList(web.f_int_usuarioActual())
                l_pruebaCheck.a_int_id_documento_ot = l_propietario.a_int_id
                l_pruebaCheck.a_int_id_pruebaCheckList = l_int_checkList
                l_pruebaCheck.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_documento.ot"), Nothing)
            End If

        End If
        ' Edit permission is reapplied before rebinding, because s_enlazar hides the buttons but
        ' does not enable or disable them.
        s_permiteEditar()
        s_enlazar(l_propietario.a_int_id)
    End Sub

    ''' <summary>
    ''' Rebinds the whole page for an OT id; ids of zero or less do nothing. It resets the controls,
    ''' stores the equipment id, picks suggested or all checklists, binds the active checklists to
    ''' gri_check, and hides the editing area until a grid row is selected.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_id As Integer)
        If p_id > 0 Then
            s_inicializarControles()
            Dim l_ot As New capadatos.samm_datos.doc_documento_ot(p_id, web.f_int_usuarioActual())
            ' This must run before s_validarCheck, because f_dtt_checkSugeridos and
            ' f_dtt_checkTodos read m_int_idEquipo to find the equipment's catalogue entry.
            m_int_idEquipo = l_ot.a_int_id_equipo
            Dim l_equipoPadre As New capadatos.samm_datos.equ_equipo(l_ot.a_int_id_equipo, web.f_int_usuarioActual())
            s_validarCheck()
            s_cargarAtributosLista(p_id)

            btnAceptar.Visible = False
            bti_eliminar.Visible = False

            lbl_copiarFechas.Visible = False
            chb_fechas.Visible = False
            dtlDatos.Visible = False

            FechaCopia.s_inicializarControles()
        End If
    End Sub

#Region "Parameters attributes checklist list"

    ''' <summary>
    ''' Binds the checklists active on the OT to gri_check. The row id is aliased id_check and the
    ''' checklist name check_checkList. p_id arrives as a String, so the Integer from s_enlazar is
    ''' converted implicitly before being concatenated into the filter.
    ''' </summary>
    Private Sub s_cargarAtributosLista(ByVal p_id As String)

        Dim l_dtt_check As DataTable = capadatos.samm_datos.doc_documento_ot_pruebaCheckList.f_dttdoc_documento_ot_pruebaCheckListes("active=1 and [id_documento.ot]=" & p_id,
                            "", "id as id_check,cat_pruebaCheckList_pruebaCheckList as check_checkList ", web.f_str_empresaActual())

        ' The DataSource is left as a DataTable because gri_motivos_RowDataBound casts it back to
        ' DataTable to read column names for the header.
        gri_check.DataSource = l_dtt_check.DefaultView.ToTable
        gri_check.DataBind()

    End Sub

    ''' <summary>
    ''' Returns every catalogue checklist not active on the OT and appends the localized "suggested"
    ''' text to the names of those linked to the equipment's catalogue entry. The nested loops
    ''' compare each suggested id with each listed id, so a list of 20 against 3 suggestions makes
    ''' 60 comparisons.
    ''' </summary>
    Private Function f_dtt_checkTodos() As DataTable
        Dim l_rep As New capadatos.samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

        Dim l_dtt_programaciones As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_rep.a_int_id, "", "", web.f_str_empresaActual())
        Dim l_ot As New capadatos.samm_datos.doc_documento_ot(CInt(l_dtt_programaciones.Rows(0)("id_documento.ot")), -1)
        Dim l_programacion As Integer = CInt(l_dtt_programaciones.Rows(0)("id"))
        Dim l_ort_prog As New capadatos.samm_datos.ort_programacion(l_programacion, -1)
        Dim l_propietario As New capadatos.samm_datos.doc_documento_ot(l_ort_prog.a_int_id_documento_ot, -1)
        Dim l_equi As New capadatos.samm_datos.equ_equipo(l_propietario.a_int_id_equipo, -1)

        Dim l_dtt_data1 As DataTable = capadatos.samm_datos.cat_pruebaCheckList.f_dttcat_pruebaCheckListes("id not in(select id_pruebaCheckList from [doc_documento.ot_pruebaCheckList] where active=1 and [id_documento.ot]=" & l_propietario.a_int_id & ")", "", "id,pruebaCheckList as lista", web.f_str_empresaActual("cat_pruebaCheckList"))

        ' The equipment comes from m_int_idEquipo in ViewState rather than from l_equi, so this
        ' only works after s_enlazar has stored it on an earlier or the current request.
        Dim l_dtt_data2 As DataTable = capadatos.samm_datos.cat_catalogo_equipo_pruebaCheckList.f_dttcat_catalogo_equipo_pruebaCheckListes("active=1 and [id_catalogo.equipo]=" & New capadatos.samm_datos.equ_equipo(m_int_idEquipo, web.f_int_usuarioActual()).a_int_id_catalogo_equipo, "", "id_pruebaCheckList as id_lista", web.f_str_empresaActual("equ_equipo"))
        For Each l_fila2 As DataRow In l_dtt_data2.Rows
            For Each l_fila1 As DataRow In l_dtt_data1.Rows
                ' The comparison is late-bound on two Objects. For example, a row with id 7, when
                ' 7 is also in id_lista, gets " (" + suggested text + ") " appended to its lista
                ' text.
                If l_fila1("id") = l_fila2("id_lista") Then
                    l_fila1("lista") &= " (" & web.f_str_textoDesdeArchivoRecurso("res_controles", "sugerido") & ") "
                End If
            Next
        Next

        Return l_dtt_data1
    End Function

    ''' <summary>
    ''' Returns the checklists linked to the equipment's catalogue entry that are active there and
    ''' not already active on the OT. id_pruebaCheckList is aliased id and the name lista, so the
    ''' dropdown's existing value and text fields fit this source as well as f_dtt_checkTodos.
    ''' </summary>
    Private Function f_dtt_checkSugeridos() As DataTable
        Dim l_rep As New capadatos.samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

        Dim l_dtt_programaciones As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_rep.a_int_id, "", "", web.f_str_empresaActual())
        Dim l_ot As New capadatos.samm_datos.doc_documento_ot(CInt(l_dtt_programaciones.Rows(0)("id_documento.ot")), -1)
        Dim l_programacion As Integer = CInt(l_dtt_programaciones.Rows(0)("id"))
        Dim l_ort_prog As New capadatos.samm_datos.ort_programacion(l_programacion, -1)
        Dim l_propietario As New capadatos.samm_datos.doc_documento_ot(l_ort_prog.a_int_id_documento_ot, -1)
        Dim l_equi As New capadatos.samm_datos.equ_equipo(l_propietario.a_int_id_equipo, -1)

        Dim l_dttData As DataTable = capadatos.samm_datos.cat_catalogo_equipo_pruebaCheckList.f_dttcat_catalogo_equipo_pruebaCheckListes("id_pruebaCheckList not in(select id_pruebaCheckList from [doc_documento.ot_pruebaCheckList] where active=1 and [id_documento.ot]=" & l_propietario.a_int_id & ") and active=1 and [id_catalogo.equipo]=" & New capadatos.samm_datos.equ_equipo(m_int_idEquipo, web.f_int_usuarioActual()).a_int_id_catalogo_equipo, "", "id_pruebaCheckList as id,cat_pruebaCheckList_pruebaCheckList as lista", web.f_str_empresaActual("cat_catalogo.equipo"))
        Return l_dttData
    End Function

    ''' <summary>
    ''' Saves one dtlDatos row and returns the data layer's message (empty when nothing was
    ''' reported). Section rows have an empty lblIdAtributo (set in dtlDatos_RowDataBound) and are
    ''' skipped. Multi-select rows are handed to s_guardarMultipleSeleccion; every other row becomes
    ''' one equ_equipoAtributo that is inserted or updated. p_int_check is the catalogue checklist
    ''' id, not the OT–checklist row id.
    ''' </summary>
    Public Function f_str_guardarDato(ByVal p_fila As GridViewRow, p_int_check As Integer) As String
        Dim l_rep As New capadatos.samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

        Dim l_dtt_programaciones As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_rep.a_int_id, "", "", web.f_str_empresaActual())
        Dim l_ot As New capadatos.samm_datos.doc_documento_ot(CInt(l_dtt_programaciones.Rows(0)("id_documento.ot")), -1)
        Dim l_programacion As Integer = CInt(l_dtt_programaciones.Rows(0)("id"))
        Dim l_ort_prog As New capadatos.samm_datos.ort_programacion(l_programacion, -1)
        Dim l_propietario As New capadatos.samm_datos.doc_documento_ot(l_ort_prog.a_int_id_documento_ot, -1)
        Dim l_equi As New capadatos.samm_datos.equ_equipo(l_propietario.a_int_id_equipo, -1)

        Dim l_txt_descLista As TextBox = CType(p_fila.FindControl("txtDescList"), TextBox)
        Dim l_txt As TextBox = CType(p_fila.FindControl("txtValor"), TextBox)
        Dim l_drp As DropDownList = CType(p_fila.FindControl("drpValor"), DropDownList)
        Dim l_chb As CheckBoxList = CType(p_fila.FindControl("chbValores"), CheckBoxList)
        Dim l_txt_numerico As TextBox = CType(p_fila.FindControl("txtValorNumerico"), TextBox)
        Dim l_tdSeccion As HtmlTableCell = CType(p_fila.FindControl("tdSeccion"), HtmlTableCell)
        Dim l_lbl_idAtributo As Label = CType(p_fila.FindControl("lblIdAtributo"), Label)
        Dim l_fecha As samm_controles.controles_general_fechaMobile = CType(p_fila.FindControl("fecValor"), samm_controles.controles_general_fechaMobile)
        Dim l_fechaToma As samm_controles.controles_general_fechaMobile = CType(p_fila.FindControl("fecTomaDato"), samm_controles.controles_general_fechaMobile)
        Dim l_str_mensaje As String = ""
        If l_lbl_idAtributo.Text <> "" Then


            '2. generar fecha por defecto en caso de no existir
            If l_fechaToma.FechaSeleccionada <= CDate("01/01/1900") Then
                l_fechaToma.FechaSeleccionada = CDate("01/01/1900")
            End If

            Dim l_equip_atri As capadatos.samm_datos.equ_equipoAtributo
            ' lblID is a hidden TextBox that dtlDatos_RowDataBound fills with the stored record
            ' id. Empty means no record yet, so a new object with id 0 is created.
            If CType(p_fila.FindControl("lblID"), TextBox).Text <> "" Then
                l_equip_atri = New capadatos.samm_datos.equ_equipoAtributo(CInt(CType(p_fila.FindControl("lblID"), TextBox).Text), web.f_int_usuarioActual())
            Else
                l_equip_atri = New capadatos.samm_datos.equ_equipoAtributo(web.f_int_usuarioActual())
            End If

            l_equip_atri.a_int_id_atributo = CInt(l_lbl_idAtributo.Text)
            l_equip_atri.a_int_id_equipo = m_int_idEquipo
            l_equip_atri.a_int_id_documento_ot = l_propietario.a_int_id
            l_equip_atri.a_int_id_pruebaCheckList = p_int_check
            l_equip_atri.a_dat_fecha_ff = l_fechaToma.FechaSeleccionada

            ' The visible checks run in order and later ones overwrite a_str_equipoAtributo. For a
            ' row with both the description box and the dropdown visible, the text comes from the
            ' description box and the option id from the dropdown.
            If l_txt.Visible Then
                l_equip_atri.a_str_equipoAtributo = l_txt.Text
            End If

            If l_txt_descLista.Visible Then
                l_equip_atri.a_str_equipoAtributo = l_txt_descLista.Text
            End If

            If l_drp.Visible Then
                ' A non-numeric selection is stored as option 0; the bound placeholder also has
                ' value "0".
                l_equip_atri.a_int_id_opcionAtributo = CInt(IIf(IsNumeric(l_drp.SelectedValue), l_drp.SelectedValue, 0))
            End If
            If l_txt_numerico.Visible Then
                l_equip_atri.a_str_equipoAtributo = l_txt_numerico.Text
            End If
            If l_fecha.Visible Then
                l_equip_atri.a_str_equipoAtributo = CStr(l_fecha.FechaSeleccionada)
            End If

            ' For checkbox lists the single l_equip_atri built above is never written; each
            ' checked option is stored as its own row by s_guardarMultipleSeleccion.
            If l_chb.Visible Then


                ' Loaded once per request and shared by every multi-select row saved in the same
                ' click. The filter has no active condition, so inactive rows are matched as well.
                If m_dtt_atributosEquipo Is Nothing Then
                    m_dtt_atributosEquipo = capadatos.samm_datos.equ_equipoAtributo.f_dttequ_equipoAtributos("[id_documento.ot]=" & l_propietario.a_int_id & " and id_equipo=" & m_int_idEquipo & " and id_pruebaCheckList=" & p_int_check, "", "id,id_opcionatributo,id_atributo", web.f_str_empresaActual("equ_equipo"))
                End If

                s_guardarMultipleSeleccion(l_chb, CInt(l_lbl_idAtributo.Text), l_fechaToma.FechaSeleccionada, p_int_check)


            ElseIf l_equip_atri.a_int_id = 0 Then
                l_str_mensaje = l_equip_atri.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipoAtributo"), Nothing)
            Else
                l_str_mensaje = l_equip_atri.f_strActualizar(Nothing)
            End If
            ' The sentinel is cleared from the control so the screen does not show 1900-01-01 as
            ' an entered date.
            If l_fechaToma.FechaSeleccionada <= CDate("01/01/1900") Then
                l_fechaToma.FechaSeleccionada = Nothing
            End If
        End If
        Return l_str_mensaje
    End Function

    ''' <summary>
    ''' Synchronises one row per checked option of a checkbox-list attribute with the checkbox
    ''' state. Checked options without a record are inserted. Checked options with a record get the
    ''' new take date. Unchecked options with a record are deactivated after the loop. For example,
    ''' with stored options 11 and 12 and the user checking 12 and 13: 12 is updated, 13 is inserted
    ''' and 11 is deactivated. Messages go straight into lbl_mensaje, which btnAceptar_Click checks
    ''' before redirecting.
    ''' </summary>
    Private Sub s_guardarMultipleSeleccion(ByVal p_chb As CheckBoxList, ByVal p_int_idAtributo As Integer, ByVal p_dat_fechaTomaDato As Date, p_int_check As Integer)
        Dim l_rep As New capadatos.samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

        Dim l_dtt_programaciones As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_rep.a_int_id, "", "", web.f_str_empresaActual())
        Dim l_ot As New capadatos.samm_datos.doc_documento_ot(CInt(l_dtt_programaciones.Rows(0)("id_documento.ot")), -1)
        Dim l_programacion As Integer = CInt(l_dtt_programaciones.Rows(0)("id"))
        Dim l_ort_prog As New capadatos.samm_datos.ort_programacion(l_programacion, -1)
        Dim l_propietario As New capadatos.samm_datos.doc_documento_ot(l_ort_prog.a_int_id_documento_ot, -1)
        Dim l_equi As New capadatos.samm_datos.equ_equipo(l_propietario.a_int_id_equipo, -1)

        Dim l_arr_idAtributosPorActivar As New ArrayList
        Dim l_equipoAtributo As capadatos.samm_datos.equ_equipoAtributo
        Dim l_dtv_atributosEquipo As DataView
        ' The view wraps the cache that the caller must have loaded; its RowFilter is reset for
        ' each item.
        l_dtv_atributosEquipo = New DataView(m_dtt_atributosEquipo)


        For Each l_item As ListItem In p_chb.Items
            ' For option 12 of attribute 5 the filter is "id_opcionatributo=12 and id_atributo=5";
            ' only the first match is used below.
            l_dtv_atributosEquipo.RowFilter = "id_opcionatributo=" & l_item.Value & " and id_atributo=" & p_int_idAtributo


            If l_item.Selected Then

                If l_dtv_atributosEquipo.Count = 0 Then
                    l_equipoAtributo = New capadatos.samm_datos.equ_equipoAtributo(0, web.f_int_usuarioActual())
                    l_equipoAtributo.a_int_id_atributo = p_int_idAtributo
                    l_equipoAtributo.a_int_id_equipo = m_int_idEquipo
                    l_equipoAtributo.a_int_id_opcionAtributo = CInt(l_item.Value)
                    l_equipoAtributo.a_dat_fecha_ff = p_dat_fechaTomaDato
                    l_equipoAtributo.a_int_id_documento_ot = l_propietario.a_int_id
                    l_equipoAtributo.a_int_id_pruebaCheckList = p_int_check
                    lbl_mensaje.Text &= l_equipoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("equ_equipo"), Nothing)
                Else
                    ' The existing record already carries the option, attribute, OT and checklist,
                    ' so only the take date is changed.
                    l_equipoAtributo = New capadatos.samm_datos.equ_equipoAtributo(CInt(l_dtv_atributosEquipo(0)("id")), web.f_int_usuarioActual())

                    l_equipoAtributo.a_dat_fecha_ff = p_dat_fechaTomaDato
                    lbl_mensaje.Text &= l_equipoAtributo.f_strActualizar(Nothing)
                End If

            ElseIf l_dtv_atributosEquipo.Count > 0 Then
                l_arr_idAtributosPorActivar.Add(l_dtv_atributosEquipo(0)("id"))
            End If
        Next
        ' Deactivation is deferred until all items are examined and is done by loading each
        ' record, clearing a_bol_active and calling f_strActivar.
        For Each l_id As Integer In l_arr_idAtributosPorActivar
            l_equipoAtributo = New capadatos.samm_datos.equ_equipoAtributo(l_id, web.f_int_usuarioActual())
            l_equipoAtributo.a_bol_active = False
            lbl_mensaje.Text &= l_equipoAtributo.f_strActivar(Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Shows the suggested checklists when at least one exists, otherwise all of them. The chosen
    ''' method also sets chb_mostrarSugeridos, so the checkbox always reflects which source is
    ''' bound.
    ''' </summary>
    Private Sub s_validarCheck()
        Dim l_dttSug As DataTable = f_dtt_checkSugeridos()
        If l_dttSug.Rows.Count = 0 Then
            s_mostrarTodos()
        Else
            s_mostrarSugeridos()
        End If
    End Sub

    ''' <summary>
    ''' Copies the FechaCopia date into each row's take-date control; rows where the lookup returns
    ''' Nothing are skipped.
    ''' </summary>
    Private Sub s_selecCheck()
        For Each l_row As GridViewRow In dtlDatos.Rows
            Dim l_chb As samm_controles.fechaAvanzada = CType(l_row.FindControl("fecTomaDato"), samm_controles.fechaAvanzada)
            If Not l_chb Is Nothing Then
                l_chb.FechaSeleccionada = Me.FechaCopia.FechaSeleccionada
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears the take date of every row. f_str_guardarDato then stores the 1900 value for those
    ''' rows on the next save.
    ''' </summary>
    Private Sub s_deselecCheck()
        For Each l_row As GridViewRow In dtlDatos.Rows
            Dim l_chb As samm_controles.fechaAvanzada = CType(l_row.FindControl("fecTomaDato"), samm_controles.fechaAvanzada)
            If Not l_chb Is Nothing Then
                l_chb.FechaSeleccionada = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Binds all unassigned checklists and unchecks the suggested box. The placeholder value "0"
    ''' makes drp_checkList_SelectedIndexChanged skip writing when it is chosen. Text and value
    ''' fields set in s_enlazarChecklist are reused, which is why both sources alias their columns
    ''' id and lista.
    ''' </summary>
    Private Sub s_mostrarTodos()
        Me.chb_mostrarSugeridos.Checked = False
        drp_checkList.ClearSelection()
        With drp_checkList
            .DataSource = f_dtt_checkTodos()
            .DataBind()
        End With
        drp_checkList.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, "0"))
        drp_checkList.SelectedValue = "0"
    End Sub

    ''' <summary>
    ''' Binds the suggested checklists, checks the suggested box and adds the same "0" placeholder.
    ''' </summary>
    Private Sub s_mostrarSugeridos()
        Me.chb_mostrarSugeridos.Checked = True
        drp_checkList.ClearSelection()
        With drp_checkList
            .DataSource = f_dtt_checkSugeridos()
            .DataBind()
        End With
        drp_checkList.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, "0"))
        drp_checkList.SelectedValue = "0"
    End Sub

    ''' <summary>
    ''' Enables or disables the edit controls from samm_logica.Documento.f_bln_puedeEditar for the
    ''' OT. It only changes Enabled; visibility is managed by s_enlazar and
    ''' s_seleccionarListdeGrilla.
    ''' </summary>
    Protected Sub s_permiteEditar()
        If Not IsNumeric(Request.QueryString("r")) Then
            Return
        End If
        Dim l_rep As New capadatos.samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

        Dim l_dtt_programaciones As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_rep.a_int_id, "", "", web.f_str_empresaActual())
        Dim l_ot As New capadatos.samm_datos.doc_documento_ot(CInt(l_dtt_programaciones.Rows(0)("id_documento.ot")), -1)
        Dim l_programacion As Integer = CInt(l_dtt_programaciones.Rows(0)("id"))
        Dim l_ort_prog As New capadatos.samm_datos.ort_programacion(l_programacion, -1)
        Dim l_propietario As New capadatos.samm_datos.doc_documento_ot(l_ort_prog.a_int_id_documento_ot, -1)
        Dim l_equi As New capadatos.samm_datos.equ_equipo(l_propietario.a_int_id_equipo, -1)

        Dim l_bln_puedeEditar As Boolean = samm_logica.Documento.f_bln_puedeEditar(l_propietario.a_int_id)
        btnAceptar.Enabled = l_bln_puedeEditar
        bti_eliminar.Enabled = l_bln_puedeEditar
        chb_mostrarSugeridos.Enabled = l_bln_puedeEditar
        drp_checkList.Enabled = l_bln_puedeEditar
    End Sub

    ''' <summary>
    ''' Fills a dropdown with the attribute's options ordered by orden, values being option ids, and
    ''' adds a placeholder with value "0". dtlDatos_RowDataBound then selects the stored id.
    ''' </summary>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_drp As DropDownList)
        With p_drp
            .DataSource = capadatos.samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, ("orden"),
                           "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
            .DataTextField = "opcionatributo"
            .DataValueField = "id"
            .DataBind()
        End With

        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccioneLista, "0"))
    End Sub

    ''' <summary>
    ''' Same option source for a checkbox list. Here the "0" placeholder becomes a checkable item
    ''' like the options.
    ''' </summary>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_chb As CheckBoxList)
        With p_chb
            .DataSource = capadatos.samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, ("orden"),
                           "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
            .DataTextField = "opcionatributo"
            .DataValueField = "id"
            .DataBind()
        End With

        p_chb.Items.Insert(0, New ListItem(Resources.res_controles.seleccioneLista, "0"))
    End Sub

    ''' <summary>
    ''' Only the Select command acts. The CommandArgument is the row index produced by Render
    ''' ("Select$2" gives 2). The id is read from that row's lbl_idCheck label and the variables are
    ''' then shown.
    ''' </summary>
    Protected Sub gri_check_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles gri_check.RowCommand
        If e.CommandName <> "Page" And e.CommandName <> "Select" Then
        Else
            If e.CommandName = "Select" Then
                a_str_registroSeleccionado = CType(gri_check.Rows(CType(e.CommandArgument, Integer)).FindControl("lbl_idCheck"), Label).Text
                s_seleccionarListdeGrilla()
            End If
        End If
    End Sub

    ''' <summary>
    ''' On the header row, each grid column is relabeled from res_campogrilla using the name of the
    ''' DataTable column at the same index, skipping the first and last. With the two columns bound
    ''' in s_cargarAtributosLista (Count = 2), no index satisfies 0 &lt; i &lt; 1, so no header text
    ''' changes.
    ''' </summary>
    Protected Sub gri_motivos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles gri_check.RowDataBound
        If e.Row.RowType = DataControlRowType.Header Then
            Dim l_dtt As DataTable = CType(gri_check.DataSource, DataTable)

            Dim l_int_i As Integer
            For l_int_i = 0 To l_dtt.Columns.Count - 1
                If l_int_i > 0 And l_int_i < l_dtt.Columns.Count - 1 Then
                    gri_check.Columns(l_int_i).HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campogrilla", l_dtt.Columns(l_int_i).ColumnName)
                End If
            Next
            l_dtt = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Before rendering, every cell of gri_check gets an onclick that posts back "Select$" plus the
    ''' row index, so tapping anywhere on a row raises gri_check_RowCommand. Passing True registers
    ''' the postback for event validation so the server accepts it.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        Dim l_grd As GridView = Nothing
        For l_int_f As Integer = 0 To gri_check.Rows.Count - 1
            For l_int_c As Integer = 0 To gri_check.Columns.Count - 1
                gri_check.Rows(l_int_f).Cells(l_int_c).Attributes("onclick") =
                Page.ClientScript.GetPostBackClientHyperlink(gri_check, "Select$" & l_int_f, True)
            Next
        Next l_int_f

        MyBase.Render(writer)
    End Sub

    ''' <summary>
    ''' Shows the variables of the selected OT checklist. The handler loads the row to get its
    ''' catalogue checklist id and gets the variables from
    ''' samm_logica.Equipo.f_dtt_variablesChecklist for the stored equipment and the OT. It binds
    ''' them to dtlDatos, where dtlDatos_RowDataBound builds each input, and shows the save, delete
    ''' and copy-date controls. An id of zero or less hides all of these.
    ''' </summary>
    Public Sub s_seleccionarListdeGrilla()
        Dim l_rep As New capadatos.samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

        Dim l_dtt_programaciones As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_rep.a_int_id, "", "", web.f_str_empresaActual())
        Dim l_ot As New capadatos.samm_datos.doc_documento_ot(CInt(l_dtt_programaciones.Rows(0)("id_documento.ot")), -1)
        Dim l_programacion As Integer = CInt(l_dtt_programaciones.Rows(0)("id"))
        Dim l_ort_prog As New capadatos.samm_datos.ort_programacion(l_programacion, -1)
        Dim l_propietario As New capadatos.samm_datos.doc_documento_ot(l_ort_prog.a_int_id_documento_ot, -1)
        Dim l_equi As New capadatos.samm_datos.equ_equipo(l_propietario.a_int_id_equipo, -1)

        Dim l_str_mensaje As String = ""
        Dim l_seg As New samm_logica.Seguridad
        l_seg.s_setPermisos(CInt(web.f_str_rolActual()))

        Dim l_int_idPruebaCheckList As Integer = CInt(a_str_registroSeleccionado)
        If l_int_idPruebaCheckList > 0 Then
            ' The copy date and its checkbox are reset, so switching checklists never carries a
            ' date over to the new rows.
            FechaCopia.FechaSeleccionada = Nothing
            chb_fechas.Checked = False
            Dim l_pruebaCheckList As New capadatos.samm_datos.doc_documento_ot_pruebaCheckList(l_int_idPruebaCheckList, web.f_int_usuarioActual())
            ' Looks up the report with code formatos/pri_OT; its id keys the Session entry set
            ' below.
            Dim l_dtt_check As DataTable = capadatos.samm_datos.rep_reporte.f_dttrep_reportes("reporte_codigo='formatos/pri_OT'",
                            "", "id", web.f_str_empresaActual("rep_reporte"))
            dtlDatos.Visible = True

            Dim l_dtt_variables As DataTable = samm_logica.Equipo.f_dtt_variablesChecklist(m_int_idEquipo, l_propietario.a_int_id, web.f_str_empresaActual("cat_atributo"), l_pruebaCheckList.a_int_id_pruebaCheckList)

            Dim l_dtv_variables As New DataView(l_dtt_variables)
            l_dtv_variables.RowFilter = "valor = ''"

            dtlDatos.DataSource = l_dtt_variables
            dtlDatos.DataBind()
            ' Builds a string of each row's date text box client id in the form ,'id1','id2'.
            For Each l_row As GridViewRow In dtlDatos.Rows

                Dim l_fecha As samm_controles.fechaAvanzada = CType(l_row.FindControl("fecTomaDato"), samm_controles.fechaAvanzada)

                If Not l_fecha Is Nothing Then

                    Dim l_txtFecha As TextBox = CType(l_fecha.FindControl("txt_fecha"), TextBox)
                    l_str_mensaje &= ",'" & l_txtFecha.ClientID & "'"

                End If

            Next
            btnAceptar.Visible = True
            bti_eliminar.Visible = True
            lbl_copiarFechas.Visible = True
            chb_fechas.Visible = True
            FechaCopia.Visible = True
            If l_dtt_check.Rows.Count > 0 Then
                Dim l_dtt_opcion As DataTable = capadatos.samm_datos.rep_opcionReporte.f_dttrep_opcionReportes("opcionReporte_codigo='CL' and id_reporte=" & l_dtt_check.Rows(0)("id"),
                             "", "id, opcionReporte, opcionReporte_codigo,defecto", web.f_str_empresaActual("rep_opcionReporte"))
                If l_dtt_opcion.Rows.Count > 0 Then
                    ' For report id 9 and option name X, Session key samm_opcionReporte_9 receives
                    ' "|CL.X", from the first matching option row.
                    Session("samm_opcionReporte_" & l_dtt_check.Rows(0)("id")) = "|" & l_dtt_opcion.Rows(0)("opcionReporte_codigo") & "." & l_dtt_opcion.Rows(0)("opcionReporte")
                End If
            End If

        Else
            bti_eliminar.Visible = False
            dtlDatos.Visible = False
            btnAceptar.Visible = False
            lbl_copiarFechas.Visible = False
            chb_fechas.Visible = False
            FechaCopia.Visible = False
        End If
        ' These two lines repeat the branch result, so both controls end up visible exactly when a
        ' checklist id above zero is selected.
        chb_fechas.Visible = l_int_idPruebaCheckList > 0
        FechaCopia.Visible = l_int_idPruebaCheckList > 0
    End Sub

    ''' <summary>
    ''' Configures each variable row from its data. DBNull values become "", and the stored record
    ''' id goes into lblID. Rows without a section attribute id are drawn as section headers
    ''' spanning both cells, with an empty lblIdAtributo so saving skips them. Other rows get the
    ''' attribute id, their take date, and the input control that matches
    ''' cat_atributo_id_tipoAtributo.
    ''' </summary>
    Protected Sub dtlDatos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles dtlDatos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim o As Object = e.Row.DataItem
            ' A DBNull valor becomes ""; any other value is cast to String and drives the inputs
            ' below.
            Dim l_str_tipoValor As String = CType(IIf(o("valor").GetType().ToString().ToLower() = "system.dbnull", "", e.Row.DataItem("valor")), String)

            Dim l_txt_descLista As TextBox = CType(e.Row.FindControl("txtDescList"), TextBox)
            Dim l_fecha As samm_controles.controles_general_fechaMobile = CType(e.Row.FindControl("fecValor"), samm_controles.controles_general_fechaMobile)
            Dim l_fechaToma As samm_controles.controles_general_fechaMobile = CType(e.Row.FindControl("fecTomaDato"), samm_controles.controles_general_fechaMobile)
            Dim l_fechaCopia As samm_controles.controles_general_fechaMobile = CType(e.Row.FindControl("FechaCopia"), samm_controles.controles_general_fechaMobile)
            Dim l_txt As TextBox = CType(e.Row.FindControl("txtValor"), TextBox)
            Dim l_drp As DropDownList = CType(e.Row.FindControl("drpValor"), DropDownList)
            Dim l_chb As CheckBoxList = CType(e.Row.FindControl("chbValores"), CheckBoxList)
            Dim l_txt_numerico As TextBox = CType(e.Row.FindControl("txtValorNumerico"), TextBox)
            Dim l_trSeccion As HtmlTableRow = CType(e.Row.FindControl("trSeccion"), HtmlTableRow)
            Dim l_tdIzq As HtmlTableCell = CType(e.Row.FindControl("tdIzq"), HtmlTableCell)
            Dim l_tdDer As HtmlTableCell = CType(e.Row.FindControl("tdDer"), HtmlTableCell)
            Dim l_lbl_idAtributo As Label = CType(e.Row.FindControl("lblIdAtributo"), Label)
            Dim l_lbl_atributo As Label = CType(e.Row.FindControl("lbl_atributo"), Label)
            Dim l_tdTomaDato As HtmlTableCell = CType(e.Row.FindControl("td_tomaDato"), HtmlTableCell)
            If e.Row.DataItem("id").GetType().ToString().ToLower() <> "system.dbnull" Then
                CType(e.Row.FindControl("lblID"), TextBox).Text = e.Row.DataItem("id")
            End If
            If e.Row.DataItem("cat_atributo_id_seccionAtributo").GetType().ToString() = "System.DBNull" Then
                l_txt_descLista.Visible = False
                l_txt.Visible = False
                l_drp.Visible = False
                l_chb.Visible = False
                l_txt_numerico.Visible = False
                l_fecha.Visible = False
                l_tdIzq.ColSpan = 2
                l_trSeccion.Visible = True
                l_tdIzq.Visible = True
                l_tdDer.Visible = False
                l_lbl_idAtributo.Text = ""
                l_tdTomaDato.Visible = False
            Else
                l_lbl_idAtributo.Text = e.Row.DataItem("id_atributo")
                l_lbl_atributo.Style.Item("font-weight") = "normal"

                l_trSeccion.Visible = False

                If e.Row.DataItem("fechaToma").GetType().ToString() <> "System.DBNull" Then
                    ' Dates on or before 1900-01-01, the value f_str_guardarDato writes for
                    ' missing dates, leave the take-date control blank.
                    If e.Row.DataItem("fechaToma") > "01/01/1900" Then
                        l_fechaToma.FechaSeleccionada = e.Row.DataItem("fechaToma")
                    End If
                End If

                l_fecha.s_inicializarControles()
                l_fechaToma.s_inicializarControles()

                ' The type decides which single input is shown. 3 gives a date picker, 4 a
                ' dropdown plus a description box, 5 a checkbox list plus a description box, 2 a
                ' numeric box, 1 a single-line text box and 6 a multi-line text box; any other
                ' value keeps the template defaults.
                Select Case CInt(e.Row.DataItem("cat_atributo_id_tipoAtributo"))
                    Case 3
                        l_txt_descLista.Visible = False
                        l_txt.Visible = False
                        l_drp.Visible = False
                        l_chb.Visible = False
                        l_txt_numerico.Visible = False
                        l_fecha.Visible = True
                        ' The property is passed ByRef, so VB writes the parsed date back into
                        ' FechaSeleccionada; when parsing fails, Date.MinValue is written.
                        Date.TryParse(l_str_tipoValor, l_fecha.FechaSeleccionada)
                    Case 4
                        l_txt_descLista.Visible = True
                        l_txt.Visible = False
                        l_txt_descLista.Attributes.Add("placeholder", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))

                        l_drp.Visible = True
                        l_chb.Visible = False
                        l_txt_numerico.Visible = False
                        l_fecha.Visible = False

                        Me.s_bindControl(CInt(e.Row.DataItem("id_atributo")), l_drp)
                        ' Selects the stored option id; the id must be among the items bound just
                        ' above.
                        l_drp.SelectedValue = e.Row.DataItem("id_opcionatributo")
                    Case 5
                        l_txt_descLista.Visible = True
                        l_txt_descLista.Attributes.Add("placeholder", web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        l_txt.Visible = False
                        l_drp.Visible = False
                        l_chb.Visible = True
                        l_txt_numerico.Visible = False
                        l_fecha.Visible = False


                        Me.s_bindControl(CInt(e.Row.DataItem("id_atributo")), l_chb)
                        ' Multiple selections are stored as option ids joined by "||". "11||13"
                        ' checks items 11 and 13, and ids not present in the list are ignored.
                        Dim l_arr_valoresMultiplesSeleccionados() As String = Split(l_str_tipoValor, "||", -1, CompareMethod.Text)

                        For l_int_item As Integer = 0 To l_arr_valoresMultiplesSeleccionados.Length - 1
                            If l_chb.Items.FindByValue(l_arr_valoresMultiplesSeleccionados(l_int_item)) IsNot Nothing Then
                                l_chb.Items.FindByValue(l_arr_valoresMultiplesSeleccionados(l_int_item)).Selected = True
                            End If
                        Next


                    Case 2
                        Dim formato As AjaxControlToolkit.FilteredTextBoxExtender = CType(e.Row.FindControl("ftbValorNumerico"), AjaxControlToolkit.FilteredTextBoxExtender)
                        l_txt.Visible = False
                        l_drp.Visible = False
                        l_chb.Visible = False
                        l_txt_numerico.Visible = True
                        l_fecha.Visible = False

                        ' Both "," and "." are replaced by the current culture's currency decimal
                        ' separator. Under a comma culture, "12.5" shows as "12,5"; a value with
                        ' thousands separators has those replaced too.
                        l_txt_numerico.Text = l_str_tipoValor.Replace(",", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator).Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator)
                        Dim l_str_formatoNumeroPorCulture As String = [String].Format("{0:F}", l_txt_numerico.Text)

                    Case 1
                        l_txt.Visible = True
                        l_drp.Visible = False
                        l_chb.Visible = False
                        l_txt_numerico.Visible = False
                        l_fecha.Visible = False
                        ' Single-line text shows the stored value as is; type 6 below shows it in
                        ' a multi-line box styled txt_largo.
                        l_txt.Text = l_str_tipoValor
                    Case 6
                        l_txt.Visible = True
                        l_txt.TextMode = TextBoxMode.MultiLine
                        l_txt.CssClass = "txt_largo"
                        l_drp.Visible = False
                        l_chb.Visible = False
                        l_txt_numerico.Visible = False
                        l_fecha.Visible = False
                        l_txt.Text = l_str_tipoValor
                    Case Else
                End Select
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Removes the selected checklist from the OT, but only when a row is selected and the OT is
    ''' editable. The row is loaded before it is deactivated so its catalogue checklist id is still
    ''' at hand. Every attribute value stored for that checklist on this OT is then deactivated, and
    ''' the page is rebound.
    ''' </summary>
    Protected Sub bti_eliminar_Click(sender As Object, e As EventArgs) Handles bti_eliminar.Click
        Dim l_rep As New capadatos.samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

        Dim l_dtt_programaciones As DataTable = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_rep.a_int_id, "", "", web.f_str_empresaActual())
        Dim l_ot As New capadatos.samm_datos.doc_documento_ot(CInt(l_dtt_programaciones.Rows(0)("id_documento.ot")), -1)
        Dim l_programacion As Integer = CInt(l_dtt_programaciones.Rows(0)("id"))
        Dim l_ort_prog As New capadatos.samm_datos.ort_programacion(l_programacion, -1)
        Dim l_propietario As New capadatos.samm_datos.doc_documento_ot(l_ort_prog.a_int_id_documento_ot, -1)
        Dim l_equi As New capadatos.samm_datos.equ_equipo(l_propietario.a_int_id_equipo, -1)

        If CDbl(a_str_registroSeleccionado) > 0 AndAlso samm_logica.Documento.f_bln_puedeEditar(l_propietario.a_int_id) Then
            Dim l_int_usu As Integer = web.f_int_usuarioActual()
            Dim l_prueba As New capadatos.samm_datos.doc_documento_ot_pruebaCheckList(CInt(a_str_registroSeleccionado), l_int_usu)
            capadatos.samm_datos.doc_documento_ot_pruebaCheckList.f_strActivarXID(a_str_registroSeleccionado, "0", l_int_usu, Nothing)
            ' The filter matches by catalogue checklist and OT, so values saved under the same
            ' checklist for this OT are all deactivated regardless of attribute.
            Dim l_dtt_check As DataTable = capadatos.samm_datos.equ_equipoAtributo.f_dttequ_equipoAtributos("id_pruebaCheckList=" & l_prueba.a_int_id_pruebaCheckList & " and [id_documento.ot]=" & l_propietario.a_int_id, "", "id", web.f_str_empresaActual("equ_equipoAtributo"))
            For Each l_atributo As DataRow In l_dtt_check.Rows
                capadatos.samm_datos.equ_equipoAtributo.f_strActivarXID(CStr(l_atributo("id")), "0", l_int_usu, Nothing)
            Next
            s_enlazar(l_propietario.a_int_id)
        End If
    End Sub


    ''' <summary>
    ''' Switches the dropdown between the suggested checklists and all unassigned ones; both reset
    ''' the selection to the "0" placeholder.
    ''' </summary>
    Protected Sub chb_mostrarSugeridos_CheckedChanged(sender As Object, e As EventArgs) Handles chb_mostrarSugeridos.CheckedChanged
        If chb_mostrarSugeridos.Checked Then
            s_mostrarSugeridos()
        Else
            s_mostrarTodos()
        End If
    End Sub

    ''' <summary>
    ''' Saves every row of dtlDatos under the selected checklist. Messages from f_str_guardarDato
    ''' and from s_guardarMultipleSeleccion collect in lbl_mensaje. The variables are rebound from
    ''' the database so the grid shows what was stored. The handler moves on to estado.aspx only
    ''' when no message text was produced.
    ''' </summary>
    Protected Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim l_str_mensaje As String = ""
        ' Cleared first because s_guardarMultipleSeleccion appends to lbl_mensaje directly during
        ' the loop.
        lbl_mensaje.Text = ""

        Dim l_int_idPruebaCheckList As Integer = CInt(a_str_registroSeleccionado)
        ' The row is loaded only to read its catalogue checklist id, which is what the saved
        ' attribute rows are keyed by.
        Dim l_id_pruebaCheckList As New capadatos.samm_datos.doc_documento_ot_pruebaCheckList(l_int_idPruebaCheckList, 0)

        For Each l_row As GridViewRow In dtlDatos.Rows
            l_str_mensaje &= f_str_guardarDato(l_row, l_id_pruebaCheckList.a_int_id_pruebaCheckList)
        Next
        lbl_mensaje.Text &= l_str_mensaje
        s_seleccionarListdeGrilla()
        If lbl_mensaje.Text = "" Then
            Response.Redirect("estado.aspx?r=" & Request.QueryString("r"))
        End If

    End Sub

    ''' <summary>
    ''' Checking the box copies FechaCopia's date into every row, but only when a date is set; an
    ''' unset date equals Nothing, that is Date.MinValue. Unchecking clears every row's take date.
    ''' </summary>
    Protected Sub chb_fechas_CheckedChanged(sender As Object, e As EventArgs) Handles chb_fechas.CheckedChanged
        If chb_fechas.Checked Then
            If FechaCopia.FechaSeleccionada <> Nothing Then
                s_selecCheck()
            End If
        Else
            s_deselecCheck()
        End If
    End Sub

End Class
