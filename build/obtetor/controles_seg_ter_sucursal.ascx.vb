' Code-behind for a user control that searches, shows, creates and edits branch records
' (ter_sucursal) of a third party. Page_Load fills labels and lookup selectors on the first
' request and, when an "id" query value is present, loads that record through s_enlazar, which
' also picks the form state. s_cambiarEstadoControles restyles the inputs for that state
' (read-only, search or editable). The save button either stores the record through
' s_guardarFormulario or, in search state, sends the SQL filter built by f_str_obtenerFiltro to
' the host grid through OnActualizaGrilla. The record id shared by these steps lives in
' a_int_idRegistroSeleccionado, and the "ter", "suc" and "nx" query values steer both loading and
' saving.
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports samcore
Imports Aplicacion = samm_logica.Aplicacion
Imports samm_web
Partial Public Class controles_seg_ter_sucursal
    Inherits samm_web.formularioASCX
    ''' <summary>
    ''' Built once per control instance from the current user and company; s_guardarFormulario uses
    ''' it for the actual insert or update call, f_str_sucursal.
    ''' </summary>
    Private t_obj_sucursal As Isucursal = Fabricasucursal.obtenerSucursal(web.f_int_usuarioActual, web.f_str_empresaActual)
    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable. When False, the selectors get
    ''' display text instead of ids and the form is forced into the read-only state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    ''' <summary>
    ''' Evento Load de la página.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Setup and record loading run only on the first request; postbacks keep the control
        ' values already on the page.
        If Not IsPostBack Then
            ' Must run before s_enlazar, because s_enlazar overwrites the selector values that
            ' this call preselects from the query string.
            s_inicializarControles()
            If Request.QueryString("id") <> "" Then
                ' The query string text is converted implicitly to the Integer parameter, so a
                ' non-numeric "id" raises a conversion exception.
                s_enlazar(Request.QueryString("id"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Evento Click del botón Guardar.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Creation state is also used when editing an existing record with edit permission (see
        ' the end of s_enlazar), so this branch covers both insert and update. In read-only state
        ' the button does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
            s_guardarFormulario()
            ' Raised after the save, so the host refreshes its grid only if s_guardarFormulario
            ' did not throw.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            ' In search state nothing is saved; the host receives the WHERE fragment as the
            ' command argument.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub
    ''' <summary>
    ''' Evento CheckedChanged de la casilla chb_ayudaCampo.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Turning help on attaches the bubble scripts to each field; turning it off removes only
        ' the onclick and onfocus handlers.
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
    ''' <summary>
    ''' Inicializa los controles de la interfaz de usuario.
    ''' </summary>
    Public Sub s_inicializarControles()

        ' Each label text comes from the "res_metadata" resource, keyed by the table and column
        ' name.
        lbl_sucursal.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_sucursal_codigo.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal_codigo")
        lbl_id_tercero.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_id_tercero")
        lbl_id_zona.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_id_zona")
        lbl_id_usuario_asesor.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_id_usuario_asesor")
        lbl_id_usuario_tecnico.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_id_usuario_tecnico")
        lbl_contacto.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_contacto")
        lbl_telefono.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_telefono")
        lbl_Fax.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_fax")
        lbl_Email.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_email")
        lbl_Direccion.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_direccion")
        lbl_paraVenta.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_paraventa")
        lbl_paraSoporte.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_parasoporte")
        lbl_paraAlquiler.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_paraalquiler")
        lbl_codigorecursiva.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_codigorecursiva")

        vlsFormulario.HeaderText = Aplicacion.f_str_textoRecurso("res_mensajes", "camposObligatorios")
        lbl_sucursales.Text = Aplicacion.f_str_textoRecurso("res_metadata", "ter_sucursal_sucursal")
        ' Both user selectors show name and login and are limited by a subquery on seg_cargo: the
        ' adviser list to commercial roles, the technician list to technical roles.
        bus_usuario_asesor.a_str_campo = "nombre,usuario"
        bus_usuario_asesor.a_str_filtros = "id_cargo in (select id from seg_cargo where esComercial=1)"
        bus_usuario_asesor.s_enlazar()
        bus_usuario_tecnico.a_str_campo = "nombre,usuario"
        bus_usuario_tecnico.a_str_filtros = "id_cargo in (select id from seg_cargo where esTecnico=1)"
        bus_usuario_tecnico.s_enlazar()
        ' Reset on every call; it is switched on only when a branch is passed through "suc".
        bus_sucursal.a_bol_recursivoTodoelArbol = False
        ' A value above zero means a client is logged in, and that client takes priority over any
        ' "ter" in the query string.
        Dim v_int_clienteAutenticado As Integer = web.f_int_clienteAutenticado

        If v_int_clienteAutenticado > 0 Then
            bus_tercero.ValorSeleccionado = v_int_clienteAutenticado
            ' Restricts the parent-branch list to branches of the logged-in client.
            bus_sucursal.a_str_filtroTemporal = " id_tercero =" & v_int_clienteAutenticado
        ElseIf Request.QueryString("ter") <> "" Then
            ' CInt raises an exception if "ter" is not numeric.
            bus_tercero.ValorSeleccionado = CInt(Request.QueryString("ter"))
            bus_sucursal.a_str_filtroTemporal = " id_tercero =" & CInt(Request.QueryString("ter"))
            If Request.QueryString("suc") <> "" Then
                ' With "suc" present the third-party selector is narrowed to that single id and
                ' made required. For example, ter=5 and suc=12 give the filter "id=5" with 5
                ' preselected.
                bus_tercero.a_str_filtros = "id=" & CInt(Request.QueryString("ter"))
                bus_tercero.ValorSeleccionado = CInt(Request.QueryString("ter"))
                bus_tercero.a_bln_obligatorio = True
                bus_sucursal.a_bol_recursivoTodoelArbol = True
                ' Depends on the id held when this runs. With 0 (a new record), branch 12 from
                ' "suc" is preselected as the parent. Otherwise the parent list is filtered down
                ' to " id_sucursal =12".
                If Me.a_int_idRegistroSeleccionado = 0 Then
                    bus_sucursal.ValorSeleccionado = CInt(Request.QueryString("suc"))
                Else
                    bus_sucursal.a_str_filtroTemporal = " id_sucursal =" & CInt(Request.QueryString("suc"))
                End If
            End If
        End If

        ' Binding runs after all filters and preselected values are set, so they take effect in
        ' this bind.
        bus_tercero.s_enlazar()
        bus_sucursal.s_enlazar()

        ' These two labels are read through web.f_str_textoDesdeArchivoRecurso, while the ones
        ' above use Aplicacion.f_str_textoRecurso.
        lbl_id_estadoTercero.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_id_estadotercero")
        lbl_listaprecios.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_id_listaprecio")
        bus_listaprecios.s_enlazar()
    End Sub
    ''' <summary>
    ''' Cambiar el estado de los controles de acuerdo al estado del formulario.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base state handling runs first; the blocks below then set the CSS classes for each
        ' state.
        MyBase.s_cambiarEstadoControles()
        ' Read-only state: required flags are cleared and every input gets a "_blo" class.
        If a_enu_estadoFormulario = enu_estadoFormulario.actualizacion Then

            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_sucursal.CssClass = "txt_formulario_blo"
            txt_sucursal_codigo.CssClass = "txt_formulario_blo"
            bus_tercero.CssClass = "_blo"
            bus_zona.CssClass = "_blo"
            bus_usuario_asesor.CssClass = "_blo"
            bus_usuario_tecnico.CssClass = "_blo"
            txt_contacto.CssClass = "txt_formulario_blo"
            txt_telefono.CssClass = "txt_formulario_blo"
            txt_Fax.CssClass = "txt_formulario_blo"
            txt_Email.CssClass = "txt_formulario_blo"
            txt_Direccion.CssClass = "txt_formulario_blo"
            rbl_paraVenta.CssClass = "rbl_blo"
            rbl_paraSoporte.CssClass = "rbl_blo"
            rbl_paraAlquiler.CssClass = "rbl_blo"
            bus_estadoTercero.CssClass = "_blo"
            bus_listaprecios.CssClass = "_blo"
        End If
        ' Search state: the fields are emptied first so that leftover record values do not end up
        ' in the search filter, then they get the "_bus" classes.
        If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_sucursal.CssClass = "txt_formulario_bus"
            txt_sucursal_codigo.CssClass = "txt_formulario_bus"
            bus_tercero.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            bus_usuario_asesor.CssClass = "_bus"
            bus_usuario_tecnico.CssClass = "_bus"
            txt_contacto.CssClass = "txt_formulario_bus"
            txt_telefono.CssClass = "txt_formulario_bus"
            txt_Fax.CssClass = "txt_formulario_bus"
            txt_Email.CssClass = "txt_formulario_bus"
            txt_Direccion.CssClass = "txt_formulario_bus"
            rbl_paraVenta.CssClass = "rbl_bus"
            rbl_paraSoporte.CssClass = "rbl_bus"
            rbl_paraAlquiler.CssClass = "rbl_bus"
            bus_estadoTercero.CssClass = "_bus"
            bus_listaprecios.CssClass = "_bus"
        End If
        ' Creation (also used for editing): s_controlesEdicion makes the third party and zone
        ' required and rebinds the parent-branch selector, and the classes go back to the plain
        ' editable ones.
        If a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_sucursal.CssClass = "txt_formulario"
            txt_sucursal_codigo.CssClass = "txt_formulario"
            bus_tercero.CssClass = ""
            bus_zona.CssClass = ""
            bus_usuario_asesor.CssClass = ""
            bus_usuario_tecnico.CssClass = ""
            txt_contacto.CssClass = "txt_formulario"
            txt_telefono.CssClass = "txt_formulario"
            txt_Fax.CssClass = "txt_formulario"
            txt_Email.CssClass = "txt_formulario"
            txt_Direccion.CssClass = "txt_formulario"
            rbl_paraVenta.CssClass = "rbl"
            rbl_paraSoporte.CssClass = "rbl"
            rbl_paraAlquiler.CssClass = "rbl"
            bus_estadoTercero.CssClass = ""
            bus_listaprecios.CssClass = ""
        End If
    End Sub
    ''' <summary>
    ''' Limpiar controles del formulario.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        ' Clears the text boxes, radio lists and most selectors. bus_sucursal, bus_listaprecios
        ' and txt_codigorecursiva are not touched here.
        txt_sucursal.Text = ""
        txt_sucursal_codigo.Text = ""
        bus_tercero.s_limpiar()
        bus_zona.s_limpiar()
        bus_usuario_asesor.s_limpiar()
        bus_usuario_tecnico.s_limpiar()
        txt_contacto.Text = ""
        txt_telefono.Text = ""
        txt_Fax.Text = ""
        txt_Email.Text = ""
        txt_Direccion.Text = ""
        ' Setting Nothing leaves no radio option selected, so the "<> Nothing" and "<> \"\""
        ' checks in saving and filtering skip these fields.
        rbl_paraVenta.SelectedValue = Nothing
        rbl_paraSoporte.SelectedValue = Nothing
        rbl_paraAlquiler.SelectedValue = Nothing
        bus_estadoTercero.s_limpiar()
    End Sub
    ''' <summary>
    ''' Establece el foco del formulario.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Moves the client-side focus to the branch name box after the base focus handling.
        SetFocus(Me.txt_sucursal.ClientID)
    End Sub
    ''' <summary>
    ''' Enlazar los datos del formulario.
    ''' </summary>
    ''' <param name="p_int_idRegistro">Identificador del registro para enlazar los datos.</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or less leave the form unchanged, including its state.
        If p_int_idRegistro > 0 Then
            ' Loads the record for the current user; its uid decides below whether the record may
            ' be edited.
            Dim objter_sucursal As New capadatos.samm_datos.ter_sucursal(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(objter_sucursal.f_str_getUid, "ter_sucursal")
            If Not m_bol_registroEditable Then
                ' Auxiliary display texts are only needed when the selectors will show text rather
                ' than a selectable id.
                objter_sucursal.f_str_enlazarAuxiliares()
            End If
            With objter_sucursal
                txt_sucursal.Text = .a_str_sucursal
                txt_sucursal_codigo.Text = .a_str_sucursal_codigo
                txt_codigorecursiva.Text = .a_str_codigorecursiva
                If m_bol_registroEditable Then
                    ' Editable: the selector holds the id and its text is cleared, so the selector
                    ' shows its own text for that id. Read-only: only the stored display text is
                    ' set.
                    bus_tercero.ValorSeleccionado = .a_int_id_tercero
                    bus_tercero.a_str_texto = ""
                Else
                    bus_tercero.a_str_texto = .a_str_tercero_aux
                End If
                If m_bol_registroEditable Then
                    bus_zona.ValorSeleccionado = .a_int_id_zona
                    bus_zona.a_str_texto = ""
                Else
                    bus_zona.a_str_texto = .a_str_zona_aux
                End If
                If m_bol_registroEditable Then
                    bus_estadoTercero.ValorSeleccionado = .a_int_id_estadoTercero
                    bus_estadoTercero.a_str_texto = ""
                Else
                    bus_estadoTercero.a_str_texto = .a_str_estadoTercero_aux
                End If
                If m_bol_registroEditable Then
                    bus_usuario_asesor.ValorSeleccionado = .a_int_id_usuario_asesor
                    bus_usuario_asesor.a_str_texto = ""
                Else
                    bus_usuario_asesor.a_str_texto = .a_str_usuario_asesor_aux
                End If
                If m_bol_registroEditable Then
                    bus_usuario_tecnico.ValorSeleccionado = .a_int_id_usuario_tecnico
                    bus_usuario_tecnico.a_str_texto = ""
                Else
                    bus_usuario_tecnico.a_str_texto = .a_str_usuario_tecnico_aux
                End If
                If m_bol_registroEditable Then
                    bus_sucursal.ValorSeleccionado = .a_int_id_sucursal
                    bus_sucursal.a_str_texto = ""
                Else
                    bus_sucursal.a_str_texto = .a_str_sucursal_aux
                End If
                ' Preselects every active price list linked to this branch as a comma-separated
                ' list of id_listaprecio. For example, rows with 3 and 7 give "3,7".
                bus_listaprecios.ValorSeleccionado = Miscelanea.f_str_campoToComas(capadatos.samm_datos.ter_sucursal_listaprecio.f_dttter_sucursal_listaprecios("active=1 and id_sucursal in (" & .a_int_id & ")", "", "", ""), "id_listaprecio", ",")
                ' Called after the record id is set, so the parent-branch list leaves out this
                ' branch and, when it has a third party, its descendants.
                s_filtrarsucursales(.a_int_id_tercero)
                txt_contacto.Text = .a_str_contacto
                txt_telefono.Text = .a_str_telefono
                txt_Fax.Text = .a_str_Fax
                txt_Email.Text = .a_str_Email
                txt_Direccion.Text = .a_str_Direccion
                ' The radio lists use "1" and "0". s_guardarFormulario turns them back into
                ' Booleans, and f_str_obtenerFiltro places them into SQL unchanged.
                If .a_bol_paraVenta Then
                    rbl_paraVenta.SelectedValue = "1"
                Else
                    rbl_paraVenta.SelectedValue = "0"
                End If
                If .a_bol_paraSoporte Then
                    rbl_paraSoporte.SelectedValue = "1"
                Else
                    rbl_paraSoporte.SelectedValue = "0"
                End If
                If .a_bol_paraAlquiler Then
                    rbl_paraAlquiler.SelectedValue = "1"
                Else
                    rbl_paraAlquiler.SelectedValue = "0"
                End If
                ' The recursive code box is shown only when the record has a code.
                txt_codigorecursiva.Visible = txt_codigorecursiva.Text <> ""
            End With
            ' Because the id was set to p_int_idRegistro above, an editable record ends in
            ' creation (editing) state only if a_bln_puedeEditar is true. A record that is not
            ' editable always ends in read-only state.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.creacion
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.creacion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.actualizacion
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.actualizacion
            End If

        End If
    End Sub
    ''' <summary>
    ''' Guardar la información del formulario.
    ''' </summary>
    Public Sub s_guardarFormulario()
        ' Loads the selected record, or a new object when the id is 0. Its properties are then
        ' filled from the controls.
        Dim objter_sucursal As New capadatos.samm_datos.ter_sucursal(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim v_str_retorno As String = ""
        With objter_sucursal
            .a_str_sucursal = txt_sucursal.Text
            .a_str_sucursal_codigo = txt_sucursal_codigo.Text
            ' -1 is the selectors' "nothing chosen" value; in that case the loaded value is kept.
            If bus_zona.ValorSeleccionado <> -1 Then
                .a_int_id_zona = bus_zona.ValorSeleccionado
            End If
            If bus_usuario_asesor.ValorSeleccionado <> -1 Then
                .a_int_id_usuario_asesor = bus_usuario_asesor.ValorSeleccionado
            End If
            If bus_usuario_tecnico.ValorSeleccionado <> -1 Then
                .a_int_id_usuario_tecnico = bus_usuario_tecnico.ValorSeleccionado
            End If
            If bus_estadoTercero.ValorSeleccionado <> -1 Then
                .a_int_id_estadoTercero = bus_estadoTercero.ValorSeleccionado
            End If

            ' The parent branch comes from the selector unless "suc" is given, in which case "suc"
            ' and "ter" override both the parent and the third party.
            .a_int_id_sucursal = bus_sucursal.ValorSeleccionado
            If Request.QueryString("suc") <> "" Then
                .a_int_id_sucursal = CInt(Request.QueryString("suc"))
                .a_int_id_tercero = CInt(Request.QueryString("ter"))
            Else
                If bus_tercero.ValorSeleccionado <> -1 Then
                    .a_int_id_tercero = bus_tercero.ValorSeleccionado
                End If
            End If
            .a_str_contacto = txt_contacto.Text
            .a_str_telefono = txt_telefono.Text
            .a_str_Fax = txt_Fax.Text
            .a_str_Email = txt_Email.Text
            .a_str_Direccion = txt_Direccion.Text
            ' The selected "1"/"0" text is converted implicitly to Boolean, and an empty selection
            ' leaves the stored flag as loaded.
            If rbl_paraVenta.SelectedValue <> Nothing Then
                .a_bol_paraVenta = rbl_paraVenta.SelectedValue
            End If
            If rbl_paraSoporte.SelectedValue <> Nothing Then
                .a_bol_paraSoporte = rbl_paraSoporte.SelectedValue
            End If
            If rbl_paraAlquiler.SelectedValue <> Nothing Then
                .a_bol_paraAlquiler = rbl_paraAlquiler.SelectedValue
            End If

            ' A new record is inserted through t_obj_sucursal with id 0. The call takes its
            ' arguments straight from the controls, and any parent id of 0 or less is sent as 0.
            If a_int_idRegistroSeleccionado = 0 Then
                v_str_retorno = t_obj_sucursal.f_str_sucursal(0, IIf((bus_sucursal.ValorSeleccionado > 0), bus_sucursal.ValorSeleccionado, 0), bus_tercero.ValorSeleccionado, bus_zona.ValorSeleccionado, 0, bus_estadoTercero.ValorSeleccionado, txt_sucursal.Text, txt_sucursal_codigo.Text, txt_contacto.Text, txt_telefono.Text, txt_Fax.Text, txt_Email.Text, txt_Direccion.Text, .a_bol_paraVenta, .a_bol_paraSoporte, .a_bol_paraAlquiler, bus_usuario_asesor.ValorSeleccionado, bus_usuario_tecnico.ValorSeleccionado)
                ' The reply is expected as text pieces split by "|", with the new id in the second
                ' piece. A reply whose second piece is 42 makes 42 the selected id.
                If v_str_retorno.Contains(respuesta.ok.ToString) Then
                    a_int_idRegistroSeleccionado = v_str_retorno.Split("|")(1)
                End If
                ' Price lists are assigned only when the loaded object already has an id above
                ' zero.
                If .a_int_id > 0 Then
                    v_str_retorno = New Sucursal().f_str_asignarListasSucursal(.a_int_id, bus_listaprecios.ValorSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
                End If
            Else
                ' On update the price lists are assigned before the record itself is saved, then
                ' v_str_retorno is replaced by the save reply.
                If .a_int_id > 0 Then
                    v_str_retorno = New Sucursal().f_str_asignarListasSucursal(.a_int_id, bus_listaprecios.ValorSeleccionado, web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_licencia(True))
                End If
                v_str_retorno = t_obj_sucursal.f_str_sucursal(a_int_idRegistroSeleccionado, IIf((bus_sucursal.ValorSeleccionado > 0), bus_sucursal.ValorSeleccionado, 0), bus_tercero.ValorSeleccionado, bus_zona.ValorSeleccionado, 0, bus_estadoTercero.ValorSeleccionado, txt_sucursal.Text, txt_sucursal_codigo.Text, txt_contacto.Text, txt_telefono.Text, txt_Fax.Text, txt_Email.Text, txt_Direccion.Text, .a_bol_paraVenta, .a_bol_paraSoporte, .a_bol_paraAlquiler, bus_usuario_asesor.ValorSeleccionado, bus_usuario_tecnico.ValorSeleccionado)
            End If
            ' Only the last reply held in v_str_retorno is checked. When it contains the error
            ' marker, an exception carries the resource message plus the reply, and the grid
            ' refresh in imbGuardar_Click is skipped.
            If v_str_retorno.Contains(respuesta.error.ToString) Then
                Throw New Exception(Resources.res_mensajes.errorGuardar & v_str_retorno)
            End If
        End With
        ' With a valid "nx" name, the opening window receives the new id and the name of its
        ' s_busquedaAvanzada_ callback before this window closes. Without it, the window just
        ' closes.
        If Request.QueryString("nx") <> "" AndAlso f_bol_esSufijoIdentificador(Request.QueryString("nx")) Then
            ' The "nx" text is both checked by f_bol_esSufijoIdentificador and encoded with
            ' JavaScriptStringEncode before it is placed in the script string.
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If
        ' Restyles the controls to match whatever state the form is in after the save.
        s_cambiarEstadoControles()
    End Sub
    ''' <summary>
    ''' Retorna una cadena con la condición para buscar los datos enviados.
    ''' </summary>
    ''' <returns>Una cadena con la condición para buscar los datos enviados.</returns>
    Public Overrides Function f_str_obtenerFiltro() As String
        f_str_obtenerFiltro = ""
        ' "1=1" lets every condition start with " and ", and it matches all rows when no field is
        ' filled.
        Dim v_str_Filtro As String = "1=1"
        If txt_sucursal.Text <> "" Then
            ' Text fields become contains-matches, with single quotes doubled. For example,
            ' "Sur'1" gives " and [sucursal] like '%Sur''1%'".
            v_str_Filtro += " and [sucursal] like '%" & txt_sucursal.Text.Replace("'", "''") & "%'"
        End If
        If txt_sucursal_codigo.Text <> "" Then
            v_str_Filtro += " and [sucursal_codigo] like '%" & txt_sucursal_codigo.Text.Replace("'", "''") & "%'"
        End If
        ' Selector ids are compared exactly and skipped when -1.
        If bus_tercero.ValorSeleccionado <> -1 Then
            v_str_Filtro += " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            v_str_Filtro += " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If
        If bus_usuario_asesor.ValorSeleccionado <> -1 Then
            v_str_Filtro += " and [id_usuario_asesor] =" & bus_usuario_asesor.ValorSeleccionado
        End If
        If bus_usuario_tecnico.ValorSeleccionado <> -1 Then
            v_str_Filtro += " and [id_usuario_tecnico] =" & bus_usuario_tecnico.ValorSeleccionado
        End If
        If txt_contacto.Text <> "" Then
            v_str_Filtro += " and [contacto] like '%" & txt_contacto.Text.Replace("'", "''") & "%'"
        End If
        If txt_telefono.Text <> "" Then
            v_str_Filtro += " and [telefono] like '%" & txt_telefono.Text.Replace("'", "''") & "%'"
        End If
        If txt_Fax.Text <> "" Then
            v_str_Filtro += " and [Fax] like '%" & txt_Fax.Text.Replace("'", "''") & "%'"
        End If
        If txt_Email.Text <> "" Then
            v_str_Filtro += " and [Email] like '%" & txt_Email.Text.Replace("'", "''") & "%'"
        End If
        If txt_Direccion.Text <> "" Then
            v_str_Filtro += " and [Direccion] like '%" & txt_Direccion.Text.Replace("'", "''") & "%'"
        End If
        ' The selected value ("1" or "0") is appended as is.
        If rbl_paraVenta.SelectedValue <> "" Then
            v_str_Filtro += " and [paraVenta] = " & rbl_paraVenta.SelectedValue
        End If
        If rbl_paraSoporte.SelectedValue <> "" Then
            v_str_Filtro += " and [paraSoporte] = " & rbl_paraSoporte.SelectedValue
        End If
        If rbl_paraAlquiler.SelectedValue <> "" Then
            v_str_Filtro += " and [paraAlquiler] = " & rbl_paraAlquiler.SelectedValue
        End If
        If bus_estadoTercero.ValorSeleccionado <> -1 Then
            v_str_Filtro += " and [id_estadoTercero] =" & bus_estadoTercero.ValorSeleccionado
        End If
        f_str_obtenerFiltro = v_str_Filtro
    End Function
    ''' <summary>
    ''' Establece el texto de ayuda en los controles.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' The help text is placed inside a single-quoted script argument. Click or focus shows the
        ' bubble, and blur or a key press hides it.
        txt_sucursal.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_sucursal & "')"
        txt_sucursal.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_sucursal & "')"
        txt_sucursal.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sucursal.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_sucursal_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_sucursal_codigo & "')"
        txt_sucursal_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_sucursal_codigo & "')"
        txt_sucursal_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sucursal_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_tercero.textoBocadillo = Resources.res_campoAyuda.ter_sucursal_id_tercero
        bus_zona.textoBocadillo = Resources.res_campoAyuda.ter_sucursal_id_zona
        bus_usuario_asesor.textoBocadillo = Resources.res_campoAyuda.ter_sucursal_id_usuario_asesor
        bus_usuario_tecnico.textoBocadillo = Resources.res_campoAyuda.ter_sucursal_id_usuario_tecnico
        txt_contacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_contacto & "')"
        txt_contacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_contacto & "')"
        txt_contacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_telefono & "')"
        txt_telefono.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_telefono & "')"
        txt_telefono.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_Fax.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_fax & "')"
        txt_Fax.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_fax & "')"
        txt_Fax.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Fax.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_Email.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_email & "')"
        txt_Email.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_email & "')"
        txt_Email.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Email.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_Direccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_direccion & "')"
        txt_Direccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_direccion & "')"
        txt_Direccion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_Direccion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_paraVenta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_paraventa & "')"
        rbl_paraVenta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_paraventa & "')"
        ' On radio lists, the mouse handlers switch document.onmousedown off while the pointer is
        ' over the list, so the click that opens the bubble does not close it, and restore
        ' ocultar_bocadillo when the pointer leaves.
        rbl_paraVenta.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_paraVenta.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_paraSoporte.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_parasoporte & "')"
        rbl_paraSoporte.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_parasoporte & "')"
        rbl_paraSoporte.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_paraSoporte.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_paraAlquiler.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_paraalquiler & "')"
        rbl_paraAlquiler.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_sucursal_paraalquiler & "')"
        rbl_paraAlquiler.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_paraAlquiler.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        ' This help text is read through web.f_str_textoDesdeArchivoRecurso, unlike the typed
        ' Resources.res_campoAyuda entries above.
        bus_estadoTercero.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "ter_sucursal_id_estadotercero")
    End Sub
    ''' <summary>
    ''' Eliminar el texto de ayuda de los controles.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only onclick and onfocus are cleared, plus the selectors' bubble text. The onblur,
        ' onkeypress and radio-list mouse handlers stay attached, but they only hide the bubble or
        ' restore its hiding.
        txt_sucursal.Attributes("onclick") = ""
        txt_sucursal.Attributes("onfocus") = ""
        txt_sucursal_codigo.Attributes("onclick") = ""
        txt_sucursal_codigo.Attributes("onfocus") = ""
        bus_tercero.textoBocadillo = ""
        bus_zona.textoBocadillo = ""
        bus_usuario_asesor.textoBocadillo = ""
        bus_usuario_tecnico.textoBocadillo = ""
        txt_contacto.Attributes("onclick") = ""
        txt_contacto.Attributes("onfocus") = ""
        txt_telefono.Attributes("onclick") = ""
        txt_telefono.Attributes("onfocus") = ""
        txt_Fax.Attributes("onclick") = ""
        txt_Fax.Attributes("onfocus") = ""
        txt_Email.Attributes("onclick") = ""
        txt_Email.Attributes("onfocus") = ""
        txt_Direccion.Attributes("onclick") = ""
        txt_Direccion.Attributes("onfocus") = ""
        rbl_paraVenta.Attributes("onclick") = ""
        rbl_paraVenta.Attributes("onfocus") = ""
        rbl_paraSoporte.Attributes("onclick") = ""
        rbl_paraSoporte.Attributes("onfocus") = ""
        rbl_paraAlquiler.Attributes("onclick") = ""
        rbl_paraAlquiler.Attributes("onfocus") = ""
        bus_estadoTercero.textoBocadillo = ""
    End Sub
    ''' <summary>
    ''' Mostrar los controles específicos para búsqueda.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub
    ''' <summary>
    ''' Ocultar los controles específicos para búsqueda.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
    End Sub
    ''' <summary>
    ''' Configurar los controles cuando están en modo edición.
    ''' </summary>
    Private Sub s_controlesEdicion()
        ' The "form" validation group ties these selectors to the form's validation. Third party
        ' and zone become required, and the parent-branch selector is rebound with its current
        ' filter.
        bus_tercero.a_str_grupoValidacion = "form"
        bus_tercero.a_bln_obligatorio = True
        bus_zona.a_str_grupoValidacion = "form"
        bus_zona.a_bln_obligatorio = True
        bus_sucursal.a_str_grupoValidacion = "form"
        bus_sucursal.s_enlazar()
        ' The recursive code is shown but cannot be edited in this state.
        txt_codigorecursiva.Enabled = False
    End Sub
    ''' <summary>
    ''' Cancelar las propiedades de los componentes de enlace al modo edición.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        ' Undoes the required flags set by s_controlesEdicion, so validation does not block search
        ' or read-only use.
        bus_tercero.a_bln_obligatorio = False
        bus_zona.a_bln_obligatorio = False
        bus_sucursal.a_bln_obligatorio = False

    End Sub
    ''' <summary>
    ''' Filtra el control busqueda avanzada de sucursales que se pueden seleccionar
    ''' </summary>
    ''' <param name="p_int_tercero">Id del tercero a consultar sus sucursales</param>
    Private Sub s_filtrarsucursales(ByVal p_int_tercero As Integer)
        ' Keeps a branch from being chosen as its own parent or placed under one of its
        ' descendants. For example, record 10 of third party 3 with children 11 and 12 gets " id
        ' not in(10)and id_tercero= 3 and id not in(11,12)".
        If a_int_idRegistroSeleccionado > 0 AndAlso p_int_tercero > 0 Then
            Dim v_dtt_hijos As DataTable = capadatos.samm_datos.ter_sucursal.f_dtt_sucursaleshijas(Me.a_int_idRegistroSeleccionado, "*")
            Dim v_str_filtros As String = " id not in(" & a_int_idRegistroSeleccionado & ")and id_tercero= " & p_int_tercero

            If v_dtt_hijos.Rows.Count > 0 Then
                ' With 50 or more descendants the id list is replaced by a prefix test: every
                ' branch whose recursive code starts with this record's code is excluded.
                If v_dtt_hijos.Rows.Count < 50 Then
                    v_str_filtros &= " and id not in(" & Miscelanea.f_str_campoToComas(v_dtt_hijos, "id", ",") & ")"
                Else
                    v_str_filtros &= " and codigorecursiva not like '" & New capadatos.samm_datos.ter_sucursal(Me.a_int_idRegistroSeleccionado, -1).a_str_codigorecursiva & "%'"
                End If
                ' The filter is assigned only when descendants exist. With none, the previous
                ' temporary filter stays in place for the bind below.
                bus_sucursal.a_str_filtroTemporal = v_str_filtros
            End If
        ElseIf a_int_idRegistroSeleccionado > 0 Then
            ' Existing record without a third party: only the record itself is excluded.
            bus_sucursal.a_str_filtroTemporal = " id not in(" & a_int_idRegistroSeleccionado & ")"
        Else
            ' New record: only branches of the given third party are offered. With no third party
            ' chosen the value is -1, giving "id_tercero = -1".
            bus_sucursal.a_str_filtroTemporal = "  id_tercero = " & p_int_tercero
        End If
        ' Rebinds in every case so that the new filter is applied.
        bus_sucursal.s_enlazar()
    End Sub

    ''' <summary>
    ''' Changing the third party refilters the parent-branch choices. For an existing record this
    ''' runs the descendant exclusion above.
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero.seleccionar
        s_filtrarsucursales(bus_tercero.ValorSeleccionado)
    End Sub

    ''' <summary>
    ''' Indica si el valor solo contiene caracteres válidos en el nombre de una función de script.
    ''' </summary>
    Private Shared Function f_bol_esSufijoIdentificador(ByVal p_str_valor As String) As Boolean
        ' Accepts only letters (Unicode included), digits, "_" and "$". An empty string returns
        ' True, but the caller already requires a non-empty "nx" value.
        For Each v_chr As Char In p_str_valor
            If Not (Char.IsLetterOrDigit(v_chr) OrElse v_chr = "_"c OrElse v_chr = "$"c) Then
                Return False
            End If
        Next
        Return True
    End Function
End Class
