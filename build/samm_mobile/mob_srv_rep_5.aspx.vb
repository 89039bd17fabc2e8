Imports samm_web.web
Imports capadatos
Imports System.Web.UI.WebControls
Imports System.Data
Imports samm_logica
Imports System.Web.UI
Imports samm_logica.Entidades_reporteria

Partial Class mob_srv_rep_5
    Inherits samm_mobile.FormularioMobile

#Region "Propiedades"
    ''' <summary>
    ''' Attribute table kept in ViewState so it survives postbacks; the getter returns Nothing until
    ''' a value has been assigned.
    ''' </summary>
    Protected Property a_dtt_atributos() As DataTable
        Get
            Return ViewState("a_dtt_atributos")
        End Get
        Set(value As DataTable)
            ViewState("a_dtt_atributos") = value
        End Set
    End Property
    ''' <summary>
    ''' Programming record kept in ViewState under its own key; ViewState can only persist it if the
    ''' type is serializable.
    ''' </summary>
    Private Property m_obj_programacion() As capadatos.samm_datos.ort_programacion
        Get
            Return ViewState("m_obj_programacion")
        End Get
        Set(value As capadatos.samm_datos.ort_programacion)
            ViewState("m_obj_programacion") = value
        End Set
    End Property
#End Region
#Region "Pagina"
    ''' <summary>
    ''' Everything is built only on the first request. On postback the grid rows, dropdowns and
    ''' textboxes come back from ViewState, which is what btnAceptar_Click reads when saving.
    ''' s_inicializarControles runs before the query string is checked, so labels are set even when
    ''' "r" is missing.
    ''' </summary>
    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
            ' Links, header, dropdowns and grid are filled only when "r" (the technical report id)
            ' is present and numeric; otherwise the page shows labels only.
            If Me.Request.QueryString("r") <> "" AndAlso IsNumeric(Me.Request.QueryString("r")) Then
                ' Both wizard links carry the same report id, so the previous step (rep_3) and the
                ' next step (rep_4) stay on this report.
                hpr_siguiente.NavigateUrl = "rep_4.aspx?r=" + Me.Request.QueryString("r")
                HyperLink1.NavigateUrl = "rep_3.aspx?r=" + Me.Request.QueryString("r")
                s_cargarcontroles()
                s_cargargrilla()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Grid headers written as "resourceFile,key" are swapped for localized text before binding;
    ''' for example a header "res_x,lbl_y" becomes f_str_textoRecurso("res_x","lbl_y"). Headers
    ''' without a comma are left as they are, and only the first two comma parts are used.
    ''' </summary>
    Private Sub s_cargargrilla()
        For Each _int_celda As DataControlField In grvAtributos.Columns
            If _int_celda.HeaderText.Contains(",") Then
                _int_celda.HeaderText = Aplicacion.f_str_textoRecurso(_int_celda.HeaderText.Split(",")(0), _int_celda.HeaderText.Split(",")(1))
            End If
        Next
        s_cargarAtributosLista()
    End Sub

    ''' <summary>
    ''' Follows the chain report → programming row → work-order document → equipment, fetches the
    ''' equipment's grouped variables, marks section rows, binds the grid and then attaches
    ''' client-side input scripts to each row.
    ''' </summary>
    Public Sub s_cargarAtributosLista()
        Dim _lblHintMinimo, _lblHintMaximo As Label
        Dim _hidId As HiddenField
        Dim _int_id_programacion As Integer
        Dim _obj_documento As samm_datos.doc_documento_ot
        Dim _obj_equipo As samm_datos.equ_equipo
        Dim _dtt_atributos, _dtt_documento_ot As DataTable
        Dim _obj_programacion As samm_datos.ort_programacion
        Dim _obj_reporte As New capadatos.samm_datos.ort_reporteTecnico(Me.Request.QueryString("r"), -1)
        ' Programming rows are looked up by report id. Only the first row is used, so the report
        ' is expected to have at least one programming row.
        _dtt_documento_ot = samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & _obj_reporte.a_int_id, "", "", f_str_empresaActual())
        Dim _obj_documentoOt As New samm_datos.doc_documento_ot(_dtt_documento_ot.Rows(0)("id_documento.ot"), -1)
        _int_id_programacion = _dtt_documento_ot.Rows(0)("id")
        ' The programming record is reloaded by id so its document id can be followed to the
        ' document and then to the equipment.
        _obj_programacion = New samm_datos.ort_programacion(_int_id_programacion, -1)
        _obj_documento = New samm_datos.doc_documento_ot(_obj_programacion.a_int_id_documento_ot, -1)
        _obj_equipo = New samm_datos.equ_equipo(_obj_documento.a_int_id_equipo, -1)
        ' When either the report or the document has a positive id, the variables are fetched in
        ' the context of this document and report; otherwise 0 is passed for both.
        If _obj_reporte.a_int_id > 0 Or _obj_documento.a_int_id > 0 Then
            _dtt_atributos = f_dtt_AgruparSeccion(Equipo.f_dtt_variablesAgrupadas(_obj_equipo.a_int_id, _
                                                                               f_str_empresaActual("cat_atributo"), _
                                                                               f_int_usuarioActual(), _
                                                                               _obj_documento.a_int_id, _
                                                                               _obj_reporte.a_int_id()))
        Else
            _dtt_atributos = f_dtt_AgruparSeccion(Equipo.f_dtt_variablesAgrupadas(_obj_equipo.a_int_id, _
                                                                               f_str_empresaActual("cat_atributo"), _
                                                                               f_int_usuarioActual(), _
                                                                               0, _
                                                                               0))

        End If

        With grvAtributos
            .DataSource = _dtt_atributos
            .DataBind()
        End With
        ' Post-bind pass over each grid row: rows whose hidden id is "-1" have their value box
        ' hidden, and every other row gets a numeric keypress filter and, when possible, a range
        ' check.
        For Each _gvr_fila As GridViewRow In grvAtributos.Rows
            _lblHintMaximo = DirectCast(_gvr_fila.FindControl("lbl_vmx"), Label)
            _lblHintMinimo = DirectCast(_gvr_fila.FindControl("lbl_vmn"), Label)
            _hidId = DirectCast(_gvr_fila.FindControl("hid_id"), HiddenField)
            If _hidId.Value <> "-1" Then
                Dim _txtAtributo As TextBox = DirectCast(_gvr_fila.FindControl("txt_valor"), TextBox)
                ' The client filter is given the current culture's decimal separator so that it
                ' accepts the same separator the server culture uses.
                _txtAtributo.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" + Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
                ' The range script is attached only when both hint labels parse as numbers. For
                ' example, max "100" and min "10" produce validarIntervaloAtributo(id,'100','10').
                ' CDbl turns them back into text using the current culture.
                If Double.TryParse(_lblHintMaximo.Text, 0) And Double.TryParse(_lblHintMinimo.Text, 0) Then
                    _txtAtributo.Attributes.Item("onkeyup") = "javascript:validarIntervaloAtributo('" & _txtAtributo.ClientID & "','" & CDbl(_lblHintMaximo.Text) & "','" & CDbl(_lblHintMinimo.Text) & "');"
                End If
            Else
                Dim _txtAtributo As TextBox = DirectCast(_gvr_fila.FindControl("txt_valor"), TextBox)
                _txtAtributo.Visible = False
            End If

        Next
    End Sub

    ''' <summary>
    ''' Works on the caller's table in place and returns that same table. Columns.Add throws if a
    ''' column name already exists, so each table can pass through here only once.
    ''' </summary>
    Public Function f_dtt_AgruparSeccion(ByRef p_tabla As DataTable) As DataTable
        p_tabla.Columns.Add("esSeccion")
        p_tabla.Columns.Add("ultimo_valor")
        For Each _fila As DataRow In p_tabla.Rows
            ' An empty attribute id marks a section header row; DBNull also gives "" through
            ' ToString.
            If _fila("id_atributo").ToString = "" Then
                _fila("ultimo_valor") = ""
                _fila("esSeccion") = True
            Else
                ' Keeps only the text after the last semicolon. For example "Motor;Temperatura"
                ' becomes "Temperatura" and "A;B;C" becomes "C"; names without a semicolon are
                ' left unchanged.
                If _fila("cat_atributo_atributo").ToString.Contains(";") Then
                    _fila("cat_atributo_atributo") = _fila("cat_atributo_atributo").ToString.Substring(_fila("cat_atributo_atributo").ToString.LastIndexOf(";") + 1, _fila("cat_atributo_atributo").ToString.Length - (_fila("cat_atributo_atributo").ToString.LastIndexOf(";") + 1))
                End If

                _fila("esSeccion") = False
                ' The display column ultimo_valor gets the source column ultimovalor with two
                ' leading spaces added.
                _fila("ultimo_valor") = "  " + _fila("ultimovalor").ToString
            End If
        Next
        Return p_tabla
    End Function

    ''' <summary>
    ''' Fills static captions from the mobile label resource file, sets up the hour-meter input
    ''' filter and decides whether the hour-meter controls are shown.
    ''' </summary>
    Private Sub s_inicializarControles()
        HyperLink1.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        hpr_siguiente.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_siguiente")
        HyperLink2.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")

        'ENCABEZADO
        lbl_paso5.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "txt_paso4")
        lbl_otT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ot_Abreviado") & ":"
        lbl_clienteT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") & ":"

        lbl_equipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "equ_equipo_equipo")
        lbl_fecha.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "fecha_datos")
        lbl_hora.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "fecha_hora")
        lbl_horometro.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "horometro")
        lbl_estado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "estado")
        ' Uses the same client filter as the attribute boxes, but with the third argument false
        ' instead of true.
        txthorometro.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
        ' Visibility is set here, and s_guardarVariables later relies on it to decide whether an
        ' hour-meter reading is required.
        s_visualizarHorometro()
    End Sub

    ''' <summary>
    ''' Fills the header with the work order and client of the report's first programming row, then
    ''' fills the equipment, state and date dropdowns.
    ''' </summary>
    Public Sub s_cargarcontroles()
        Dim _dtt_programacion As DataTable
        Dim _obj_reporte As New capadatos.samm_datos.ort_reporteTecnico(Me.Request.QueryString("r"), -1)
        _dtt_programacion = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & _obj_reporte.a_int_id, "", "", f_str_empresaActual())
        Dim _obj_documento As New capadatos.samm_datos.doc_documento_ot(_dtt_programacion.Rows(0)("id_documento.ot"), -1)
        ' Work order shown as prefix and number; for example prefix "OT" with number 15 gives "OT
        ' - 15".
        lblOT.Text = _obj_documento.a_str_prefijo & " - " & _obj_documento.a_int_documento_numero
        lblCliente.Text = (New capadatos.samm_datos.ter_tercero(_obj_documento.a_int_id_tercero_cliente, -1)).a_str_tercero

        s_enlazarEstados(_dtt_programacion.Rows(0)("id"))

    End Sub

    ''' <summary>
    ''' Binds the equipment and state dropdowns for the programming's equipment, then enables saving
    ''' only if equipment rows were found.
    ''' </summary>
    Public Sub s_enlazarEstados(ByVal p_int_programacion As Integer)
        Dim _dtt_estados, _dtt_equipos As DataTable
        Dim _obj_programacion As New samm_datos.ort_programacion(p_int_programacion, -1)
        Dim _obj_documento As New samm_datos.doc_documento_ot(_obj_programacion.a_int_id_documento_ot, -1)
        Dim _obj_equipo As New samm_datos.equ_equipo(_obj_documento.a_int_id_equipo, -1)
        Dim _obj_usuario As New capadatos.samm_datos.seg_usuario(f_int_usuarioActual(), -1)
        ' In SQL, AND binds tighter than OR, so the filter matches active rows whose id_equipo is
        ' the equipment, plus the equipment's own row whatever its active flag.
        _dtt_equipos = capadatos.samm_datos.equ_equipo.f_dttequ_equipos("active = 1 and id_equipo =" & _obj_equipo.a_int_id & " or id=" & _obj_equipo.a_int_id & " ", "", "", f_str_empresaActual())
        With drp_equipo
            .DataSource = _dtt_equipos
            .DataTextField = "equipo"
            .DataValueField = "id"
            .DataBind()
        End With
        _dtt_estados = samm_datos.equ_estadoEquipo.f_dttequ_estadoEquipos("active=1", "", "", f_str_empresaActual())
        With drp_estado
            .DataSource = _dtt_estados
            .DataTextField = "estadoEquipo"
            .DataValueField = "id"
            .DataBind()
        End With
        ' The placeholder item has an empty value and is inserted after binding so that it stays
        ' first.
        drp_estado.Items.Insert(0, New ListItem("-seleccione-", ""))
        ' With no equipment rows the save button stays disabled, so s_guardarVariables cannot run
        ' from this page.
        btnAceptar.Enabled = _dtt_equipos.Rows.Count > 0
        s_cargarDrops()
    End Sub

    ''' <summary>
    ''' Fills the date and time dropdowns. Each one defaults to its first item, so an untouched form
    ''' gives 1 January 1900 at 00:00.
    ''' </summary>
    Public Sub s_cargarDrops()
        ' Days 1 to 31 are offered for every month; impossible days are rejected in
        ' s_guardarVariables.
        For _intDia As Integer = 1 To 31
            drpDia.Items.Add(New ListItem(_intDia, _intDia))
        Next
        For _intMes As Integer = 1 To 12
            ' A fixed year is used only to obtain each month's name, formatted in the current
            ' culture; the item value is the month number.
            drpMes.Items.Add(New ListItem(Format(New Date(2007, _intMes, 1), "MMMM"), _intMes))
        Next
        ' Years run from 1900 up to the server's current year.
        For _intAno As Integer = 1900 To Now.Year
            drpAno.Items.Add(New ListItem(_intAno, _intAno))
        Next
        For _inthora As Integer = 0 To 23
            drpHora.Items.Add(New ListItem(_inthora, _inthora))
        Next
        For _intminuto As Integer = 0 To 59
            ' Mod 1 is zero for every integer, so all 60 minutes are listed, each shown as two
            ' digits ("05").
            If _intminuto Mod 1 = 0 Then
                drpMinuto.Items.Add(New ListItem(Format(_intminuto, "00"), _intminuto))
            End If
        Next

    End Sub

#End Region

#Region "Botones"

    ''' <summary>
    ''' Saves without checking the parameter's effect. Any text left in lbl_mensaje by validation or
    ''' by the data layer stops the redirect, so the message stays on screen.
    ''' </summary>
    Protected Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        s_guardarVariables(True)
        If lbl_mensaje.Text = "" Then
            lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
            Response.Redirect("rep_4.aspx?r=" & Me.Request.QueryString("r"))
        End If
    End Sub

    ''' <summary>
    ''' Shows the hour-meter controls only when the equipment's catalog entry is active and has
    ''' manejaHorometro = 1. With no programming row it exits early and the controls keep their
    ''' markup visibility.
    ''' </summary>
    Public Sub s_visualizarHorometro()
        Dim _int_id_programacion As Integer
        Dim _obj_programacion As samm_datos.ort_programacion
        Dim _dtt_programacion As DataTable
        Dim _obj_reporte As New capadatos.samm_datos.ort_reporteTecnico(Me.Request.QueryString("r"), -1)
        _dtt_programacion = samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & _obj_reporte.a_int_id, "", "", f_str_empresaActual())
        If _dtt_programacion.Rows.Count = 0 Then Exit Sub
        Dim _obj_documentoOt As New samm_datos.doc_documento_ot(_dtt_programacion.Rows(0)("id_documento.ot"), -1)
        _int_id_programacion = _dtt_programacion.Rows(0)("id")
        _obj_programacion = New samm_datos.ort_programacion(_int_id_programacion, -1)
        Dim _documento As New samm_datos.doc_documento_ot(_obj_programacion.a_int_id_documento_ot, -1)
        Dim _equipo As New samm_datos.equ_equipo(_documento.a_int_id_equipo, -1)
        Dim _catalogo As New samm_datos.cat_catalogo(_equipo.a_int_id_catalogo_equipo, -1)
        Dim _dtt_catalogo As DataTable = samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("active = 1 and manejaHorometro = 1 and id=" & _catalogo.a_int_id, "", "", f_str_empresaActual())
        If _dtt_catalogo.Rows.Count > 0 Then
            ' The strings "true" and "false" are implicitly converted to Boolean by Visual Basic.
            lbl_horometro.Visible = "true"
            txthorometro.Visible = "true"
        Else
            lbl_horometro.Visible = "false"
            txthorometro.Visible = "false"
        End If
    End Sub
#End Region

#Region "Guardar"
    ''' <summary>
    ''' Clears the message, resolves the same report → programming → document → equipment chain,
    ''' checks the date, registers the hour-meter reading, and saves attribute values only if no
    ''' message was produced along the way.
    ''' </summary>
    Public Sub s_guardarVariables(p_bol_redireccionar As Boolean)
        lbl_mensaje.Text = ""
        Dim _obj_variableEquipo As samm_datos.equ_equipoAtributo

        Dim _obj_equipo As samm_datos.equ_equipo
        Dim _obj_documento As samm_datos.doc_documento_ot
        Dim _obj_programacion As samm_datos.ort_programacion
        Dim _dtt_programacion As DataTable
        Dim _obj_reporte As New capadatos.samm_datos.ort_reporteTecnico(Me.Request.QueryString("r"), -1)

        _dtt_programacion = samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & _obj_reporte.a_int_id, "", "", f_str_empresaActual())
        Dim _obj_documentoOt As New samm_datos.doc_documento_ot(_dtt_programacion.Rows(0)("id_documento.ot"), -1)
        Dim _int_id_programacion As Integer = _dtt_programacion.Rows(0)("id")
        _obj_programacion = New samm_datos.ort_programacion(_int_id_programacion, -1)
        _obj_documento = New samm_datos.doc_documento_ot(_obj_programacion.a_int_id_documento_ot, -1)
        _obj_equipo = New samm_datos.equ_equipo(_obj_documento.a_int_id_equipo, -1)
        ' Rejects days past the month's end. For example, day 30 with month 2 fails because
        ' DaysInMonth returns at most 29, so nothing is saved.
        If CInt(drpDia.SelectedValue) > Date.DaysInMonth(CInt(drpAno.SelectedValue), CInt(drpMes.SelectedValue)) Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion")
            Exit Sub
        End If
        ' The date is built at midnight, then the chosen hour and minute are added; for example 14
        ' and 5 give 14:05.
        Dim _Fecha As New Date(drpAno.SelectedValue, drpMes.SelectedValue, drpDia.SelectedValue)
        _Fecha = _Fecha.AddHours(drpHora.SelectedValue)
        _Fecha = _Fecha.AddMinutes(drpMinuto.SelectedValue)
        ' The state stays 0 unless the equipment has a positive id.
        Dim _int_estado As Integer = 0
        If _obj_equipo.a_int_id > 0 Then
            ' Assigning the selected value to an Integer converts the dropdown text implicitly.
            _int_estado = drp_estado.SelectedValue
        End If

        ' The hour meter is processed only when visible. It then needs a numeric reading and a
        ' date later than 1 January 1900 00:00, so the dropdown defaults alone fail with the
        ' verification message.
        If txthorometro.Visible Then
            If IsNumeric(txthorometro.Text) AndAlso _Fecha > #1/1/1900# Then
                Dim _dt As DataTable = samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_tipoTrazabilidad<>" & 3 & " and id_reporteTecnico=" & _obj_reporte.a_int_id() & " and id_equipo=" & _obj_equipo.a_int_id(), "fecha_ff desc", "top 1 id,id_equipo,fecha_ff,horometro", "")
                If txthorometro.Text <> "" AndAlso _Fecha <> CDate("01/01/1900 00:00") Then
                    ' The text returned by the registration call is appended to the message; any
                    ' non-empty return blocks the attribute save below and the redirect in
                    ' btnAceptar_Click.
                    lbl_mensaje.Text &= samm_logica.Reporte.f_str_registraHorometro(_obj_programacion, _obj_equipo.a_int_id, samm_logica.Miscelanea.f_dbl_stringADouble(txthorometro.Text), _Fecha, f_int_usuarioActual(), f_str_empresaActual("ort_programacion"), f_str_licencia(True), _int_estado)
                End If
            Else
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion")
            End If
        End If

        ' Attribute values are written only when the date and hour-meter steps left no message.
        If (lbl_mensaje.Text = "") Then
            For Each _fila As GridViewRow In grvAtributos.Rows
                Dim txtAtributo As TextBox = DirectCast(_fila.FindControl("txt_valor"), TextBox)
                ' Empty boxes are skipped, so their stored values are not touched.
                If (txtAtributo.Text <> "") Then
                    ' The record is loaded by the row's hidden id; if its id is 0 afterwards it is
                    ' inserted, otherwise it is updated.
                    _obj_variableEquipo = New samm_datos.equ_equipoAtributo(DirectCast(_fila.FindControl("hid_id"), HiddenField).Value, f_int_usuarioActual())
                    ' The record date comes from the report, not from the date chosen in the
                    ' dropdowns.
                    _obj_variableEquipo.a_dat_fecha_ff = Programacion.f_dat_fechaReporte(_obj_reporte.a_int_id)
                    _obj_variableEquipo.a_int_id_atributo = CInt(DirectCast(_fila.FindControl("lbl_id"), Label).Text)
                    _obj_variableEquipo.a_int_id_equipo = _obj_equipo.a_int_id
                    _obj_variableEquipo.a_int_id_reporteTecnico = _obj_reporte.a_int_id
                    _obj_variableEquipo.a_int_id_documento_ot = _obj_documento.a_int_id
                    ' Commas are turned into dots before conversion; for example "12,5" becomes
                    ' "12.5" and is then passed to f_dbl_stringADouble.
                    _obj_variableEquipo.a_str_equipoAtributo = samm_logica.Miscelanea.f_dbl_stringADouble(txtAtributo.Text.Replace(",", "."))
                    If _obj_variableEquipo.a_int_id = 0 Then
                        ' Insert and update return text that is appended to the message, so
                        ' several rows can add to it in one save.
                        lbl_mensaje.Text &= _obj_variableEquipo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_equipo"), Nothing)
                    Else
                        lbl_mensaje.Text &= _obj_variableEquipo.f_strActualizar(Nothing)
                    End If
                End If
            Next
        End If
    End Sub
#End Region
End Class
