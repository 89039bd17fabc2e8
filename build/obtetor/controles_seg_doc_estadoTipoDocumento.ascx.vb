' Provides the edit, view and search form for one document-type state record, as a user control on
' a base form class that supplies the form state, the selected id, the uid and the permission
' flags. On the first request it fills labels from resource files, can fix the document type from
' the tid query value, and binds the record named by the id query value, which also chooses
' between Edicion and Ver. The save button depends on the state. In Edicion it saves the record
' and raises a grid refresh. In Busqueda it builds a WHERE-style filter from the filled controls
' and passes it to the grid. Saving inserts or updates through the data layer, keeps the Orden
' sequence and the linked procedure rows in step, and then closes the popup window by script.
#Region "Directivas"
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports capadatos.samm_datos
Imports System.Web.Profile
Imports System.Web
Imports samm_logica
Imports samm_web
#End Region

Partial Class controles_seg_doc_estadoTipoDocumento
    Inherits samm_web.formularioASCX

#Region "Eventos"

    ''' <summary>
    ''' Set by s_enlazar from the uid check. When False, the picker shows auxiliary display text
    ''' instead of a selection, and the form is forced to Ver whatever the permissions. It is a
    ''' plain field, so it resets on every request and only holds a bound value during the request
    ''' that ran s_enlazar.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Load"

    '''<summary>
    '''Cargar inicial
    '''</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''<remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Initialization runs only on the first request. On postbacks the controls keep their
        ' posted values, and binding again would overwrite what the user typed with the stored
        ' record.
        If Not Me.IsPostBack Then
            s_inicializarControles()
        End If

    End Sub

    '''<summary>
    '''Actualizar vista , grilla , con cada evento correcto del formulario
    '''</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''<remarks></remarks>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' In Edicion the button saves and refreshes the grid, in Busqueda it only filters, and in
        ' Ver neither branch runs, so the click does nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion Then
            ' s_guardarFormulario throws when any data call reports an error, so the grid event
            ' below is raised only after a save that succeeded.
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            ' The command argument carries the filter from f_str_obtenerFiltro, for example "1=1
            ' and [Orden] >= 2", for the grid to apply.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

        End If

    End Sub

    '''<summary>
    '''Establece/Quita toottips de ayuda
    '''</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''<remarks></remarks>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        ' The handler attributes are rendered with the controls, so the help bubbles appear or
        ' disappear in the response to this same postback.
        If chb_ayudaCampo.Checked = True Then
            'Establece tooltips
            establecerToolTipAyuda()
        Else
            'Quita tooltips
            quitarToolTipAyuda()

        End If

    End Sub

#End Region

#Region "Inicio"

    '''<summary>
    '''Inicializar textos
    '''</summary>
    '''<remarks></remarks>
    Sub s_inicializarControles()

        '-Asigna los label
        Me.lbl_estadoTipoDocumento.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento
        Me.lbl_estadoTipoDocumento_codigo.Text = Resources.res_metadata.doc_estadotipodocumento_estadotipodocumento_codigo
        Me.lbl_id_tipoDocumento.Text = Resources.res_metadata.doc_estadotipodocumento_id_tipodocumento
        Me.lbl_afectaIndicador.Text = Resources.res_metadata.doc_estadotipodocumento_afectaindicador
        Me.lbl_editaDocumento.Text = Resources.res_metadata.doc_estadotipodocumento_editadocumento
        Me.lbl_Orden.Text = Resources.res_metadata.doc_estadotipodocumento_orden
        Me.lbl_puedeRegresar.Text = Resources.res_metadata.doc_estadotipodocumento_puederegresar
        Me.lbl_color.Text = Resources.res_metadata.doc_estadotipodocumento_color
        Me.lbl_afectaInventario.Text = Resources.res_metadata.doc_estadotipodocumento_afectainventario
        ' From here the resource file and key are passed as string literals rather than typed
        ' resource properties, so renaming a key means changing these literals too.
        Me.lbl_permisos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "estadoPermisos")
        Me.lbl_tiempoEjecucion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadoTipo_tiempoEjecucion")
        Me.lbl_sp.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "procedimientoejecucion")
        Me.lbl_sp_ejecucionfinal.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ejecutarprocedimiento")
        Me.lbl_observacionesObligatorio.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_observacionesobligatorio")
        Me.lbl_motivosObligatorio.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_motivosobligatorio")

        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        '-Si un documento fijo al crear
        If Me.Request.QueryString("tid") <> "" Then
            ' A fixed document type narrows the picker to that single id and preselects it, and
            ' the picker's obligatorio flag is then set. For example, tid=7 gives the filter
            ' "id=7". CInt converts the query text, so a non-numeric tid raises a conversion error
            ' here.
            Me.bus_tipoDocumento.a_str_filtros = "id=" & CInt(Me.Request.QueryString("tid"))
            Me.bus_tipoDocumento.ValorSeleccionado = Me.Request.QueryString("tid")

            Me.bus_tipoDocumento.a_bln_obligatorio = True
        End If

        '-Verifica si hay registro seleccionado
        If Me.Request.QueryString("id") <> "" Then
            ' The query text converts implicitly to Int32 for s_enlazar, which ignores ids of zero
            ' or less. The permission row is hidden for an existing record because profile
            ' permissions are only assigned by s_guardarFormulario when inserting.
            s_enlazar(Me.Request.QueryString("id"))

            '-Oculta tabla de permisos
            Me.tr_permisos.Visible = False
        Else
            Me.tr_permisos.Visible = True
        End If

        Me.lbl_descripcion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_estadotipodocumento_descripcion")

    End Sub

#End Region

#Region "Estados"

    '''<summary>
    '''Cambiar estado
    '''</summary>
    '''<remarks></remarks>
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base logic runs first. Each branch below then restyles every field with a suffix for
        ' the state: _blo for Ver, _bus for Busqueda and no suffix for Edicion.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver Then

            ' Ver and Edicion hide the second Orden box, so Orden is a single value there.
            s_ocultarControlesBusqueda()

            Me.txt_estadoTipoDocumento.CssClass = "txt_formulario_blo"
            Me.txt_estadoTipoDocumento_codigo.CssClass = "txt_formulario_blo"
            Me.bus_tipoDocumento.CssClass = "_blo"
            Me.rbl_afectaIndicador.CssClass = "rbl_blo"
            Me.rbl_editaDocumento.CssClass = "rbl_blo"
            Me.txt_Orden.CssClass = "txt_entero_blo"
            Me.rbl_puedeRegresar.CssClass = "rbl_blo"
            Me.paleta_color.CssClass = "txt_formulario_blo"
            Me.rbl_afectaInventario.CssClass = "rbl_blo"
            Me.rbl_permisos.CssClass = "rbl_blo"
            Me.rbl_motivosObligatorio.CssClass = "rbl_blo"
            Me.txt_tiempoEjecucion.CssClass = "txt_numero_blo"
            Me.rbl_observacionesObligatorio.CssClass = "rbl_blo"

        End If

        ' Busqueda clears every field first, so values of the bound record do not leak into the
        ' filter that f_str_obtenerFiltro builds.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then

            'Limpiar controles
            s_limpiarControles()

            ' Shows the upper-bound Orden box, turning Orden into a from/to range for the search.
            s_mostrarControlesBusqueda()

            Me.txt_estadoTipoDocumento.CssClass = "txt_formulario_bus"
            Me.txt_estadoTipoDocumento_codigo.CssClass = "txt_formulario_bus"
            Me.bus_tipoDocumento.CssClass = "_bus"
            Me.rbl_afectaIndicador.CssClass = "rbl_bus"
            Me.rbl_editaDocumento.CssClass = "rbl_bus"
            Me.txt_Orden.CssClass = "txt_entero_bus"
            Me.rbl_puedeRegresar.CssClass = "rbl_bus"
            Me.paleta_color.CssClass = "txt_formulario_bus"
            Me.rbl_afectaInventario.CssClass = "rbl_bus"
            Me.rbl_permisos.CssClass = "rbl_bus"
            Me.txt_tiempoEjecucion.CssClass = "txt_numero_bus"
            Me.rbl_motivosObligatorio.CssClass = "rbl_bus"
            Me.rbl_observacionesObligatorio.CssClass = "rbl_bus"
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion Then

            s_ocultarControlesBusqueda()

            Me.txt_estadoTipoDocumento.CssClass = "txt_formulario"
            Me.txt_estadoTipoDocumento_codigo.CssClass = "txt_formulario"

            Me.bus_tipoDocumento.CssClass = ""
            Me.rbl_afectaIndicador.CssClass = "rbl"
            Me.rbl_editaDocumento.CssClass = "rbl"
            Me.txt_Orden.CssClass = "txt_entero"
            Me.rbl_puedeRegresar.CssClass = "rbl"
            Me.paleta_color.CssClass = "txt_formulario"
            Me.rbl_afectaInventario.CssClass = "rbl"
            Me.txt_tiempoEjecucion.CssClass = "txt_numero"
            ' Only Edicion attaches the client numeric-key handler to the execution time box. The
            ' other states leave whatever onkeypress it already had.
            Me.txt_tiempoEjecucion.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            Me.rbl_permisos.CssClass = "rbl"

            Me.rbl_motivosObligatorio.CssClass = "rbl"
            Me.rbl_observacionesObligatorio.CssClass = "rbl"
        End If
    End Sub

#End Region

#Region "Funciones"

    '''<summary>
    '''limpia los controles del formulario
    '''</summary>
    '''<remarks></remarks>
    Overrides Sub s_limpiarControles()

        Me.txt_estadoTipoDocumento.Text = ""
        Me.txt_estadoTipoDocumento_codigo.Text = ""

        Me.bus_tipoDocumento.s_limpiar()
        ' Setting SelectedValue to Nothing clears the radio selection. SelectedValue then reads as
        ' "", so both f_str_obtenerFiltro and the save code skip that field.
        Me.rbl_afectaIndicador.SelectedValue = Nothing
        Me.rbl_editaDocumento.SelectedValue = Nothing
        Me.txt_Orden.Text = ""
        Me.rbl_puedeRegresar.SelectedValue = Nothing
        Me.paleta_color.Texto = ""
        Me.txt_tiempoEjecucion.Text = ""
        Me.rbl_afectaInventario.SelectedValue = Nothing

        Me.rbl_permisos.SelectedValue = Nothing

        Me.rbl_motivosObligatorio.SelectedValue = Nothing
        Me.rbl_observacionesObligatorio.SelectedValue = Nothing
    End Sub

    '''<summary>
    '''Enfoca el formulario
    '''</summary>
    '''<remarks></remarks>
    Overrides Sub Focus()
        MyBase.Focus()

        ' After the base focus logic, focus goes to the state name box by its client id.
        SetFocus(Me.txt_estadoTipoDocumento.ClientID)
    End Sub

    '''<summary>
    '''Enlaza el formulario
    '''</summary>
    '''<param name="p_int_idRegistro"></param>
    '''<remarks></remarks>
    Sub s_enlazar(ByVal p_int_idRegistro As Int32)

        ' Ids of zero or less leave every control and the form state untouched, so a new record
        ' keeps its blank form.
        If p_int_idRegistro > 0 Then

            ' Loads the stored record for the current user. Every value copied into the controls
            ' below comes from this one object.
            Dim l_doc_estadoTipoDocumento As New doc_estadoTipoDocumento(p_int_idRegistro, web.f_int_usuarioActual)

            '-Establece el formulario con un registro existente
            a_int_idRegistroSeleccionado = p_int_idRegistro

            '-Consulta el uid del registro cargado al formulario
            a_str_uid = l_doc_estadoTipoDocumento.f_str_getUid

            '-Determina si es editable
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_estadoTipoDocumento")

            '-Establece los controles dinamicos
            If m_bol_registroEditable = False Then
                ' Auxiliary values are bound only for non-editable records, because only that
                ' branch of the picker below reads a_str_tipoDocumento_aux.
                l_doc_estadoTipoDocumento.f_str_enlazarAuxiliares()

            End If

            Me.txt_estadoTipoDocumento.Text = l_doc_estadoTipoDocumento.a_str_estadoTipoDocumento
            Me.txt_estadoTipoDocumento_codigo.Text = l_doc_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo
            Me.txt_descripcion.Texto = l_doc_estadoTipoDocumento.a_str_descripcion

            If m_bol_registroEditable = True Then
                ' An editable record gets a real picker selection narrowed to its stored type, for
                ' example type 7 gives the filter "id=7" and empty display text. A non-editable
                ' record only shows the auxiliary type name.
                Me.bus_tipoDocumento.ValorSeleccionado = l_doc_estadoTipoDocumento.a_int_id_tipoDocumento
                Me.bus_tipoDocumento.a_str_filtros = "id=" & l_doc_estadoTipoDocumento.a_int_id_tipoDocumento
                Me.bus_tipoDocumento.a_str_texto = ""

            Else
                Me.bus_tipoDocumento.a_str_texto = l_doc_estadoTipoDocumento.a_str_tipoDocumento_aux

            End If

            Dim l_dt_doc_estadoTipoDocumento_subtipoDocumentos As DataTable
            ' Reads the active link rows whose destination state is this record. The id is
            ' concatenated into the condition, so id 15 gives "active=1 and
            ' id_estadotipodocumento_destino in (15)".
            l_dt_doc_estadoTipoDocumento_subtipoDocumentos = capadatos.samm_datos.doc_estadoTipoDocumento_subtipoDocumento.f_dttdoc_estadoTipoDocumento_subtipoDocumentos("active=1 and  id_estadotipodocumento_destino in (" & p_int_idRegistro & ")", "", "", "")

            ' Only the first matching row fills the three procedure fields. With no rows, those
            ' boxes keep their current text.
            If l_dt_doc_estadoTipoDocumento_subtipoDocumentos.Rows.Count > 0 Then
                Me.txt_sp.Text = l_dt_doc_estadoTipoDocumento_subtipoDocumentos.Rows(0)("estadotipodocumento_subtipodocumento")
                Me.txt_sp_ejecucionfinal.Text = l_dt_doc_estadoTipoDocumento_subtipoDocumentos.Rows(0)("sp_ejecucionfinal")
                Me.txt_tiempoEjecucion.Text = l_dt_doc_estadoTipoDocumento_subtipoDocumentos.Rows(0)("tiempoDeEjecucion")
            End If

            '-Establece valor condicion
            If l_doc_estadoTipoDocumento.a_bol_afectaIndicador = True Then
                ' Boolean flags map to radio values "1" and "0". On save, VB's string-to-Boolean
                ' conversion turns "1" back into True and "0" into False.
                Me.rbl_afectaIndicador.SelectedValue = "1"
            Else
                Me.rbl_afectaIndicador.SelectedValue = "0"
            End If

            '-Establece valor condicion
            If l_doc_estadoTipoDocumento.a_bol_editaDocumento = True Then
                Me.rbl_editaDocumento.SelectedValue = "1"
            Else
                Me.rbl_editaDocumento.SelectedValue = "0"
            End If

            ' The integer order converts implicitly to text for the box.
            Me.txt_Orden.Text = l_doc_estadoTipoDocumento.a_int_orden

            '-Establece valor condicion
            If l_doc_estadoTipoDocumento.a_bol_puedeRegresar = True Then
                Me.rbl_puedeRegresar.SelectedValue = "1"
            Else
                Me.rbl_puedeRegresar.SelectedValue = "0"
            End If

            Me.paleta_color.Texto = l_doc_estadoTipoDocumento.a_str_color

            '-Establece valor condicion
            If l_doc_estadoTipoDocumento.a_bol_afectaInventario = True Then
                Me.rbl_afectaInventario.SelectedValue = "1"
            Else
                Me.rbl_afectaInventario.SelectedValue = "0"
            End If

            '-Establece valor condicion
            If l_doc_estadoTipoDocumento.a_bol_observacionesObligatorio = True Then
                Me.rbl_observacionesObligatorio.SelectedValue = "1"
            Else
                Me.rbl_observacionesObligatorio.SelectedValue = "0"
            End If

            '-Establece valor condicion
            If l_doc_estadoTipoDocumento.a_bol_observacionesObligatorio = True Then
                Me.rbl_observacionesObligatorio.SelectedValue = "1"
            Else
                Me.rbl_observacionesObligatorio.SelectedValue = "0"
            End If

            '-Establece valor condicion
            If l_doc_estadoTipoDocumento.a_bol_motivoObligatorio = True Then
                Me.rbl_motivosObligatorio.SelectedValue = "1"
            Else
                Me.rbl_motivosObligatorio.SelectedValue = "0"
            End If

            '-Establece el estado del registro segun permisos
            If m_bol_registroEditable = True Then

                ' An editable record enters Edicion only when the permission fits the id: create
                ' for id 0, edit for a positive id. Anything else opens it read-only.
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear = True Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar = True Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Ver
                End If

            Else
                ' A record whose uid is not editable is always shown in Ver, whatever the
                ' permissions.
                a_enu_estadoFormulario = enu_estadoFormulario.Ver
            End If

        End If

    End Sub

    '''<summary>
    '''Guarda el formulario
    '''</summary>
    '''<remarks></remarks>
    Sub s_guardarFormulario()

        ' Starts from the object built for the selected id, so any field not assigned below keeps
        ' its loaded value. The old order is captured before the form's Orden overwrites it,
        ' because the update path needs both values.
        Dim l_doc_estadoTipoDocumento As New doc_estadoTipoDocumento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        Dim l_int_ordenOld As Integer = l_doc_estadoTipoDocumento.a_int_orden
        Dim resp As String = ""

        l_doc_estadoTipoDocumento.a_str_estadoTipoDocumento = Me.txt_estadoTipoDocumento.Text
        l_doc_estadoTipoDocumento.a_str_estadoTipoDocumento_codigo = Me.txt_estadoTipoDocumento_codigo.Text

        ' -1 means no type was picked, and then the loaded type id stays as it is.
        If Me.bus_tipoDocumento.ValorSeleccionado <> -1 Then
            l_doc_estadoTipoDocumento.a_int_id_tipoDocumento = Me.bus_tipoDocumento.ValorSeleccionado
        End If

        ' In VB, a string compared with Nothing is compared as "", so an empty radio list is
        ' skipped and the loaded flag is kept. A selection such as "1" converts to True.
        If rbl_afectaIndicador.SelectedValue <> Nothing Then
            l_doc_estadoTipoDocumento.a_bol_afectaIndicador = Me.rbl_afectaIndicador.SelectedValue
        End If
        If rbl_editaDocumento.SelectedValue <> Nothing Then
            l_doc_estadoTipoDocumento.a_bol_editaDocumento = Me.rbl_editaDocumento.SelectedValue
        End If
        ' An empty Orden keeps the stored order. Otherwise the text converts implicitly to
        ' Integer.
        If Me.txt_Orden.Text <> "" Then
            l_doc_estadoTipoDocumento.a_int_orden = Me.txt_Orden.Text
        End If

        ' Description and color are always written, even when empty, unlike the guarded fields
        ' around them.
        l_doc_estadoTipoDocumento.a_str_descripcion = txt_descripcion.Texto

        If rbl_puedeRegresar.SelectedValue <> Nothing Then
            l_doc_estadoTipoDocumento.a_bol_puedeRegresar = Me.rbl_puedeRegresar.SelectedValue
        End If
        l_doc_estadoTipoDocumento.a_str_color = Me.paleta_color.Texto
        If rbl_afectaInventario.SelectedValue <> Nothing Then
            l_doc_estadoTipoDocumento.a_bol_afectaInventario = Me.rbl_afectaInventario.SelectedValue
        End If

        If Me.rbl_observacionesObligatorio.SelectedValue <> Nothing Then
            l_doc_estadoTipoDocumento.a_bol_observacionesObligatorio = Me.rbl_observacionesObligatorio.SelectedValue
        End If
        If Me.rbl_motivosObligatorio.SelectedValue <> Nothing Then
            l_doc_estadoTipoDocumento.a_bol_motivoObligatorio = Me.rbl_motivosObligatorio.SelectedValue
        End If

        'Modifica el orden
        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' A new record gets its order assigned before the insert, within the company scope
            ' returned for this table.
            Documento.f_str_establecerOrdenIns(l_doc_estadoTipoDocumento, web.f_str_empresaActual("doc_estadoTipoDocumento"), web.f_int_usuarioActual)

            ' An empty result means success. Any text is an error message, kept in resp and
            ' checked after this branch.
            resp = l_doc_estadoTipoDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)

            'Copia las reglas 
            If resp = "" Then


                ' Flow rules are copied to the new state only when the insert succeeded.
                Documento.s_copiarReglasDeFlujoDocumento(l_doc_estadoTipoDocumento, "CUR", web.f_int_usuarioActual)

                ' With the permissions option at "1", the ids of the profiles returned with an
                ' empty filter are joined into a comma list and turned into an id list, for
                ' example 1, 4 and 9 become "1,4,9". That list is then assigned to the new state,
                ' and the call's message becomes resp.
                If rbl_permisos.SelectedValue = "1" Then
                    Dim l_doc_estadoTipoDocumento_perfil As New capadatos.samm_datos.doc_estadoTipoDocumento_perfil(web.f_int_usuarioActual)
                    resp = l_doc_estadoTipoDocumento_perfil.f_str_actualizarXestadoTipoDocumento(Miscelanea.f_intV_crearLista(Miscelanea.f_str_campoToComas(capadatos.samm_datos.seg_perfil.f_dttseg_perfiles("", "", "id", web.f_str_empresaActual("seg_perfil")), "id", ",")), l_doc_estadoTipoDocumento.a_int_id, web.f_str_empresaActual("doc_estadoTipoDocumento_perfil"), web.f_str_licencia(True))
                End If
            End If

        Else

            ' Updates pass both the previous and the new order, so the helper can compare them
            ' before the record is written.
            Documento.f_str_establecerOrdenUpd(l_doc_estadoTipoDocumento, l_int_ordenOld, web.f_str_empresaActual("doc_estadoTipoDocumento"), web.f_int_usuarioActual)

            resp = l_doc_estadoTipoDocumento.f_strActualizar(Nothing)

            ' An empty execution time becomes 0. Otherwise the text converts implicitly to
            ' Integer.
            Dim l_int_tiempoEjecucion As Integer = 0
            If Me.txt_tiempoEjecucion.Text <> "" Then
                l_int_tiempoEjecucion = Me.txt_tiempoEjecucion.Text
            End If

            If Me.txt_sp.Text <> "" Then
                ' Messages are appended, so resp joins the record update's message with the
                ' messages from every link-row update.
                resp += f_str_ajustarSpsIntermedia(Me.a_int_idRegistroSeleccionado, Me.txt_sp.Text, Me.txt_sp_ejecucionfinal.Text, l_int_tiempoEjecucion)
            Else
                resp += f_str_ajustarSpsIntermedia(Me.a_int_idRegistroSeleccionado, Me.txt_sp.Text, Me.txt_sp_ejecucionfinal.Text, l_int_tiempoEjecucion)
            End If
        End If


        ' Any collected message aborts with an exception. The writes that already ran in this
        ' method are not rolled back here.
        If resp <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & resp)
        End If

        ' Reads the id back from the object, which after an insert holds the newly assigned id.
        Me.a_int_idRegistroSeleccionado = l_doc_estadoTipoDocumento.a_int_id

        If Me.Request.QueryString("nx") <> "" Then
            ' When opened with nx, the opener receives the new id through capturarNuevoID,
            ' together with the name of the opener function to call next. That name is
            ' s_busquedaAvanzada_ plus nx encoded for a JavaScript string, for example nx=cliente
            ' gives s_busquedaAvanzada_cliente(). The popup then closes.
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & HttpUtility.JavaScriptStringEncode(Me.Request.QueryString("nx")) & "()');window.close()", False)


        Else
            ' Without nx the popup simply closes.
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)

        End If

        ' Reapplies the styles for the current form state after the save.
        Me.s_cambiarEstadoControles()

    End Sub

    '''<summary>
    '''Obtiene el filtro para el formulario
    '''</summary>
    '''<returns></returns>
    '''<remarks></remarks>
    Public Overrides Function f_str_obtenerFiltro() As String

        ' Starts from the always-true "1=1" so each condition can be appended with " and ". With
        ' no input, the filter matches every row.
        Dim l_str_filtro As String = "1=1"

        If Me.txt_estadoTipoDocumento.Text <> "" Then
            ' Text fields become LIKE substring matches with single quotes doubled, for example
            ' O'Neil gives like '%O''Neil%'.
            l_str_filtro += " and [estadoTipoDocumento] like '%" & Replace(Me.txt_estadoTipoDocumento.Text, "'", "''") & "%'"
        End If
        If Me.txt_estadoTipoDocumento_codigo.Text <> "" Then
            l_str_filtro += " and [estadoTipoDocumento_codigo] like '%" & Replace(Me.txt_estadoTipoDocumento_codigo.Text, "'", "''") & "%'"
        End If
        If Me.bus_tipoDocumento.ValorSeleccionado <> -1 Then
            ' The picker adds an exact type match unless it reads -1, meaning no type.
            l_str_filtro += " and [id_tipoDocumento] =" & Me.bus_tipoDocumento.ValorSeleccionado
        End If
        If Me.rbl_afectaIndicador.SelectedValue <> "" Then
            ' Radio values are appended unquoted, as 0 or 1.
            l_str_filtro += " and [afectaIndicador] = " & Me.rbl_afectaIndicador.SelectedValue
        End If
        If Me.rbl_editaDocumento.SelectedValue <> "" Then
            l_str_filtro += " and [editaDocumento] = " & Me.rbl_editaDocumento.SelectedValue
        End If
        If Me.txt_Orden.Text <> "" Then
            ' txt_Orden is the lower bound and txt_Orden_bus the upper bound. Val keeps the
            ' leading numeric part and CLng converts it, so "3" and "8x" give [Orden] >= 3 and
            ' [Orden] <= 8.
            l_str_filtro += " and [Orden] >= " & CLng(Val(Me.txt_Orden.Text))
        End If
        If Me.txt_Orden_bus.Text <> "" Then
            l_str_filtro += " and [Orden] <= " & CLng(Val(Me.txt_Orden_bus.Text))
        End If
        If Me.rbl_puedeRegresar.SelectedValue <> "" Then
            l_str_filtro += " and [puedeRegresar] = " & Me.rbl_puedeRegresar.SelectedValue
        End If
        If Me.paleta_color.Texto <> "" Then
            l_str_filtro += " and [color] like '%" & Replace(Me.paleta_color.Texto, "'", "''") & "%'"
        End If
        If Me.rbl_afectaInventario.SelectedValue <> "" Then
            l_str_filtro += " and [afectaInventario] = " & Me.rbl_afectaInventario.SelectedValue
        End If
        If Me.rbl_observacionesObligatorio.SelectedValue <> "" Then
            l_str_filtro += " and [observacionesObligatorio] = " & Me.rbl_observacionesObligatorio.SelectedValue
        End If

        If Me.rbl_motivosObligatorio.SelectedValue <> "" Then
            l_str_filtro += " and [motivoObligatorio] = " & Me.rbl_motivosObligatorio.SelectedValue
        End If

        Return l_str_filtro

    End Function

    '''<summary>
    '''Definir cada uno de los campos de acuerdo a los campos de la tabla
    '''</summary>
    '''<remarks></remarks>
    Private Sub establecerToolTipAyuda()

        'txt_estadoTipoDocumento()
        Me.txt_estadoTipoDocumento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_estadotipodocumento + "')"
        ' Each text box shows its help bubble on click or focus and hides tbl_bocadillo on blur or
        ' keypress. The help text sits inside a single-quoted JavaScript string literal.
        Me.txt_estadoTipoDocumento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_estadotipodocumento + "')"
        Me.txt_estadoTipoDocumento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_estadoTipoDocumento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'txt_estadoTipoDocumento_codigo()
        Me.txt_estadoTipoDocumento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_estadotipodocumento_codigo + "')"
        Me.txt_estadoTipoDocumento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_estadotipodocumento_codigo + "')"
        Me.txt_estadoTipoDocumento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_estadoTipoDocumento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'bus_tipoDocumento()
        Me.bus_tipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_estadotipodocumento_id_tipodocumento

        'rbl_afectaIndicador()
        Me.rbl_afectaIndicador.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_afectaindicador + "')"
        Me.rbl_afectaIndicador.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_afectaindicador + "')"
        ' While the pointer is over a radio list, the document-level mousedown handler is removed,
        ' and ocultar_bocadillo is restored when the pointer leaves. This keeps a click on an
        ' option from hiding the bubble at once.
        Me.rbl_afectaIndicador.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_afectaIndicador.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        'rbl_editaDocumento()
        Me.rbl_editaDocumento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_editadocumento + "')"
        Me.rbl_editaDocumento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_editadocumento + "')"
        Me.rbl_editaDocumento.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_editaDocumento.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        'txt_Orden()
        Me.txt_Orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_orden + "')"
        Me.txt_Orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_orden + "')"
        Me.txt_Orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_Orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'rbl_puedeRegresar()
        Me.rbl_puedeRegresar.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_puederegresar + "')"
        Me.rbl_puedeRegresar.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_puederegresar + "')"
        Me.rbl_puedeRegresar.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_puedeRegresar.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        'paleta_color()
        Me.paleta_color.TextoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_estadotipodocumento_color")

        'rbl_afectaInventario()
        Me.rbl_afectaInventario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_afectainventario + "')"
        Me.rbl_afectaInventario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_estadotipodocumento_afectainventario + "')"
        Me.rbl_afectaInventario.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_afectaInventario.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        ' These last two lists attach the bubble only on focus, not on click.
        Me.rbl_observacionesObligatorio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_estadotipodocumento_observacionesobligatorio") + "')"
        Me.rbl_observacionesObligatorio.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_observacionesObligatorio.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        Me.rbl_motivosObligatorio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_estadotipodocumento_motivosobligatorio") + "')"
        Me.rbl_motivosObligatorio.Attributes("onmouseover") = "document.onmousedown = null;"
        Me.rbl_motivosObligatorio.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    '''<summary>
    '''Definir cada uno de los campos de acuerdo a los campos de la tabla
    '''</summary>
    '''<remarks></remarks>
    Private Sub quitarToolTipAyuda()

        'txt_estadoTipoDocumento()
        Me.txt_estadoTipoDocumento.Attributes("onclick") = ""
        ' Removing help blanks only onclick and onfocus, and the picker and palette bubble texts.
        ' The blur, keypress and mouse handlers, which only hide or re-arm the bubble, stay in
        ' place.
        Me.txt_estadoTipoDocumento.Attributes("onfocus") = ""

        'txt_estadoTipoDocumento_codigo()
        Me.txt_estadoTipoDocumento_codigo.Attributes("onclick") = ""
        Me.txt_estadoTipoDocumento_codigo.Attributes("onfocus") = ""

        'bus_tipoDocumento()
        Me.bus_tipoDocumento.textoBocadillo = ""

        'rbl_afectaIndicador()
        Me.rbl_afectaIndicador.Attributes("onclick") = ""
        Me.rbl_afectaIndicador.Attributes("onfocus") = ""

        'rbl_editaDocumento()
        Me.rbl_editaDocumento.Attributes("onclick") = ""
        Me.rbl_editaDocumento.Attributes("onfocus") = ""

        'txt_Orden()
        Me.txt_Orden.Attributes("onclick") = ""
        Me.txt_Orden.Attributes("onfocus") = ""

        'rbl_puedeRegresar()
        Me.rbl_puedeRegresar.Attributes("onclick") = ""
        Me.rbl_puedeRegresar.Attributes("onfocus") = ""

        'paleta_color()
        Me.paleta_color.TextoBocadillo = ""

        'rbl_afectaInventario()
        Me.rbl_afectaInventario.Attributes("onclick") = ""
        Me.rbl_afectaInventario.Attributes("onfocus") = ""

        Me.rbl_observacionesObligatorio.Attributes("onclick") = ""
        Me.rbl_observacionesObligatorio.Attributes("onfocus") = ""

        Me.rbl_motivosObligatorio.Attributes("onclick") = ""
        Me.rbl_motivosObligatorio.Attributes("onfocus") = ""
    End Sub

    '''<summary>
    '''Mostrar los controles para buscar
    '''</summary>
    '''<remarks></remarks>
    Private Sub s_mostrarControlesBusqueda()

        'orden
        Me.lbl_Orden_busDesde.Text = Resources.res_controles.desde
        ' Labels the two Orden boxes as from and to, and shows the upper-bound box used by
        ' f_str_obtenerFiltro.
        Me.lbl_Orden_busA.Text = Resources.res_controles.a
        Me.lbl_Orden_busDesde.Visible = True
        Me.lbl_Orden_busA.Visible = True
        Me.txt_Orden_bus.Visible = True


    End Sub

    '''<summary>
    '''Ocultar los controles para buscar
    '''</summary>
    '''<remarks></remarks>
    Private Sub s_ocultarControlesBusqueda()

        ' Hides the upper-bound Orden box and its labels outside Busqueda.
        Me.lbl_Orden_busDesde.Visible = False
        Me.lbl_Orden_busA.Visible = False
        Me.txt_Orden_bus.Visible = False
    End Sub

    '''<summary>
    '''Ajustar los sps de los documentos intermedios por los cambios de estados
    '''</summary>
    '''<remarks></remarks>
    Private Function f_str_ajustarSpsIntermedia(ByVal p_int_estado As String, ByVal p_str_spVAL As String, ByVal p_str_spEjecFinal As String, ByVal p_int_tiempoEjecucion As Integer) As String

        ' Writes the given procedure, final procedure and execution time into every active link
        ' row whose destination is the given state. It returns the concatenated update messages,
        ' and an empty result means every update succeeded. The state arrives as a String and goes
        ' into the IN list unchanged.
        Dim resp As String = ""

        Dim l_dt_doc_estadoTipoDocumento_subtipoDocumentos As DataTable
        l_dt_doc_estadoTipoDocumento_subtipoDocumentos = capadatos.samm_datos.doc_estadoTipoDocumento_subtipoDocumento.f_dttdoc_estadoTipoDocumento_subtipoDocumentos("active=1 and  id_estadotipodocumento_destino in (" & p_int_estado & ")", "", "", "")

        For Each l_dr As DataRow In l_dt_doc_estadoTipoDocumento_subtipoDocumentos.Rows


            ' Each row is reloaded as its own object by id, so the fields not set below keep their
            ' stored values.
            Dim l_doc_estadoTipoDocumento_subtipoDocumento As New capadatos.samm_datos.doc_estadoTipoDocumento_subtipoDocumento(l_dr("id"), web.f_int_usuarioActual)

            l_doc_estadoTipoDocumento_subtipoDocumento.a_str_estadoTipoDocumento_subtipoDocumento = p_str_spVAL
            l_doc_estadoTipoDocumento_subtipoDocumento.a_str_sp_ejecucionfinal = p_str_spEjecFinal
            ' The integer time is widened into the row's Double field.
            l_doc_estadoTipoDocumento_subtipoDocumento.a_dbl_tiempoDeEjecucion = p_int_tiempoEjecucion
            resp += l_doc_estadoTipoDocumento_subtipoDocumento.f_strActualizar(Nothing)


        Next


        Return resp
    End Function

#End Region

#End Region

End Class
