' Event logic for a form user control that creates or edits a document for a client's equipment.
' On first load it registers the document script, prepares the form and reads URL parameters, and
' it can preselect equipment given in the query string. Choosing a client, then a branch, then
' equipment narrows the filters and popup parameters of the later pickers and rebinds them. Each
' choice copies data into the form only while it is in creation state. Saving raises
' OnActualizaGrilla so the hosting page can refresh its grid.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports samm_web

Partial Public Class controles_seg_doc_documento_ot
    Inherits formularioASCX

    ''' <summary>
    ''' Returns the request profile as a DefaultProfile. CType throws InvalidCastException if the
    ''' configured profile is of another type.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Kept in ViewState so the value survives postbacks. Before it is first set, ViewState returns
    ''' Nothing, which converts to 0.
    ''' </summary>
    Private Property m_int_idContrato() As Integer
        Get
            Return ViewState("m_int_idContrato")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idContrato") = value
        End Set
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request. The steps go in order: strategy, control setup, then URL
        ' parameters. The "ide" equipment preselection comes last, after the form state and URL
        ' values are in place.
        If Not IsPostBack Then
            ' The application version is appended as a query string, so the script URL changes
            ' whenever the version does and browsers fetch the new file.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version())
            s_estrategiaDocumento()
            s_inicializarControles()
            s_parametrosURL()
            If Request.QueryString("ide") <> "" Then
                bus_equipo.ValorSeleccionado = Request.QueryString("ide")
                s_bus_equipo(True)
                bus_equipo.s_enlazar()
            End If
        End If
    End Sub

    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' In creation state it saves first. An empty lbl_mensaje is taken as success, and only
        ' then is "guardarRegistro" raised. In edit state nothing is saved here; the parent is
        ' only asked to refresh with the current filter. Any other state does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
            s_guardarFormulario()
            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            End If

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Edicion Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub
    ''' <summary>
    ''' Adds or removes the field help tooltips to match the checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
    Protected Sub bus_tercero_cliente_seleccionar(sender As Object, e As EventArgs) Handles bus_tercero_cliente.seleccionar
        s_bus_tercero(True)
    End Sub
    ''' <summary>
    ''' A selected value of 0 or less means no equipment is chosen, and the equipment solicitations
    ''' list is hidden.
    ''' </summary>
    Public Sub s_bus_equipo(p_bol_llenarControles As Boolean)
        If bus_equipo.ValorSeleccionado > 0 Then
            Dim l_obj_equipo As New equ_equipo(bus_equipo.ValorSeleccionado, -1)
            ' Filling happens only on request and in creation state. In that case the priority
            ' picker is bound and tied to the equipment. Form fields, the contract and the system
            ' filter are then taken from the equipment.
            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
                bus_prioridadDocumento.s_enlazar()
                bus_prioridadDocumento.a_int_idEquipoPrioridad = bus_equipo.ValorSeleccionado
                s_llenarcontroles(l_obj_equipo)
                s_calculaContrato(l_obj_equipo)
                s_filtrarSistema(l_obj_equipo)
                ' The due date is recalculated only when a start date has already been chosen.
                If fec_fecha_fh.FechaSeleccionada <> Nothing Then
                    fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, fec_fecha_fh.FechaSeleccionada, New equ_equipo(bus_equipo.ValorSeleccionado, -1))
                End If
            Else
                ' When a "src" parameter is present and no system is picked (-1), the equipment's
                ' own system becomes the default. The priority picker is detached from the
                ' equipment by setting it to 0.
                If Request.QueryString("src") <> "" Then
                    If bus_sistema.ValorSeleccionado = -1 Then
                        bus_sistema.ValorSeleccionado = l_obj_equipo.a_int_id_sistema
                    End If
                End If
                bus_prioridadDocumento.a_int_idEquipoPrioridad = 0
            End If
            ' Outside edit state, the system field becomes mandatory in validation group "form"
            ' when the equipment's catalogue entry has at least one active system. The label style
            ' changes to match.
            If a_enu_estadoFormulario <> enu_estadoFormulario.edicion Then
                Dim l_dtt_sistema As DataTable = cat_sistema_catalogo_equipo.f_dttcat_sistema_catalogo_equipos("active=1 AND id_sistema>0 AND [id_catalogo.equipo]=" & l_obj_equipo.a_int_id_catalogo_equipo, "", "id_sistema", web.f_str_empresaActual("cat_sistema"))
                If l_dtt_sistema.Rows.Count > 0 Then
                    bus_sistema.a_bln_obligatorio = True
                    bus_sistema.a_str_grupoValidacion = "form"
                    lbl_id_sistema.CssClass = "lblobligatorio"
                    bus_sistema.s_enlazar()
                Else
                    lbl_id_sistema.CssClass = "lbl"
                    bus_sistema.a_bln_obligatorio = False
                    bus_sistema.s_enlazar()
                End If
            End If
            ' The solicitations list is rebound for the chosen equipment and the current record;
            ' for a new record the record id is 0.
            eqSols.Visible = True
            eqSols.a_ind_idEquipo = bus_equipo.ValorSeleccionado
            eqSols.a_ind_idDocumento = a_int_idRegistroSeleccionado
            eqSols.s_enlazar()
        Else
            eqSols.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the branch, equipment and contact pickers for the chosen client. It fills the form
    ''' from the client only in creation state.
    ''' </summary>
    Public Sub s_bus_tercero(p_bol_llenarControles As Boolean)
        lbl_patch.Text = ""
        Dim l_obj_tercero As New ter_tercero(bus_tercero_cliente.ValorSeleccionado, -1)
        ' A client state above 1 is shown as blocked: the resource text is followed by the state's
        ' name. Text longer than 35 characters goes into the tooltip, and the label keeps the
        ' first 33 characters plus "..". A 40-character message therefore shows as 35 characters.
        If l_obj_tercero.a_int_id_estadoTercero > 1 Then
            lbl_clienteBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") & (New ter_estadoTercero(l_obj_tercero.a_int_id_estadoTercero, -1)).a_str_estadoTercero
            If lbl_clienteBloqueado.Text.Length > 35 Then
                lbl_clienteBloqueado.ToolTip = lbl_clienteBloqueado.Text
                lbl_clienteBloqueado.Text = lbl_clienteBloqueado.Text.Substring(0, 33) & ".."
            End If
            lbl_clienteBloqueado.Visible = True
        Else
            lbl_clienteBloqueado.Visible = False
        End If

        ' These are the query parameters passed to the pickers' popups. The equipment popup also
        ' gets sol=1, and the branch is included only when one is selected.
        If bus_sucursal.ValorSeleccionado > 0 Then
            bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        Else
            bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&sol=1"
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        End If
        ' With a client chosen, all three pickers are filtered to it and the branch tree is
        ' searched recursively. If the client has exactly one branch, that branch is selected
        ' automatically. Without a client, the filters are cleared.
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            busContactos.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_sucursal.a_bol_recursivoTodoelArbol = True
            bus_sucursal.a_bol_recursivArbol = True
            Dim l_dtt_tabla As DataTable
            l_dtt_tabla = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "id", web.f_str_empresaActual("ter_tercero"))
            If l_dtt_tabla.Rows.Count = 1 Then
                bus_sucursal.ValorSeleccionado = l_dtt_tabla.Rows(0).Item("id")
            End If
        Else
            bus_sucursal.a_str_filtroTemporal = ""
            bus_equipo.a_str_filtroTemporal = ""
            busContactos.a_str_filtroTemporal = ""
            bus_sucursal.a_bol_recursivoTodoelArbol = False
        End If
        ' Rebinding comes after every filter and parameter is set, so each picker shows the new
        ' restriction.
        bus_sucursal.s_enlazar()
        bus_equipo.s_enlazar()
        busContactos.s_enlazar()
        If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
            s_llenarcontroles(l_obj_tercero)
        End If
    End Sub
    Protected Sub bus_sucursal_seleccionar(sender As Object, e As EventArgs) Handles bus_sucursal.seleccionar
        ' Taxonomy gets the equipment only for a new record (id 0) with equipment chosen, and only
        ' in execution or creation state.
        s_bus_sucursal(True)
        Dim l_ind_validador As Integer
        If a_int_idRegistroSeleccionado = 0 AndAlso bus_equipo.ValorSeleccionado > 0 Then
            l_ind_validador = 1
        Else
            l_ind_validador = 0
        End If
        If l_ind_validador = 1 And (a_enu_estadoFormulario = enu_estadoFormulario.ejecucion Or a_enu_estadoFormulario = enu_estadoFormulario.creacion) Then
            tax_taxonomia.a_int_idEquipo = bus_equipo.ValorSeleccionado
        End If
    End Sub
    ''' <summary>
    ''' Builds the branch path in lbl_patch by reading ter_sucursal row by row and following
    ''' id_sucursal up to the root. For example, with branch C under B under A, and A having parent
    ''' 0, the steps give "/C", then "/B/C", then "/A/B/C". The label is written only at the root
    ''' step. If the selected branch is itself a root, the label stays empty.
    ''' </summary>
    Public Sub consulta_padres()
        lbl_patch.Text = ""
        Dim l_int_idPadre = bus_sucursal.ValorSeleccionado
        Dim l_str_nombre As String = ""
        Dim l_str_nombrePatch As String
        Dim objT As DataTable
        While l_int_idPadre > 0
            objT = tablas.f_dtt_ejecutarcomando("select * from ter_sucursal where id=" & l_int_idPadre & "")
            ' A parent of 0 marks the root. There the accumulated name gets the root's name
            ' prepended, and the loop ends because l_int_idPadre becomes 0.
            If objT.Rows(0).Item("id_sucursal") = 0 Then
                If l_str_nombre = "" Then
                    l_int_idPadre = 0
                    lbl_patch.Text = ""
                Else
                    If l_str_nombre = "" Then
                        l_str_nombre = objT.Rows(0).Item("sucursal") & l_str_nombre
                    Else
                        l_str_nombre = "/" & objT.Rows(0).Item("sucursal") & l_str_nombre
                    End If
                    l_str_nombrePatch = l_str_nombre
                    lbl_patch.Text = l_str_nombrePatch
                    l_int_idPadre = objT.Rows(0).Item("id_sucursal")
                End If

            End If
            ' A non-root row prepends "/name" and moves up to its parent.
            If objT.Rows(0).Item("id_sucursal") > 0 Then
                If l_str_nombre = "" Then
                    l_str_nombre = "/" & objT.Rows(0).Item("sucursal") & l_str_nombre
                Else
                    l_str_nombre = "/" & objT.Rows(0).Item("sucursal") & l_str_nombre
                End If
                l_int_idPadre = objT.Rows(0).Item("id_sucursal")
            End If
        End While

    End Sub
    ''' <summary>
    ''' Does nothing when no branch is selected. Otherwise it shows the path, shows the blocked
    ''' state, narrows the equipment picker to the branch, and picks coordinator contacts.
    ''' </summary>
    Public Sub s_bus_sucursal(p_bol_llenarControles As Boolean)
        If bus_sucursal.ValorSeleccionado > 0 Then
            Me.consulta_padres()

            Dim l_dtt_tabla As DataTable
            Dim l_obj_sucursal As New ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            ' Same blocked rule as for clients (state above 1), but this text is never truncated.
            If l_obj_sucursal.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & (New ter_estadoTercero(l_obj_sucursal.a_int_id_estadoTercero, -1)).a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If
            ' When the branch has a recursive code, a LIKE prefix match on that code also takes in
            ' equipment of its sub-branches; otherwise the branch id must match exactly. Single
            ' quotes are doubled so the code stays inside the SQL literal.
            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                If l_obj_sucursal.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal = bus_equipo.a_str_filtroTemporal & " and ter_sucursal_codigorecursiva like'" & l_obj_sucursal.a_str_codigorecursiva.Replace("'", "''") & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal = bus_equipo.a_str_filtroTemporal & " and id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If
                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            Else
                ' With no client selected, the branch alone filters the equipment, and the popup
                ' parameters use the branch's own client.
                If l_obj_sucursal.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal = "  ter_sucursal_codigorecursiva like'" & l_obj_sucursal.a_str_codigorecursiva.Replace("'", "''") & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal = "  id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If

                bus_equipo.a_str_parametros = "&ter=" & l_obj_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & l_obj_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado
            End If
            bus_equipo.s_enlazar()
            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
                s_llenarcontroles(l_obj_sucursal)
            End If
            ' Finds contacts of this branch whose user is active and holds an active coordinator
            ' position. If there are none, the contact picker keeps its previous filter.
            l_dtt_tabla = ter_contacto_sucursal.f_dttter_contacto_sucursales("ter_contacto_id_usuario in (select id from seg_usuario where active=1 and id_cargo in(select id from seg_cargo where active=1 and esCoordinador=1)) and id_sucursal=" & bus_sucursal.ValorSeleccionado, "", "id_contacto", web.f_str_empresaActual("ter_contacto"))
            If l_dtt_tabla.Rows.Count > 0 Then
                busContactos.a_str_filtroTemporal = "id in (" & Miscelanea.f_str_campoToComas(l_dtt_tabla, "id_contacto", ",") & ")"
                ' For a new record in creation state, the first coordinator found is preselected.
                If a_enu_estadoFormulario = enu_estadoFormulario.creacion And a_int_idRegistroSeleccionado = 0 Then
                    busContactos.ValorSeleccionado = CStr(l_dtt_tabla.Rows(0).Item("id_contacto"))
                End If
                busContactos.s_enlazar()
            End If
        End If

    End Sub
    Protected Sub bus_tipoServicio_seleccionar(sender As Object, e As EventArgs) Handles bus_tipoServicio.seleccionar
    End Sub
    Protected Sub bus_equipo_seleccionar(sender As Object, e As EventArgs) Handles bus_equipo.seleccionar
        s_bus_equipo(True)
    End Sub
    Protected Sub bus_subtipoDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_subtipoDocumento.seleccionar
        ' Works only in creation state with a subtype chosen. Priorities are restricted to those
        ' linked to the subtype, but only when links exist; otherwise the earlier priority filter
        ' stays. The document prefix is copied from the subtype.
        If a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
            If bus_subtipoDocumento.ValorSeleccionado > 0 Then
                Dim l_dtt_prioridad As DataTable = doc_prioridadSubtipoDocumento.f_dttdoc_prioridadSubtipoDocumentos("id_subtipoDocumento = " & bus_subtipoDocumento.ValorSeleccionado, "", "", web.f_str_empresaActual())
                If l_dtt_prioridad.Rows.Count > 0 Then
                    bus_prioridadDocumento.a_str_filtroTemporal = " id in (" & Miscelanea.f_str_campoToComas(l_dtt_prioridad, "id_prioridadDocumento", ",") & " )"
                End If
                bus_prioridadDocumento.s_enlazar()
                Dim l_obj_subDoc As New doc_subtipoDocumento(bus_subtipoDocumento.ValorSeleccionado, -1)
                txt_prefijo.Text = l_obj_subDoc.a_str_prefijo
            End If
        End If
    End Sub
    Protected Sub bus_prioridadDocumento_seleccionar(sender As Object, e As EventArgs) Handles bus_prioridadDocumento.seleccionar
        ' The due date counts from the chosen start date. If none is set, or it equals 1/1/1900,
        ' the current time is used.
        fec_fechaLimite_fh.FechaSeleccionada = Documento.f_dat_fechaLimite(bus_prioridadDocumento.ValorSeleccionado, CDate(IIf(fec_fecha_fh.FechaSeleccionada <> #1/1/1900# And fec_fecha_fh.FechaSeleccionada <> Nothing, fec_fecha_fh.FechaSeleccionada, Now)), New equ_equipo(bus_equipo.ValorSeleccionado, -1))
    End Sub
    Protected Sub busContactos_seleccionar(sender As Object, e As EventArgs) Handles busContactos.seleccionar
        ' The contact value may hold several comma-separated ids; only the first fills the form.
        ' This happens only for a new record in creation state.
        If busContactos.ValorSeleccionado <> "" AndAlso a_int_idRegistroSeleccionado = 0 And a_enu_estadoFormulario = enu_estadoFormulario.creacion Then
            s_llenarcontroles(New ter_contacto(CInt(busContactos.ValorSeleccionado.Split(","c)(0)), -1))
        End If
    End Sub
    Public Sub s_calculaContrato(p_obj As equ_equipo)
        ' For a new record in creation state, it clears the contract id to 0 and shows the
        ' creation status message. In other states it does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.creacion And a_int_idRegistroSeleccionado = 0 Then
            Dim l_dtt_contratos As DataTable = Nothing
            m_int_idContrato = 0
            lbl_estadoFormulario.Text = Resources.res_mensajes.formularioCreacion
        End If

    End Sub

End Class
