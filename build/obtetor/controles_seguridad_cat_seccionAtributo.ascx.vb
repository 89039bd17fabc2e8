' Code-behind for a user control that shows, edits or searches cat_seccionAtributo records, and
' swaps its layout between view, edit and search states. On first load it fills the labels from
' resource files and, if the query string carries an id, binds that record through s_enlazar,
' which also picks the form state from editability and permissions. The save button uses that
' state: in edit mode it writes the record through samm_datos.cat_seccionAtributo and closes the
' window, and in search mode it passes a filter string to the grid through OnActualizaGrilla. The
' state and the selected id live in inherited members set here and read by the other methods.
Option Strict On
Option Explicit On
Imports samm_web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica.Aplicacion
Imports System.Data.Common
Imports System.Web.UI.HtmlControls

Partial Class controles_seg_cat_seccionAtributo
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar, from the record's uid. When False, auxiliary data is bound and the
    ''' form is forced into view mode. As a plain field it starts as False on each request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Controls are initialised and bound only on the first request, so a postback does not
        ' overwrite what the user has typed.
        If Not IsPostBack Then

            s_inicializarControles()

            ' Without an id the form stays unbound. s_enlazar also ignores ids of zero or less.
            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If

        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' The form state decides the action: edit saves the record and raises "guardarRegistro",
        ' search raises "ActualizaGrilla" with the filter as its argument, and view mode does
        ' nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editar Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If

    End Sub

    ''' <summary>
    ''' Turns the help balloons on the inputs on or off to follow the checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

#End Region

#Region "métodos"

    ''' <summary>
    ''' Loads the caption texts from the res_metadata resource, plus the validation summary header
    ''' from res_mensajes.
    ''' </summary>
    Public Sub s_inicializarControles()

        lbl_seccionAtributo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_seccionatributo_seccionatributo")
        lbl_seccionAtributo_codigo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_seccionatributo_seccionatributo_codigo")
        lbl_orden.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_seccionatributo_orden")
        vlsFormulario.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        lbl_idusoSeccionAtributo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_seccionatributo_id_usoseccionatributo")

    End Sub

    ''' <summary>
    ''' The base behaviour runs first. The state then picks a CSS class suffix: "_blo" for view,
    ''' "_bus" for search and none for edit. Only search shows the upper-bound box for orden.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver Then
            s_ocultarControlesBusqueda()
            txt_seccionAtributo.CssClass = "txt_formulario_blo"
            txt_seccionAtributo_codigo.CssClass = "txt_formulario_blo"
            txt_orden.CssClass = "txt_entero_blo"
            bus_idUsoSeccionAtributo.CssClass = "_blo"
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            ' Search clears the text fields first, so the filter starts from empty inputs. The
            ' bus_idUsoSeccionAtributo selection is not reset here.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            txt_seccionAtributo.CssClass = "txt_formulario_bus"
            txt_seccionAtributo_codigo.CssClass = "txt_formulario_bus"
            txt_orden.CssClass = "txt_entero_bus"
            bus_idUsoSeccionAtributo.CssClass = "_bus"
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editar Then
            s_ocultarControlesBusqueda()

            txt_seccionAtributo.CssClass = "txt_formulario"
            txt_seccionAtributo_codigo.CssClass = "txt_formulario"
            txt_orden.CssClass = "txt_entero"
            bus_idUsoSeccionAtributo.CssClass = ""
        End If

    End Sub

    ''' <summary>
    ''' Clears only the three text boxes, not the selector or txt_orden_bus.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_seccionAtributo.Text = ""
        txt_seccionAtributo_codigo.Text = ""
        txt_orden.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focuses the first text field on the client.
        SetFocus(txt_seccionAtributo.ClientID)
    End Sub

    ''' <summary>
    ''' Loads the record, fills the inputs and sets the form state. The uid must be read before the
    ''' editability check, because f_bol_registroEditable takes it. An id of zero or less changes
    ''' nothing.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then
            Dim obj_seccionAtributo As New samm_datos.cat_seccionAtributo(p_int_idRegistro, samm_web.web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = obj_seccionAtributo.f_str_getUid()
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cat_seccionAtributo")

            If Not m_bol_registroEditable Then
                obj_seccionAtributo.f_str_enlazarAuxiliares()
            End If

            txt_seccionAtributo.Text = obj_seccionAtributo.a_str_seccionAtributo
            txt_seccionAtributo_codigo.Text = obj_seccionAtributo.a_str_seccionAtributo_codigo
            txt_orden.Text = CStr(obj_seccionAtributo.a_int_orden)
            bus_idUsoSeccionAtributo.ValorSeleccionado = obj_seccionAtributo.a_int_id_usoSeccionAtributo

            ' An editable record opens in edit mode only when the matching create or edit
            ' permission is granted. Anything else opens in view mode.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editar
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver
            End If

            ' Called after ValorSeleccionado has been assigned, so the selector binds with the
            ' record's value already set.
            bus_idUsoSeccionAtributo.s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' Copies the inputs onto a data object. Id 0 means insert, using the license and current
    ''' company; any other id means update. A non-empty result string is an error text and is raised
    ''' as an exception.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim obj_seccionAtributo As New samm_datos.cat_seccionAtributo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim str_resultado As String = ""

        obj_seccionAtributo.a_str_seccionAtributo = txt_seccionAtributo.Text
        obj_seccionAtributo.a_str_seccionAtributo_codigo = txt_seccionAtributo_codigo.Text
        obj_seccionAtributo.a_int_id_usoSeccionAtributo = bus_idUsoSeccionAtributo.ValorSeleccionado

        ' An empty orden leaves a_int_orden as the data object set it. Any other text goes through
        ' CInt.
        If txt_orden.Text <> "" Then
            obj_seccionAtributo.a_int_orden = CInt(txt_orden.Text)
        End If

        If a_int_idRegistroSeleccionado = 0 Then
            str_resultado = obj_seccionAtributo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            str_resultado = obj_seccionAtributo.f_strActualizar(Nothing)
        End If

        If str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultado)
        End If

        ' Keeps the id the data object reports after saving, so a new record's id is known from
        ' here on.
        a_int_idRegistroSeleccionado = obj_seccionAtributo.a_int_id

        ' When opened with "nx", the opener gets the new id and a callback name built from nx, for
        ' example id 42 and nx "x" give capturarNuevoID('42','s_busquedaAvanzada_x()'). The window
        ' then closes.
        If Request.QueryString("nx") <> "" Then
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & CStr(a_int_idRegistroSeleccionado) & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        s_cambiarEstadoControles()

    End Sub

    ''' <summary>
    ''' Builds a WHERE-style string, starting from "1=1" so that each condition can be appended with
    ''' " and". For example, text "ab", orden 3, txt_orden_bus 7 and selector -1 give "1=1 and
    ''' [seccionAtributo] like '%ab%' and [orden] &gt;= 3 and [orden] &lt;= 7".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim str_filtro As String = "1=1"
        Dim int_ordenDesde As Integer
        Dim int_ordenHasta As Integer

        If txt_seccionAtributo.Text <> "" Then
            ' Single quotes are doubled so that the typed text stays inside the quoted literal.
            str_filtro = str_filtro & " and [seccionAtributo] like '%" & txt_seccionAtributo.Text.Replace("'", "''") & "%'"
        End If

        If txt_seccionAtributo_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [seccionAtributo_codigo] like '%" & txt_seccionAtributo_codigo.Text.Replace("'", "''") & "%'"
        End If

        ' txt_orden is the lower bound in search mode. Text that does not parse adds no condition.
        If txt_orden.Text <> "" AndAlso Integer.TryParse(txt_orden.Text, int_ordenDesde) Then
            str_filtro = str_filtro & " and [orden] >= " & CStr(int_ordenDesde)
        End If

        ' -1 means no selection, so no condition on id_usoSeccionAtributo is added.
        If bus_idUsoSeccionAtributo.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_usoSeccionAtributo] =" & CStr(bus_idUsoSeccionAtributo.ValorSeleccionado)
        End If

        ' txt_orden_bus is the upper bound. It only shows in search mode.
        If txt_orden_bus.Text <> "" AndAlso Integer.TryParse(txt_orden_bus.Text, int_ordenHasta) Then
            str_filtro = str_filtro & " and [orden] <= " & CStr(int_ordenHasta)
        End If

        Return str_filtro

    End Function

    ''' <summary>
    ''' Each input shows its res_campoAyuda text in the client-side balloon on click or focus, and
    ''' hides tbl_bocadillo on blur or keypress. The selector takes its text through textoBocadillo.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        txt_seccionAtributo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_seccionatributo") & "')"
        txt_seccionAtributo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_seccionatributo") & "')"
        txt_seccionAtributo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_seccionAtributo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_seccionAtributo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_seccionatributo_codigo") & "')"
        txt_seccionAtributo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_seccionatributo_codigo") & "')"
        txt_seccionAtributo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_seccionAtributo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_orden") & "')"
        txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_orden") & "')"
        txt_orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_idUsoSeccionAtributo.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_seccionatributo_id_usoseccionatributo")

    End Sub

    ''' <summary>
    ''' Clears only the handlers that show the balloon and the selector's text. The onblur and
    ''' onkeypress hide handlers stay set.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_seccionAtributo.Attributes("onclick") = ""
        txt_seccionAtributo.Attributes("onfocus") = ""

        txt_seccionAtributo_codigo.Attributes("onclick") = ""
        txt_seccionAtributo_codigo.Attributes("onfocus") = ""

        txt_orden.Attributes("onclick") = ""
        txt_orden.Attributes("onfocus") = ""

        bus_idUsoSeccionAtributo.textoBocadillo = ""

    End Sub

    ''' <summary>
    ''' Fills the "from"/"to" captions from res_controles and shows the upper-bound controls for the
    ''' orden range.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_orden_busDesde.Text = Resources.res_controles.desde
        lbl_orden_busA.Text = Resources.res_controles.a
        lbl_orden_busDesde.Visible = True
        lbl_orden_busA.Visible = True
        txt_orden_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the range controls in view and edit modes, where orden is a single value.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_orden_busDesde.Visible = False
        lbl_orden_busA.Visible = False
        txt_orden_bus.Visible = False
    End Sub

#End Region

End Class
