#Region "Librerías"

Imports System.Data.Common
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_web

#End Region

Partial Public Class controles_seg_doc_pregunta
    Inherits formularioASCX

    ''' <summary>
    ''' Set in s_enlazar. It stays False until a record is loaded.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' cargará el estados de los controles dentro del formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Initial values are loaded only on the first request. On postbacks the controls keep what
        ' the user entered.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Evento empleado para guardar el formulario, se ejecutará cuando se de click en el botón guardar dentro del formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Only Edicion saves. Busqueda sends the filter to the grid, and any other state does
        ' nothing.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion Then
            s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Controlará el evento gatillado al hacer un cambio de estado de la ayuda de campos
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#Region "Métodos"

    ''' <summary>
    ''' Cargará  los textos de identificación de los controles, así como poner las validaciones para cada uno
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()
        Me.lbl_pregunta.Text = Resources.res_metadata.doc_pregunta_pregunta
        Me.lbl_pregunta_codigo.Text = Resources.res_metadata.doc_pregunta_pregunta_codigo
        Me.lbl_orden.Text = Resources.res_metadata.doc_pregunta_orden
        Me.lbl_activa.Text = Resources.res_metadata.doc_pregunta_activa
        Me.lbl_valor.Text = Resources.res_metadata.doc_pregunta_valor
        Me.lbl_id_evaluacion.Text = Resources.res_metadata.doc_pregunta_id_evaluacion
        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' tid fixes the evaluation and makes it required. A non-integer tid makes CInt throw.
        If Not Request.QueryString("tid") = "" Then
            Me.bus_evaluacion.a_str_filtros = "id=" & CInt(Request.QueryString("tid"))
            Me.bus_evaluacion.ValorSeleccionado = CType(Request.QueryString("tid"), Integer)
            Me.bus_evaluacion.a_bln_obligatorio = True
        End If

        ' s_enlazar ignores ids of 0 or less, leaving the form empty.
        If Not Request.QueryString("id") = "" Then
            Me.s_enlazar(CType(Request.QueryString("id"), Integer))
        End If
    End Sub

    ''' <summary>
    ''' Se encargará de cambiar el estado de los diferentes controles del formularios, visibles e invisibles,seegún el estado en el que se encuentre el formularios(Edicion, Busqueda, Consulta, etc).
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base state change runs first, then the styles and controls for the current state are
        ' applied.
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta Then
            Me.s_ocultarControlesBusqueda()
            Me.s_quitarPropiedadesEdicion()
            Me.txt_pregunta.CssClass = "txt_formulario_blo"
            Me.txt_pregunta_codigo.CssClass = "txt_formulario_blo"
            Me.txt_orden.CssClass = "txt_entero_blo"
            Me.rbl_activa.CssClass = "rbl_blo"
            Me.txt_valor.CssClass = "txt_entero_blo"
            Me.bus_evaluacion.CssClass = "_blo"
        End If

       If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            ' The fields are cleared first so values from a loaded record do not become search
            ' conditions.
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            Me.s_quitarPropiedadesEdicion()
            Me.txt_pregunta.CssClass = "txt_formulario_bus"
            Me.txt_pregunta_codigo.CssClass = "txt_formulario_bus"
            Me.txt_orden.CssClass = "txt_entero_bus"
            Me.rbl_activa.CssClass = "rbl_bus"
            Me.txt_valor.CssClass = "txt_entero_bus"
            Me.bus_evaluacion.CssClass = "_bus"
        End If

       If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion Then
            ' The range fields are hidden, so they cannot add conditions while editing.
            Me.s_ocultarControlesBusqueda()
            Me.s_controlesEdicion()
            Me.txt_pregunta.CssClass = "txt_formulario"
            Me.txt_pregunta_codigo.CssClass = "txt_formulario"
            Me.txt_orden.CssClass = "txt_entero"
            Me.rbl_activa.CssClass = "rbl"
            Me.txt_valor.CssClass = "txt_entero"
            Me.bus_evaluacion.CssClass = ""
        End If
    End Sub

    ''' <summary>
    ''' cambiará el valor de cada campo del formulario a vacío
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub s_limpiarControles()
        Me.txt_pregunta.Text = ""
        Me.txt_pregunta_codigo.Text = ""
        Me.txt_orden.Text = ""
        Me.rbl_activa.SelectedValue = Nothing
        Me.txt_valor.Text = ""
        Me.bus_evaluacion.s_limpiar()
    End Sub

    ''' <summary>
    ''' Establece el control de foco dentro del formularios
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Places the cursor on the question text box.
        Me.SetFocus(Me.txt_pregunta.ClientID)
    End Sub

    ''' <summary>
    ''' Cargará toda la información del elemento en edición o en consulta
    ''' </summary>
    ''' <param name="p_int_idRegistro">identificador del registro a editar</param>
    ''' <remarks></remarks>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim object_doc_pregunta As New capadatos.samm_datos.doc_pregunta(p_int_idRegistro, samm_web.web.f_int_usuarioActual)

            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = object_doc_pregunta.f_str_getUid

            ' A record that is not editable loads its auxiliary data. The evaluation is then shown
            ' as text instead of as a selection, and the form is always set to Consulta.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_pregunta")

            If Not m_bol_registroEditable Then
                object_doc_pregunta.f_str_enlazarAuxiliares()
            End If

            Me.txt_pregunta.Text = object_doc_pregunta.a_str_pregunta
            Me.txt_pregunta_codigo.Text = object_doc_pregunta.a_str_pregunta_codigo
            Me.txt_orden.Text = object_doc_pregunta.a_int_orden
            ' Stored as "1" or "0" so the save path can convert it back.
            If object_doc_pregunta.a_bol_activa = True Then
                Me.rbl_activa.SelectedValue = "1"
            Else
                Me.rbl_activa.SelectedValue = "0"
            End If
            Me.txt_valor.Text = object_doc_pregunta.a_int_valor
            If m_bol_registroEditable Then
                Me.bus_evaluacion.ValorSeleccionado = object_doc_pregunta.a_int_id_evaluacion
                Me.bus_evaluacion.a_str_texto = ""
            Else
                Me.bus_evaluacion.a_str_texto = object_doc_pregunta.a_str_evaluacion_aux
            End If

            ' An editable record opens in Edicion only when the matching permission is present.
            ' Otherwise it opens in Consulta.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion
                Else
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
                End If
            Else
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consulta
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cargará toda la información del elemento en edición en la capa de datos
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_guardarFormulario()
        Dim object_doc_pregunta As New capadatos.samm_datos.doc_pregunta(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_error As String = ""

        object_doc_pregunta.a_str_pregunta = Me.txt_pregunta.Text
        object_doc_pregunta.a_str_pregunta_codigo = Me.txt_pregunta_codigo.Text
        ' An empty field leaves the data object's property untouched instead of writing a blank
        ' value.
        If Not Me.txt_orden.Text = "" Then object_doc_pregunta.a_int_orden = Me.txt_orden.Text
        ' The list holds "1" or "0", as set in s_enlazar, and CType converts these to True or
        ' False.
        If Not Me.rbl_activa.SelectedValue = Nothing Then object_doc_pregunta.a_bol_activa = CType(Me.rbl_activa.SelectedValue, Boolean)
        If Not Me.txt_valor.Text = "" Then object_doc_pregunta.a_int_valor = Me.txt_valor.Text
        If Not Me.bus_evaluacion.ValorSeleccionado = -1 Then
            object_doc_pregunta.a_int_id_evaluacion = Me.bus_evaluacion.ValorSeleccionado
        End If

        ' An id of 0 means a new record, so it is inserted. Any other id updates the existing
        ' record.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_error = object_doc_pregunta.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
        Else
            str_error = object_doc_pregunta.f_strActualizar(Nothing)
        End If

        ' A non-empty error string means the save failed. The exception leaves imbGuardar_Click
        ' before the grid refresh runs.
        If Not str_error = "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        Else
            ' After an insert, the new id is read back so the opener receives it.
            Me.a_int_idRegistroSeleccionado = object_doc_pregunta.a_int_id
            Dim str_nx As String = Request.QueryString("nx")
            ' nx is placed inside the script text as part of a function name. It is used only when
            ' it is non-empty and every character is a letter, digit, '_' or '$'. Otherwise the
            ' window just closes.
            If Not str_nx = "" AndAlso f_bol_identificadorScript(str_nx) Then
                ' Gives the opener the new id and the search function to run. For example, id 15
                ' and nx "3" produce capturarNuevoID('15','s_busquedaAvanzada_3()').
                DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & str_nx & "()');window.close()", False)
            Else
                DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
        End If

        ' Re-applies the control state after a successful save.
        Me.s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Retornará el filtro por el cual se podrán obtener los datos a cargarse en la grilla de resultados
    ''' </summary>
    ''' <returns>filtro para la consulta de la grillla</returns>
    ''' <remarks></remarks>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every condition begin with " and". With no fields filled, the filter matches
        ' every row.
        Dim str_filtro As String = "1=1"

        ' Doubling single quotes keeps the typed text inside the SQL literal. For example, it's
        ' becomes it''s.
        If Not Me.txt_pregunta.Text = "" Then str_filtro += " and [pregunta] like '%" & Replace(Me.txt_pregunta.Text, "'", "''") & "%'"
        If Not Me.txt_pregunta_codigo.Text = "" Then str_filtro += " and [pregunta_codigo] like '%" & Replace(Me.txt_pregunta_codigo.Text, "'", "''") & "%'"
        ' The main field is the inclusive lower bound and the _bus field is the inclusive upper
        ' bound. Filling 3 and 7 gives "[orden] >= 3 and [orden] <= 7". Either bound may be given
        ' alone.
        If Not Me.txt_orden.Text = "" Then str_filtro += " and [orden] >= " & f_str_numeroFiltro(Me.txt_orden.Text)
        If Not Me.txt_orden_bus.Text = "" Then str_filtro += " and [orden] <= " & f_str_numeroFiltro(Me.txt_orden_bus.Text)
        If Not Me.rbl_activa.SelectedValue = "" Then str_filtro += " and [activa] = " & Me.rbl_activa.SelectedValue
        If Not Me.txt_valor.Text = "" Then str_filtro += " and [valor] >= " & f_str_numeroFiltro(Me.txt_valor.Text)
        If Not Me.txt_valor_bus.Text = "" Then str_filtro += " and [valor] <= " & f_str_numeroFiltro(Me.txt_valor_bus.Text)
        ' -1 is the value read as "no evaluation selected", here and when saving.
        If Not Me.bus_evaluacion.ValorSeleccionado = -1 Then str_filtro += " and [id_evaluacion] =" & Me.bus_evaluacion.ValorSeleccionado

        Return str_filtro
    End Function

    ''' <summary>
    ''' Devuelve el número entero del texto para el filtro, o NULL si el texto no es un número entero
    ''' </summary>
    ''' <param name="p_str_valor">texto ingresado en el campo</param>
    ''' <returns>número para el filtro</returns>
    ''' <remarks></remarks>
    Private Function f_str_numeroFiltro(ByVal p_str_valor As String) As String
        Dim lng_valor As Long
        ' Any text that is not an integer becomes NULL. A comparison such as "[orden] >= NULL"
        ' matches no rows, so bad input gives an empty result rather than an error. For example, "
        ' 12 " gives "12", and "1,5" gives "NULL". The invariant culture keeps the digits free of
        ' group separators.
        If Long.TryParse(Trim(p_str_valor), lng_valor) Then Return lng_valor.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Return "NULL"
    End Function

    ''' <summary>
    ''' Indica si el texto solo contiene caracteres válidos para formar parte de un nombre de función javascript
    ''' </summary>
    ''' <param name="p_str_valor">texto a revisar</param>
    ''' <returns>verdadero si todos los caracteres son letras, dígitos, '_' o '$'</returns>
    ''' <remarks></remarks>
    Private Function f_bol_identificadorScript(ByVal p_str_valor As String) As Boolean
        For Each chr_caracter As Char In p_str_valor
            If Not (Char.IsLetterOrDigit(chr_caracter) OrElse chr_caracter = "_"c OrElse chr_caracter = "$"c) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' cambiará el comportamiento derivado de del evento mouseover para cada uno de los controles, para adicionar el tooltip de ayuda.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub establecerToolTipAyuda()
        Me.txt_pregunta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_pregunta & "')"
        Me.txt_pregunta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_pregunta & "')"
        ' Leaving the field or typing in it hides the help bubble.
        Me.txt_pregunta.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_pregunta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_pregunta_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_pregunta_codigo & "')"
        Me.txt_pregunta_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_pregunta_codigo & "')"
        Me.txt_pregunta_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_pregunta_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_orden & "')"
        Me.txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_orden & "')"
        Me.txt_orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.rbl_activa.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_activa & "')"
        Me.rbl_activa.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_activa & "')"
        ' The radio list has no blur handler. Instead, document.onmousedown is cleared while the
        ' pointer is over the list and set back to ocultar_bocadillo when the pointer leaves.
        Me.rbl_activa.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_activa.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        Me.txt_valor.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_valor & "')"
        Me.txt_valor.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_valor & "')"
        Me.txt_valor.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_valor.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.bus_evaluacion.textoBocadillo = Resources.res_campoAyuda.doc_pregunta_id_evaluacion
    End Sub

    ''' <summary>
    ''' quitara el comportamiento derivado del evento mouseover, para que no se muestre la ayuda contextual
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub quitarToolTipAyuda()
        ' Only onclick and onfocus are cleared. The onblur and onkeypress handlers and the radio
        ' list's mouse handlers stay in place.
        Me.txt_pregunta.Attributes("onclick") = ""
        Me.txt_pregunta.Attributes("onfocus") = ""

        Me.txt_pregunta_codigo.Attributes("onclick") = ""
        Me.txt_pregunta_codigo.Attributes("onfocus") = ""

        Me.txt_orden.Attributes("onclick") = ""
        Me.txt_orden.Attributes("onfocus") = ""

        Me.rbl_activa.Attributes("onclick") = ""
        Me.rbl_activa.Attributes("onfocus") = ""

        Me.txt_valor.Attributes("onclick") = ""
        Me.txt_valor.Attributes("onfocus") = ""

        Me.bus_evaluacion.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' hará visisibles loscontroles de búsqueda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_mostrarControlesBusqueda()
        Me.lbl_orden_busDesde.Text = Resources.res_controles.desde
        Me.lbl_orden_busA.Text = Resources.res_controles.a
        Me.lbl_orden_busDesde.Visible = True
        Me.lbl_orden_busA.Visible = True
        Me.txt_orden_bus.Visible = True

        Me.lbl_valor_busDesde.Text = Resources.res_controles.desde
        Me.lbl_valor_busA.Text = Resources.res_controles.a
        Me.lbl_valor_busDesde.Visible = True
        Me.lbl_valor_busA.Visible = True
        Me.txt_valor_bus.Visible = True

    End Sub

    ''' <summary>
    ''' hará invisibles los controles de búsqueda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarControlesBusqueda()
        Me.lbl_orden_busDesde.Visible = False
        Me.lbl_orden_busA.Visible = False
        Me.txt_orden_bus.Visible = False

        Me.lbl_valor_busDesde.Visible = False
        Me.lbl_valor_busA.Visible = False
        Me.txt_valor_bus.Visible = False


    End Sub

    ''' <summary>
    ''' Permitirá cargar los controles de edición, en casos mínimos, si es que se requiere;
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_controlesEdicion()
        ' The evaluation is required only in edit mode, under the "form" validation group.
        Me.bus_evaluacion.a_str_grupoValidacion = "form"
        Me.bus_evaluacion.a_bln_obligatorio = True
    End Sub

    ''' <summary>
    ''' permite quitar la obligatoriedad de los campos en el formulario en los casos de consulta.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_quitarPropiedadesEdicion()
        ' Search and view modes must not block on an empty evaluation.
        Me.bus_evaluacion.a_bln_obligatorio = False
    End Sub

#End Region

End Class
