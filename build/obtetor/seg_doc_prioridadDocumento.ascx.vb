' Edits, displays and searches one document-priority record in an ASP.NET user control. On first
' load, s_inicializarControles sets the labels from resources, applies a preselected document type
' from the "tid" query value and loads the record named by "id" through s_enlazar, which also
' picks the form state. s_cambiarEstadoControles then styles the fields and sets which are
' required for that state. The save button either writes the record through s_guardarFormulario
' and closes the window, or builds a search filter with f_str_obtenerFiltro. In both cases it
' raises OnActualizaGrilla so the page holding the control can refresh its grid.
Imports System.Web.UI.WebControls
Imports samm_web
Imports samm_logica
Imports Microsoft.VisualBasic
Partial Class controles_seg_doc_prioridadDocumento
    Inherits samm_web.formularioASCX
#Region "Eventos"
    ''' <summary>
    ''' Set only by s_enlazar and False until then. It decides whether the lookups get ids or plain
    ''' text and whether the form can enter edit state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Casts the context profile to DefaultProfile. CType throws if the profile is of another type.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
    ''' <summary>
    ''' Initialization runs only on the first request, so a postback does not overwrite values the
    ''' user has typed or picked.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub


    ''' <summary>
    ''' A state value of 0 saves and then notifies with "guardarRegistro". A state value of 1
    ''' notifies with "ActualizaGrilla" and the built filter as argument. If s_guardarFormulario
    ''' throws, no notification is raised.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = 0 Then
            s_guardarFormulario()
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = 1 Then
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub
    ''' <summary>
    ''' Switches the help bubbles on the fields on or off, following the checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Both query values are optional. With "tid", the type lookup is locked to that one id,
    ''' preselected and made required. With "id", the record is loaded and the form state is set.
    ''' </summary>
    Public Sub s_inicializarControles()

        lbl_prioridadDocumento.Text = Resources.res_metadata.doc_prioridaddocumento_prioridaddocumento
        lbl_prioridadDocumento_codigo.Text = Resources.res_metadata.doc_prioridaddocumento_prioridaddocumento_codigo
        lbl_id_tipoDocumento.Text = Resources.res_metadata.doc_prioridaddocumento_id_tipodocumento
        lbl_orden.Text = Resources.res_campoAyuda.gui_funcionalidad_orden
        lbl_tiempoRespuesta.Text = Resources.res_metadata.doc_prioridaddocumento_tiemporespuesta

        lbl_id_estrategiaPrioridad.Text = Resources.res_metadata.doc_prioridaddocumento_id_estrategiaprioridad
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        If Request.QueryString("tid") <> "" Then
            bus_tipoDocumento.a_str_filtros = "id=" & CInt(Request.QueryString("tid"))
            bus_tipoDocumento.ValorSeleccionado = Request.QueryString("tid")
            bus_tipoDocumento.a_bln_obligatorio = True

        End If

        If Request.QueryString("id") <> "" Then
            s_enlazar(Request.QueryString("id"))
        End If

    End Sub

    ''' <summary>
    ''' The base implementation runs first, and then this control adjusts its own fields. CSS suffix
    ''' "_blo" marks read-only, "_bus" marks search and no suffix marks edit. Only search mode
    ''' clears the fields and shows the upper-bound box for the response-time range.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.mostrarDatos Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            'cambiar estilo cuando el control está en modo sólo lectura
            txt_prioridadDocumento.CssClass = "txt_formulario_blo"
            txt_prioridadDocumento_codigo.CssClass = "txt_formulario_blo"

            txt_tiempoRespuesta.CssClass = "txt_entero_blo"
            bus_tipoDocumento.CssClass = "_blo"
            bus_estrategiaPrioridad.CssClass = "_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            'cambiar estilo cuando el control está en modo búsqueda
            txt_prioridadDocumento.CssClass = "txt_formulario_bus"
            txt_prioridadDocumento_codigo.CssClass = "txt_formulario_bus"

            txt_tiempoRespuesta.CssClass = "txt_entero_bus"
            bus_tipoDocumento.CssClass = "_bus"
            bus_estrategiaPrioridad.CssClass = "_bus"
        End If
        ' Edit mode makes both lookups required in validation group "form". The other two modes
        ' drop that requirement through s_quitarPropiedadesEdicion.
        If a_enu_estadoFormulario = enu_estadoFormulario.modificar Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()

            'cambiar estilo cuando el control está en modo edición
            txt_prioridadDocumento.CssClass = "txt_formulario"
            txt_tiempoRespuesta.CssClass = "txt_entero"

            txt_prioridadDocumento_codigo.CssClass = "txt_formulario"



            bus_tipoDocumento.CssClass = ""

            bus_estrategiaPrioridad.CssClass = ""

        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_prioridadDocumento.Text = ""
        txt_prioridadDocumento_codigo.Text = ""
        txt_tiempoRespuesta.Text = ""
        bus_tipoDocumento.s_limpiar()
        bus_estrategiaPrioridad.s_limpiar()
    End Sub

    ''' <summary>
    ''' Moves the client-side focus to the name box after the base focus handling.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_prioridadDocumento.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of 0 or below leave the form untouched. Because the selected id is set to the positive
    ''' argument, the state ends as edit only when the record is editable and editing is allowed,
    ''' and as display otherwise.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then
            Dim lb_doc_prioridadDocumento As New capadatos.samm_datos.doc_prioridadDocumento(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = lb_doc_prioridadDocumento.f_str_getUid

            ' Editability is asked per record uid and table name. The answer drives every branch
            ' that follows.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_prioridadDocumento")
            txt_tiempoRespuesta.Text = lb_doc_prioridadDocumento.a_int_tiempoRespuesta
            ' Read-only records need their related names loaded, so the _aux texts read below can
            ' be shown instead of ids.
            If Not m_bol_registroEditable Then
                lb_doc_prioridadDocumento.f_str_enlazarAuxiliares()
            End If

            txt_prioridadDocumento.Text = lb_doc_prioridadDocumento.a_str_prioridadDocumento
            txt_prioridadDocumento_codigo.Text = lb_doc_prioridadDocumento.a_str_prioridadDocumento_codigo
            If m_bol_registroEditable Then
                ' The type lookup is filtered to the stored id, so only the current type can be
                ' chosen while editing.
                bus_tipoDocumento.ValorSeleccionado = lb_doc_prioridadDocumento.a_int_id_tipoDocumento
                bus_tipoDocumento.a_str_filtros = "id=" & lb_doc_prioridadDocumento.a_int_id_tipoDocumento
                bus_tipoDocumento.a_str_texto = ""
            Else
                bus_tipoDocumento.a_str_texto = lb_doc_prioridadDocumento.a_str_tipoDocumento_aux
            End If

            If m_bol_registroEditable Then
                bus_estrategiaPrioridad.ValorSeleccionado = lb_doc_prioridadDocumento.a_int_id_estrategiaPrioridad
                bus_estrategiaPrioridad.a_str_texto = ""
            Else
                bus_estrategiaPrioridad.a_str_texto = lb_doc_prioridadDocumento.a_str_estrategiaPrioridad_aux
            End If

            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.modificar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.modificar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.mostrarDatos
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.mostrarDatos
            End If



            txt_orden.Text = lb_doc_prioridadDocumento.a_int_orden

        End If
    End Sub

    ''' <summary>
    ''' A selected id of 0 creates a new record, and any other id updates it. An empty response
    ''' time, a lookup value of -1 (nothing picked) or an order that is not a positive number leaves
    ''' that property as the data object loaded it. For example, order "3" is stored, but "0" or "x"
    ''' is skipped.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim lb_doc_prioridadDocumento As New capadatos.samm_datos.doc_prioridadDocumento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim mensajeError As String = ""

        lb_doc_prioridadDocumento.a_str_prioridadDocumento = txt_prioridadDocumento.Text
        lb_doc_prioridadDocumento.a_str_prioridadDocumento_codigo = txt_prioridadDocumento_codigo.Text
        If txt_tiempoRespuesta.Text <> "" Then
            lb_doc_prioridadDocumento.a_int_tiempoRespuesta = txt_tiempoRespuesta.Text
        End If

        If bus_tipoDocumento.ValorSeleccionado <> -1 Then
            lb_doc_prioridadDocumento.a_int_id_tipoDocumento = bus_tipoDocumento.ValorSeleccionado
        End If

        If bus_estrategiaPrioridad.ValorSeleccionado <> -1 Then
            lb_doc_prioridadDocumento.a_int_id_estrategiaPrioridad = bus_estrategiaPrioridad.ValorSeleccionado
        End If
        Dim dbl_orden As Double
        If Double.TryParse(txt_orden.Text, dbl_orden) AndAlso dbl_orden > 0 Then
            lb_doc_prioridadDocumento.a_int_orden = txt_orden.Text
        End If
        If a_int_idRegistroSeleccionado = 0 Then

            mensajeError = lb_doc_prioridadDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual)

        Else
            mensajeError = lb_doc_prioridadDocumento.f_strActualizar()
        End If
        ' A non-empty error text stops the save with an exception. The new id and the closing
        ' script below are then never reached.
        If mensajeError <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & mensajeError)
        End If
        a_int_idRegistroSeleccionado = lb_doc_prioridadDocumento.a_int_id


        ' With a valid "nx", the opener window gets the new id and the name of the function to
        ' call. For example, "nx=doc" leads to s_busquedaAvanzada_doc(). Without it, the window
        ' just closes.
        Dim str_nx As String = Request.QueryString("nx")
        If str_nx <> "" AndAlso f_bol_esIdentificadorScript(str_nx) Then
            CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & str_nx & "()');window.close()", False)
        Else
            CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Accepts only letters, digits, "_" and "$", so "abc_1" passes and "a;b" fails. An empty
    ''' string returns True because the loop never runs, so callers check for empty first.
    ''' </summary>
    Private Shared Function f_bol_esIdentificadorScript(ByVal p_str_valor As String) As Boolean
        For Each c As Char In p_str_valor
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Starts from "1=1" so that each condition can be appended with " and ". Single quotes are
    ''' doubled, so O'Brien becomes like '%O''Brien%'.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim filtro As String = "1=1"
        Dim tiempoDesde As Integer
        Dim tiempoHasta As Integer
        If txt_prioridadDocumento.Text <> "" Then
            filtro += " and [prioridadDocumento] like '%" & txt_prioridadDocumento.Text.Replace("'", "''") & "%'"
        End If
        If txt_prioridadDocumento_codigo.Text <> "" Then
            filtro += " and [prioridadDocumento_codigo] like '%" & txt_prioridadDocumento_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_tipoDocumento.ValorSeleccionado <> -1 Then
            filtro += " and [id_tipoDocumento] =" & bus_tipoDocumento.ValorSeleccionado
        End If
        If bus_estrategiaPrioridad.ValorSeleccionado <> -1 Then
            filtro += " and [id_estrategiaPrioridad] =" & bus_estrategiaPrioridad.ValorSeleccionado
        End If
        ' In search mode the main response-time box is the lower bound and the search box is the
        ' upper bound. For example, 5 and 10 add ">= 5" and "<= 10". Text that does not parse as
        ' an integer adds no condition.
        If txt_tiempoRespuesta.Text <> "" AndAlso Integer.TryParse(txt_tiempoRespuesta.Text, tiempoDesde) Then
            filtro += " and [tiempoRespuesta] >= " & tiempoDesde
        End If
        If txt_tiempoRespuesta_bus.Text <> "" AndAlso Integer.TryParse(txt_tiempoRespuesta_bus.Text, tiempoHasta) Then
            filtro += " and [tiempoRespuesta] <= " & tiempoHasta
        End If
        Return filtro
    End Function
#End Region

#Region "Métodos sobre botones"
    ''' <summary>
    ''' Each text box shows its resource help text on click or focus and hides the bubble on blur or
    ''' keypress. The lookups take the text through textoBocadillo.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        txt_prioridadDocumento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_prioridaddocumento & "')"
        txt_prioridadDocumento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_prioridaddocumento & "')"
        txt_prioridadDocumento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prioridadDocumento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_prioridadDocumento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_prioridaddocumento_codigo & "')"
        txt_prioridadDocumento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_prioridaddocumento_codigo & "')"
        txt_prioridadDocumento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prioridadDocumento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_tiempoRespuesta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_tiemporespuesta & "')"
        txt_tiempoRespuesta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_prioridaddocumento_tiemporespuesta & "')"
        txt_tiempoRespuesta.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tiempoRespuesta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_tipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_prioridaddocumento_id_tipodocumento
        bus_estrategiaPrioridad.textoBocadillo = Resources.res_campoAyuda.doc_prioridaddocumento_id_estrategiaprioridad
    End Sub

    ''' <summary>
    ''' Only the click and focus handlers are cleared. The blur and keypress handlers stay, and they
    ''' only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_prioridadDocumento.Attributes("onclick") = ""
        txt_prioridadDocumento.Attributes("onfocus") = ""
        txt_prioridadDocumento_codigo.Attributes("onclick") = ""
        txt_prioridadDocumento_codigo.Attributes("onfocus") = ""
        txt_tiempoRespuesta.Attributes("onclick") = ""
        txt_tiempoRespuesta.Attributes("onfocus") = ""
        bus_tipoDocumento.textoBocadillo = ""
        bus_estrategiaPrioridad.textoBocadillo = ""
    End Sub

#End Region

#Region "Métodos sobre controles"

    ''' <summary>
    ''' Shows the range labels and the upper-bound box used by f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        lbl_tiempoRespuesta_busDesde.Text = Resources.res_controles.desde
        lbl_tiempoRespuesta_busA.Text = Resources.res_controles.a

        lbl_tiempoRespuesta_busDesde.Visible = True
        lbl_tiempoRespuesta_busA.Visible = True

        txt_tiempoRespuesta_bus.Visible = True

    End Sub
    ''' <summary>
    ''' Hides the range controls outside search mode, so the upper bound is not offered while
    ''' viewing or editing.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_tiempoRespuesta_busDesde.Visible = False
        lbl_tiempoRespuesta_busA.Visible = False
        txt_tiempoRespuesta_bus.Visible = False
    End Sub

    ''' <summary>
    ''' Makes both lookups required in validation group "form", which holds while the form is in
    ''' edit state.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_estrategiaPrioridad.a_str_grupoValidacion = "form"
        bus_estrategiaPrioridad.a_bln_obligatorio = True
        bus_tipoDocumento.a_str_grupoValidacion = "form"
        bus_tipoDocumento.a_bln_obligatorio = True
    End Sub

    ''' <summary>
    ''' Drops the lookup requirement for display and search, so those states can post back with
    ''' nothing picked.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_estrategiaPrioridad.a_bln_obligatorio = False
        bus_tipoDocumento.a_bln_obligatorio = False
    End Sub
#End Region

End Class
