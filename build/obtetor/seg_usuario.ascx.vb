' Provides the web user control for creating, viewing and searching application users, switching
' its controls between edit, search and read-only states. Page_Load fills labels and, when an id
' comes in the query string, loads that user through s_enlazar, which also chooses the state. The
' save button either stores the form through s_guardarFormulario or builds a filter string for the
' grid with f_str_obtenerFiltro, and in both cases raises OnActualizaGrilla.
' s_cambiarEstadoControles restyles every field by state and reconfigures the perfil finder. The
' record id and uid are kept in inherited properties between postbacks.
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Web.Profile
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI.WebControls

Imports samm_web.web
Imports samm_web
Imports samcore
Imports capadatos

Partial Class controles_seg_seg_usuario
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Shared user service, distinct from the local variables of the same name in s_enlazar and
    ''' s_guardarFormulario; those shadow it, which is why the super administrator count is read
    ''' through Me.t_obj_usuario.
    ''' </summary>
    Private t_obj_usuario As IUsuario = FabricaUsuario.f_obtenerUsuario()
    ''' <summary>
    ''' Licence service whose only use here is refreshing the super administrator key after a
    ''' successful save.
    ''' </summary>
    Private t_obj_licencia As ILicencia = FabricaLicencia.f_obj_obtenerLicencia

    ''' <summary>
    ''' Set only by s_enlazar from the record uid. When False, the finders show descriptive text
    ''' instead of selected ids, and the form is forced into the Borrar (read-only) state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Labels and the optional record load run only on the first request, so values the user typed
    ''' survive postbacks. A query string id of 0 or less loads nothing because s_enlazar ignores
    ''' it, but the id must be numeric for CInt.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()

            'Si existe un id por la URL
            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only Edicion and Busqueda do anything; in any other state the click is ignored. In Edicion
    ''' the grid event is raised even when s_guardarFormulario returns early after showing a message
    ''' (duplicate login or invalid jefe), but not when it throws on a save error.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion Then
            s_guardarFormulario()
            MyBase.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            ' In search mode the event argument carries the whole WHERE fragment built from the
            ' form, for example "1=1 and [usuario] like '%ana%'".
            MyBase.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Toggles the help bubble handlers on every field; the checkbox state is the only input.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Sets up captions and client behaviour once per page lifetime and applies the role-based
    ''' restrictions on the perfil and cargo finders before their first binding.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_usuario.Text = Resources.res_metadata.seg_usuario_usuario
        lbl_id_perfil.Text = Resources.res_metadata.seg_usuario_id_perfil
        lbl_id_cargo.Text = Resources.res_metadata.seg_usuario_id_cargo
        lbl_id_grupo.Text = Resources.res_metadata.seg_usuario_id_grupo
        lbl_id_zona.Text = Resources.res_metadata.seg_usuario_id_zona
        lbl_nombre.Text = Resources.res_metadata.seg_usuario_nombre
        lbl_profesion.Text = Resources.res_metadata.seg_usuario_profesion
        lbl_email.Text = Resources.res_metadata.seg_usuario_email
        lbl_direccion.Text = Resources.res_metadata.seg_usuario_direccion
        lbl_telefono.Text = Resources.res_metadata.seg_usuario_telefono

        lbl_costoHora.Text = Resources.res_metadata.seg_usuario_costohora
        ' The allowed extra character for the numeric filter is the current culture's decimal
        ' separator, so a user under a comma culture can type "12,5" and one under a point culture
        ' "12.5".
        ftb_costoHora.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_costoHora.ValidChars = "," Then
            ' The client pulsaNumero handler is attached only when the separator is a comma.
            txt_costoHora.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_porcentajeComision.Text = Resources.res_metadata.seg_usuario_porcentajecomision
        ftb_porcentajeComision.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_porcentajeComision.ValidChars = "," Then
            txt_porcentajeComision.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_accesoActivo.Text = Resources.res_metadata.seg_usuario_accesoactivo
        lbl_cambiarClave.Text = Resources.res_metadata.seg_usuario_cambiarclave
        lbl_aplicaRecargo.Text = Resources.res_metadata.seg_usuario_aplicarecargo
        lbl_sexo.Text = Resources.res_metadata.seg_usuario_sexo

        lbl_habilitado.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_habilitado")

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        lbl_mansajeError.Text = ""

        ' Item 0 is yes and item 1 is no. s_enlazar selects these lists by the values "1" and "0",
        ' and f_str_obtenerFiltro and s_guardarFormulario read those values back, so the markup
        ' items must carry exactly those values.
        rbl_habilitado.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_habilitado.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")

        rbl_cambiarClave.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_cambiarClave.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")

        rbl_aplicaRecargo.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_aplicaRecargo.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")

        rbl_accesoActivo.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_accesoActivo.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")

        rbl_sexo.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "masculino")
        rbl_sexo.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "femenino")

        'Solo puede poner como cargo, cargos que sean hojas
        If Not f_bln_empresaActualEsHoja() Then
            ' The finder filter is only stored here; bus_cargo is not rebound in this method.
            bus_cargo.a_str_filtros = "esTecnico=0"
        End If

        'Solo son perfiles validos aquellos que no sean super administradores
        If f_str_rolActual() <> 1 Then
            bus_perfil.a_str_filtros = "id<>" & 1
        End If

        ' Rebinding makes the perfil filter set just above take effect immediately.
        bus_perfil.s_enlazar()
    End Sub

    ''' <summary>
    ''' The base implementation runs first; each block below then styles the fields for one state
    ''' using a CSS suffix: "_blo" for the read-only Borrar view, "_bus" for search and no suffix
    ''' for editing.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Borrar Then
            ' Read-only view: range boxes hidden and mandatory flags dropped so the validators
            ' cannot block the page.
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_usuario.CssClass = "txt_formulario_blo"
            ' Only the login box is disabled here; the other fields rely on their "_blo" styling.
            txt_usuario.Enabled = False
            bus_perfil.CssClass = "_blo"
            bus_cargo.CssClass = "_blo"
            bus_grupo.CssClass = "_blo"
            bus_zona.CssClass = "_blo"
            txt_nombre.CssClass = "txt_formulario_blo"
            txt_profesion.CssClass = "txt_formulario_blo"
            txt_email.CssClass = "txt_formulario_blo"
            txt_direccion.CssClass = "txt_formulario_blo"
            txt_telefono.CssClass = "txt_formulario_blo"
            txt_costoHora.CssClass = "txt_precio_blo"
            txt_porcentajeComision.CssClass = "txt_numero_blo"
            rbl_accesoActivo.CssClass = "rbl_blo"
            rbl_cambiarClave.CssClass = "rbl_blo"
            rbl_aplicaRecargo.CssClass = "rbl_blo"
            rbl_sexo.CssClass = "rbl_blo"
            rbl_habilitado.CssClass = "rbl_blo"
            lbl_mansajeError.Text = ""
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            ' Entering search clears all values first, so leftovers from an edited record do not
            ' turn into filter clauses.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_usuario.CssClass = "txt_formulario_bus"
            txt_usuario.Enabled = True
            bus_perfil.CssClass = "_bus"
            bus_cargo.CssClass = "_bus"
            bus_grupo.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            txt_nombre.CssClass = "txt_formulario_bus"
            txt_profesion.CssClass = "txt_formulario_bus"
            txt_email.CssClass = "txt_formulario_bus"
            txt_direccion.CssClass = "txt_formulario_bus"
            txt_telefono.CssClass = "txt_formulario_bus"
            txt_costoHora.CssClass = "txt_precio_bus"
            txt_porcentajeComision.CssClass = "txt_numero_bus"
            rbl_accesoActivo.CssClass = "rbl_bus"
            rbl_cambiarClave.CssClass = "rbl_bus"
            rbl_aplicaRecargo.CssClass = "rbl_bus"
            rbl_sexo.CssClass = "rbl_bus"
            rbl_habilitado.CssClass = "rbl_bus"
            lbl_mansajeError.Text = ""
        End If

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion Then
            s_ocultarControlesBusqueda()
            ' Makes perfil, cargo and zona mandatory in the "form" validation group before the
            ' user can save.
            s_controlesEdicion()

            txt_usuario.CssClass = "txt_formulario"

            ' An existing user's login is locked; it can be typed only while creating a new user
            ' (selected id 0).
            If Me.a_int_idRegistroSeleccionado > 0 Then
                txt_usuario.Enabled = False
            Else
                txt_usuario.Enabled = True
            End If

            bus_perfil.CssClass = ""
            bus_cargo.CssClass = ""
            bus_grupo.CssClass = ""
            bus_zona.CssClass = ""
            txt_nombre.CssClass = "txt_formulario"
            txt_profesion.CssClass = "txt_formulario"
            txt_email.CssClass = "txt_formulario"
            txt_direccion.CssClass = "txt_formulario"
            txt_telefono.CssClass = "txt_formulario"
            txt_costoHora.CssClass = "txt_precio"
            txt_porcentajeComision.CssClass = "txt_numero"
            rbl_accesoActivo.CssClass = "rbl"
            rbl_cambiarClave.CssClass = "rbl"
            rbl_aplicaRecargo.CssClass = "rbl"
            rbl_sexo.CssClass = "rbl"
            rbl_habilitado.CssClass = "rbl"
            lbl_mansajeError.Text = ""

            If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Insercion Then

                'Losperfiles qyue pueden estar asiignados a un usuario son aquellos que no se pueden editar como cliente ni como proveedor
                Dim t_dtb_perfiles As DataTable = samm_datos.seg_perfil.f_dttseg_perfiles("id=" & bus_perfil.ValorSeleccionado & " and (paraCliente = 1 or paraProveedor = 1) ", "", "id", f_str_empresaActual("seg_perfil"))
                If t_dtb_perfiles.Rows.Count > 0 Then
                    bus_perfil.s_limpiar()
                End If
                If bus_perfil.a_str_filtroTemporal <> "" Then
                    bus_perfil.a_str_filtroTemporal &= " and paraCliente = 0 and paraProveedor = 0"
                Else
                    bus_perfil.a_str_filtroTemporal = "paraCliente = 0 and paraProveedor = 0"
                End If
                bus_perfil.s_enlazar()
            End If

            ' For a new user the perfil finder is narrowed to profiles that are neither for
            ' clients nor for suppliers. The clause is appended to any temporary filter already
            ' present and the finder is rebound so the list reflects it.
            If Me.a_int_idRegistroSeleccionado = 0 Then
                'Losperfiles qyue pueden estar asiignados a un usuario son aquellos que no se pueden editar como cliente ni como proveedor
                If bus_perfil.a_str_filtroTemporal <> "" Then
                    bus_perfil.a_str_filtroTemporal &= " and paraCliente = 0 and paraProveedor = 0"
                Else
                    bus_perfil.a_str_filtroTemporal = "paraCliente = 0 and paraProveedor = 0"
                End If
                bus_perfil.s_enlazar()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Restores a blank form. Clearing the radio selections matters for search, since
    ''' f_str_obtenerFiltro adds a clause for every list that has a value.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_usuario.Text = ""

        bus_perfil.s_limpiar()
        bus_cargo.s_limpiar()
        bus_grupo.s_limpiar()
        bus_zona.s_limpiar()

        txt_nombre.Text = ""
        txt_profesion.Text = ""
        txt_email.Text = ""
        txt_direccion.Text = ""
        txt_telefono.Text = ""

        txt_costoHora.Text = ""
        txt_porcentajeComision.Text = ""

        rbl_accesoActivo.SelectedValue = Nothing
        rbl_cambiarClave.SelectedValue = Nothing
        rbl_aplicaRecargo.SelectedValue = Nothing

        rbl_sexo.SelectedValue = Nothing

        rbl_habilitado.SelectedValue = Nothing

        lbl_mansajeError.Text = ""
    End Sub
    ''' <summary>
    ''' Focus goes to the login box, the first field of the form.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_usuario.ClientID)
    End Sub

    ''' <summary>
    ''' Loads an existing user into the form and then decides between Edicion and the read-only
    ''' Borrar state. The id and uid are stored in the inherited properties that s_guardarFormulario
    ''' and the state logic read later.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            ' The record is read on behalf of the current user. This local object hides the class
            ' field of the same name.
            Dim t_obj_usuario As New samm_datos.seg_usuario(p_int_idRegistro, f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = t_obj_usuario.f_str_getUid()

            ' Editability is judged from the uid, not the numeric id.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "seg_usuario")
            If Not m_bol_registroEditable Then
                ' Auxiliary text (perfil, cargo, grupo and zona names) is loaded only for
                ' read-only records, because those records show names instead of selectable ids.
                t_obj_usuario.f_str_enlazarAuxiliares()
            End If

            txt_usuario.Text = t_obj_usuario.a_str_usuario

            If m_bol_registroEditable Then
                ' Editable records get the id selected and any old display text cleared. Read-only
                ' records show only the descriptive text.
                bus_perfil.ValorSeleccionado = t_obj_usuario.a_int_id_perfil
                bus_perfil.a_str_texto = ""
            Else
                bus_perfil.a_str_texto = t_obj_usuario.a_str_perfil_aux
            End If

            If m_bol_registroEditable Then
                bus_cargo.ValorSeleccionado = t_obj_usuario.a_int_id_cargo
                bus_cargo.a_str_texto = ""
            Else
                bus_cargo.a_str_texto = t_obj_usuario.a_str_cargo_aux
            End If

            If m_bol_registroEditable Then
                bus_grupo.ValorSeleccionado = t_obj_usuario.a_int_id_grupo
                bus_grupo.a_str_texto = ""
            Else
                bus_grupo.a_str_texto = t_obj_usuario.a_str_grupo_aux
            End If

            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = t_obj_usuario.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = t_obj_usuario.a_str_zona_aux
            End If

            ' Each boolean maps to "1" or "0", matching the item values the radio lists depend on.
            If t_obj_usuario.a_bol_habilitado Then
                rbl_habilitado.SelectedValue = "1"
            Else
                rbl_habilitado.SelectedValue = "0"
            End If

            txt_nombre.Text = t_obj_usuario.a_str_nombre
            txt_profesion.Text = t_obj_usuario.a_str_profesion
            txt_email.Text = t_obj_usuario.a_str_email
            txt_direccion.Text = t_obj_usuario.a_str_direccion
            txt_telefono.Text = t_obj_usuario.a_str_telefono

            ' "C2" formats as currency in the current culture with two decimals, e.g. 12.5 in
            ' en-US becomes "$12.50". "F" below uses the culture's default decimals, e.g. 7.5
            ' becomes "7.50" in en-US.
            txt_costoHora.Text = String.Format("{0:C2}", t_obj_usuario.a_dbl_costoHora)
            txt_porcentajeComision.Text = String.Format("{0:F}", t_obj_usuario.a_dbl_porcentajeComision)

            If t_obj_usuario.a_bol_accesoActivo Then
                rbl_accesoActivo.SelectedValue = "1"
            Else
                rbl_accesoActivo.SelectedValue = "0"
            End If

            If t_obj_usuario.a_bol_cambiarClave Then
                rbl_cambiarClave.SelectedValue = "1"
            Else
                rbl_cambiarClave.SelectedValue = "0"
            End If

            If t_obj_usuario.a_bol_aplicaRecargo Then
                rbl_aplicaRecargo.SelectedValue = "1"
            Else
                rbl_aplicaRecargo.SelectedValue = "0"
            End If

            If t_obj_usuario.a_bol_sexo Then
                rbl_sexo.SelectedValue = "1"
            Else
                rbl_sexo.SelectedValue = "0"
            End If

            ' Because the id loaded here is always greater than 0, an editable record reaches
            ' Edicion only when a_bln_puedeEditar is True; otherwise it is shown read-only in
            ' Borrar.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear = True Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar = True Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Edicion
                Else
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Borrar
                End If
            Else
                Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Borrar
            End If
        End If
    End Sub


    ''' <summary>
    ''' Copies the form into a user object for the selected id (0 means new) and inserts or updates
    ''' it. It refuses duplicate logins and invalid jefe assignments, throws on a data-layer error,
    ''' and afterwards notifies the opener window and refreshes the control state.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim t_obj_usuario As New samm_datos.seg_usuario(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Dim t_int_menor As Integer
        Dim t_str_error As String = ""
        Dim t_int_idPerfilAnterior As Integer

        ' Keeps the value of a_int_id_usuario as loaded, before saving, so that a change seen
        ' after a successful update can be passed with its old value to s_editarContactosDelJefe.
        t_int_menor = t_obj_usuario.a_int_id_usuario
        t_obj_usuario.a_str_usuario = txt_usuario.Text

        lbl_mansajeError.Text = ""
        ' The duplicate check runs before anything is written. On a match only the message is
        ' shown and the method returns.
        If f_bol_existeLogin() Then
            lbl_mansajeError.Text = Resources.res_mensajes.existeLogin
            Return
        End If

        ' Stays 0 when no perfil is chosen, so the super administrator checks below treat the
        ' perfil as unchanged from nothing.
        t_int_idPerfilAnterior = 0

        ' -1 is the finder's "nothing selected" value. A field is overwritten only when something
        ' is selected, so an unselected finder keeps the stored id of an existing user.
        If bus_perfil.ValorSeleccionado <> -1 Then
            t_int_idPerfilAnterior = t_obj_usuario.a_int_id_perfil
            t_obj_usuario.a_int_id_perfil = bus_perfil.ValorSeleccionado
        End If
        If bus_cargo.ValorSeleccionado <> -1 Then
            t_obj_usuario.a_int_id_cargo = bus_cargo.ValorSeleccionado
        End If
        If bus_grupo.ValorSeleccionado <> -1 Then
            t_obj_usuario.a_int_id_grupo = bus_grupo.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            t_obj_usuario.a_int_id_zona = bus_zona.ValorSeleccionado
        End If

        t_obj_usuario.a_str_nombre = txt_nombre.Text
        t_obj_usuario.a_str_profesion = txt_profesion.Text
        t_obj_usuario.a_str_email = txt_email.Text
        t_obj_usuario.a_str_direccion = txt_direccion.Text
        t_obj_usuario.a_str_telefono = txt_telefono.Text
        ' Blank numeric boxes leave the stored values untouched. CDbl parses with the current
        ' culture, matching the separator allowed in s_inicializarControles.
        If txt_costoHora.Text <> "" Then
            t_obj_usuario.a_dbl_costoHora = CDbl(txt_costoHora.Text)
        End If
        If txt_porcentajeComision.Text <> "" Then
            t_obj_usuario.a_dbl_porcentajeComision = CDbl(txt_porcentajeComision.Text)
        End If
        ' Comparing with Nothing treats an empty selection as "", so unselected lists keep their
        ' stored values. CBool turns "1" into True and "0" into False.
        If rbl_accesoActivo.SelectedValue <> Nothing Then
            t_obj_usuario.a_bol_accesoActivo = CBool(rbl_accesoActivo.SelectedValue)
        End If
        If rbl_cambiarClave.SelectedValue <> Nothing Then
            t_obj_usuario.a_bol_cambiarClave = CBool(rbl_cambiarClave.SelectedValue)
        End If
        If rbl_aplicaRecargo.SelectedValue <> Nothing Then
            t_obj_usuario.a_bol_aplicaRecargo = CBool(rbl_aplicaRecargo.SelectedValue)
        End If
        If rbl_sexo.SelectedValue <> Nothing Then
            t_obj_usuario.a_bol_sexo = CBool(rbl_sexo.SelectedValue)
        End If

        If rbl_habilitado.SelectedValue <> Nothing Then
            t_obj_usuario.a_bol_habilitado = CBool(rbl_habilitado.SelectedValue)
        End If

        ' Nothing is saved unless the jefe relation between the user id and a_int_id_usuario is
        ' accepted; otherwise the branch at the end shows jefeInvalido.
        If samm_logica.Tecnico.f_bol_jefeValido(t_obj_usuario.a_int_id, t_obj_usuario.a_int_id_usuario) Then

            ' Decides whether the super administrator key is refreshed after saving. It stays True
            ' except when the perfil moves away from 1 while the company has exactly one super
            ' administrator. Example: previous perfil 1, new perfil 3 and a count of 1 gives
            ' False, and the key update is skipped while the record itself is still saved.
            Dim t_bol_ascendida As Boolean = True
            If t_int_idPerfilAnterior <> t_obj_usuario.a_int_id_perfil AndAlso t_int_idPerfilAnterior = 1 Then
                If Me.t_obj_usuario.f_int_numerodeSuperAdministradores(f_str_empresaActual("seg_usuario")) = 1 Then
                    t_bol_ascendida = False
                End If
            End If

            ' A selected id of 0 means insert, which also needs the licence and company. Any other
            ' id means update.
            If Me.a_int_idRegistroSeleccionado = 0 Then
                t_str_error = t_obj_usuario.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            Else
                t_str_error = t_obj_usuario.f_strActualizar(Nothing)

                If t_str_error = "" Then
                    ' Contacts are reassigned only after a successful update in which
                    ' a_int_id_usuario differs from the value read before saving.
                    If t_obj_usuario.a_int_id_usuario <> t_int_menor Then
                        samm_logica.Tercero.s_editarContactosDelJefe(t_obj_usuario.a_int_id, t_obj_usuario.a_int_id_usuario, t_int_menor, f_str_empresaActual("seg_usuario"), f_str_licencia(True), f_int_usuarioActual())
                    End If
                End If
            End If

            If t_str_error <> "" Then
                ' Throwing here stops imbGuardar_Click before it raises the grid event, and the
                ' error text follows the standard save-error message.
                Throw New Exception(Resources.res_mensajes.errorGuardar & t_str_error)
            Else
                If t_bol_ascendida Then
                    Dim t_obj_seguridad As New samm_logica.Seguridad
                    t_str_error = t_obj_licencia.f_str_actualizarKeySuperAdministrador(t_obj_usuario.a_int_id, t_obj_usuario.a_int_id_perfil, t_int_idPerfilAnterior, False, Val(f_str_licencia(True)))
                End If

                ' Storing the new id makes a further save on this form an update instead of a
                ' second insert.
                a_int_idRegistroSeleccionado = t_obj_usuario.a_int_id

                Dim t_str_nx As String = Request.QueryString("nx")
                ' nx must match ^[\w$]+$, that is letters, digits, underscore or $, before it is
                ' concatenated into the s_busquedaAvanzada_ function name. The opener then
                ' receives the new id and that callback name, and the popup closes. Without a
                ' valid nx the window just closes.
                If t_str_nx <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(t_str_nx, "^[\w$]+$") Then
                    CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & t_str_nx & "()');window.close()", False)
                Else
                    CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
                End If
                ' Reapplies the state styling; with the new id the login box becomes locked in
                ' Edicion.
                s_cambiarEstadoControles()

            End If
        Else
            t_str_error = f_str_textoDesdeArchivoRecurso("res_mensajes", "jefeInvalido")
            lbl_mansajeError.Text = t_str_error
        End If
    End Sub

    ''' <summary>
    ''' True when another user already has this login. The id&lt;&gt; clause excludes the record
    ''' being edited, so saving an unchanged login does not match itself, while a new record (id 0)
    ''' is compared with every user.
    ''' </summary>
    Private Function f_bol_existeLogin() As Boolean
        ' Single quotes are doubled to keep the literal intact, e.g. O'Neil becomes 'O''Neil'. The
        ' company restriction is added only when seg_usuario is configured as a multi-company
        ' table.
        Dim t_dtb_permisos As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios("usuario ='" & Replace(Me.txt_usuario.Text, "'", "''") & "' and id<>" & a_int_idRegistroSeleccionado, "", "id", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("seg_usuario"), f_str_empresaActual(), ""))
        If t_dtb_permisos.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds a WHERE fragment from every filled field. The "1=1" start lets each clause begin with
    ''' " and ", and an empty form returns just "1=1", which matches every row.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim t_str_filtro As String = "1=1"

        If txt_usuario.Text <> "" Then
            ' Text fields match anywhere in the column through LIKE '%value%', with single quotes
            ' doubled.
            t_str_filtro &= " and [usuario] like '%" & Replace(txt_usuario.Text, "'", "''") & "%'"
        End If
        If bus_perfil.ValorSeleccionado <> -1 Then
            t_str_filtro &= " and [id_perfil] =" & bus_perfil.ValorSeleccionado
        End If
        If bus_cargo.ValorSeleccionado <> -1 Then
            t_str_filtro &= " and [id_cargo] =" & bus_cargo.ValorSeleccionado
        End If
        If bus_grupo.ValorSeleccionado <> -1 Then
            t_str_filtro &= " and [id_grupo] =" & bus_grupo.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            t_str_filtro &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If
        If txt_nombre.Text <> "" Then
            t_str_filtro &= " and [nombre] like '%" & Replace(txt_nombre.Text, "'", "''") & "%'"
        End If
        If txt_profesion.Text <> "" Then
            t_str_filtro &= " and [profesion] like '%" & Replace(txt_profesion.Text, "'", "''") & "%'"
        End If
        If txt_email.Text <> "" Then
            t_str_filtro &= " and [email] like '%" & Replace(txt_email.Text, "'", "''") & "%'"
        End If
        If txt_direccion.Text <> "" Then
            t_str_filtro &= " and [direccion] like '%" & Replace(txt_direccion.Text, "'", "''") & "%'"
        End If
        If txt_telefono.Text <> "" Then
            t_str_filtro &= " and [telefono] like '%" & Replace(txt_telefono.Text, "'", "''") & "%'"
        End If

        ' Each numeric range uses the main box as the lower bound and the _bus box as the upper
        ' bound. Non-numeric input is ignored, and values are written with the invariant culture,
        ' e.g. "12,5" typed under a comma culture becomes ">= 12.5".
        If txt_costoHora.Text <> "" And IsNumeric(txt_costoHora.Text) Then
            t_str_filtro &= " and [costoHora] >= " & CDbl(txt_costoHora.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_costoHora_bus.Text <> "" And IsNumeric(txt_costoHora_bus.Text) Then
            t_str_filtro &= " and [costoHora] <= " & CDbl(txt_costoHora_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_porcentajeComision.Text <> "" And IsNumeric(txt_porcentajeComision.Text) Then
            t_str_filtro &= " and [porcentajeComision] >= " & CDbl(txt_porcentajeComision.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_porcentajeComision_bus.Text <> "" And IsNumeric(txt_porcentajeComision_bus.Text) Then
            t_str_filtro &= " and [porcentajeComision] <= " & CDbl(txt_porcentajeComision_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        ' Selected radio values ("1" or "0") go into the clause as they are; an empty selection
        ' adds nothing.
        If rbl_accesoActivo.SelectedValue <> "" Then
            t_str_filtro &= " and [accesoActivo] = " & rbl_accesoActivo.SelectedValue
        End If
        If rbl_cambiarClave.SelectedValue <> "" Then
            t_str_filtro &= " and [cambiarClave] = " & rbl_cambiarClave.SelectedValue
        End If
        If rbl_aplicaRecargo.SelectedValue <> "" Then
            t_str_filtro &= " and [aplicaRecargo] = " & rbl_aplicaRecargo.SelectedValue
        End If

        If rbl_sexo.SelectedValue <> "" Then
            t_str_filtro &= " and [sexo] = " & rbl_sexo.SelectedValue
        End If

        If rbl_habilitado.SelectedValue <> "" Then
            t_str_filtro &= " and [habilitado] = " & rbl_habilitado.SelectedValue
        End If


        Return t_str_filtro
    End Function

    ''' <summary>
    ''' Attaches the help bubble to every field. Text boxes show it on click or focus and hide
    ''' tbl_bocadillo on blur or keypress; finders receive the text through textoBocadillo. The help
    ''' text is embedded between single quotes in the generated JavaScript.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        ' Assigning onkeypress here replaces any earlier onkeypress on the same box, including the
        ' pulsaNumero handler set in s_inicializarControles for the cost and commission boxes.
        txt_usuario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_usuario & "')"
        txt_usuario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_usuario & "')"
        txt_usuario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_usuario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_perfil.textoBocadillo = Resources.res_campoAyuda.seg_usuario_id_perfil
        bus_cargo.textoBocadillo = Resources.res_campoAyuda.seg_usuario_id_cargo
        bus_grupo.textoBocadillo = Resources.res_campoAyuda.seg_usuario_id_grupo
        bus_zona.textoBocadillo = Resources.res_campoAyuda.seg_usuario_id_zona

        txt_nombre.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_nombre & "')"
        txt_nombre.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_nombre & "')"
        txt_nombre.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_nombre.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_profesion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_profesion & "')"
        txt_profesion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_profesion & "')"
        txt_profesion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_profesion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_email.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_email & "')"
        txt_email.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_email & "')"
        txt_email.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_direccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_direccion & "')"
        txt_direccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_direccion & "')"
        txt_direccion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_telefono.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_telefono & "')"
        txt_telefono.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_telefono & "')"
        txt_telefono.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_costoHora.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_costohora & "')"
        txt_costoHora.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_costohora & "')"
        txt_costoHora.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_costoHora.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_porcentajeComision.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_porcentajecomision & "')"
        txt_porcentajeComision.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_porcentajecomision & "')"
        txt_porcentajeComision.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_porcentajeComision.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_accesoActivo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_accesoactivo & "')"
        rbl_accesoActivo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_accesoactivo & "')"
        ' Radio lists detach the document mousedown handler while the pointer is over them so a
        ' click on an option does not close the bubble, and reattach ocultar_bocadillo when the
        ' pointer leaves.
        rbl_accesoActivo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_accesoActivo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_cambiarClave.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_cambiarclave & "')"
        rbl_cambiarClave.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_cambiarclave & "')"
        rbl_cambiarClave.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_cambiarClave.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_aplicaRecargo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_aplicarecargo & "')"
        rbl_aplicaRecargo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_aplicarecargo & "')"
        rbl_aplicaRecargo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_aplicaRecargo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_sexo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_sexo & "')"
        rbl_sexo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_sexo & "')"
        rbl_sexo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_sexo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_habilitado.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_usuario_habilitado") & "')"
        rbl_habilitado.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_usuario_habilitado") & "')"
        rbl_habilitado.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_habilitado.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    ''' <summary>
    ''' Only the click and focus handlers that open the bubble are blanked, together with the finder
    ''' texts. The hide handlers on blur, keypress and mouseover/mouseout stay attached.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_usuario.Attributes("onclick") = ""
        txt_usuario.Attributes("onfocus") = ""

        bus_perfil.textoBocadillo = ""
        bus_cargo.textoBocadillo = ""
        bus_grupo.textoBocadillo = ""
        bus_zona.textoBocadillo = ""

        txt_nombre.Attributes("onclick") = ""
        txt_nombre.Attributes("onfocus") = ""

        txt_profesion.Attributes("onclick") = ""
        txt_profesion.Attributes("onfocus") = ""

        txt_email.Attributes("onclick") = ""
        txt_email.Attributes("onfocus") = ""

        txt_direccion.Attributes("onclick") = ""
        txt_direccion.Attributes("onfocus") = ""

        txt_telefono.Attributes("onclick") = ""
        txt_telefono.Attributes("onfocus") = ""

        txt_costoHora.Attributes("onclick") = ""
        txt_costoHora.Attributes("onfocus") = ""

        txt_porcentajeComision.Attributes("onclick") = ""
        txt_porcentajeComision.Attributes("onfocus") = ""


        rbl_accesoActivo.Attributes("onclick") = ""
        rbl_accesoActivo.Attributes("onfocus") = ""

        rbl_cambiarClave.Attributes("onclick") = ""
        rbl_cambiarClave.Attributes("onfocus") = ""

        rbl_aplicaRecargo.Attributes("onclick") = ""
        rbl_aplicaRecargo.Attributes("onfocus") = ""

        rbl_sexo.Attributes("onclick") = ""
        rbl_sexo.Attributes("onfocus") = ""

        rbl_habilitado.Attributes("onclick") = ""
        rbl_habilitado.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Shows the "from/to" labels and the upper-bound boxes that f_str_obtenerFiltro reads for the
    ''' cost and commission ranges.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        lbl_costoHora_busDesde.Text = Resources.res_controles.desde
        lbl_costoHora_busA.Text = Resources.res_controles.a

        lbl_costoHora_busDesde.Visible = True
        lbl_costoHora_busA.Visible = True

        txt_costoHora_bus.Visible = True

        lbl_porcentajeComision_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeComision_busA.Text = Resources.res_controles.a

        lbl_porcentajeComision_busDesde.Visible = True
        lbl_porcentajeComision_busA.Visible = True

        txt_porcentajeComision_bus.Visible = True

    End Sub
    ''' <summary>
    ''' Hidden outside search, since these boxes serve only the range filter.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

        lbl_costoHora_busDesde.Visible = False
        lbl_costoHora_busA.Visible = False

        txt_costoHora_bus.Visible = False

        lbl_porcentajeComision_busDesde.Visible = False
        lbl_porcentajeComision_busA.Visible = False

        txt_porcentajeComision_bus.Visible = False

    End Sub

    ''' <summary>
    ''' Grupo is not made mandatory, unlike perfil, cargo and zona.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_cargo.a_str_grupoValidacion = "form"
        bus_cargo.a_bln_obligatorio = True
        bus_perfil.a_str_grupoValidacion = "form"
        bus_perfil.a_bln_obligatorio = True
        bus_zona.a_str_grupoValidacion = "form"
        bus_zona.a_bln_obligatorio = True
    End Sub

    ''' <summary>
    ''' Only the mandatory flags are dropped. The validation group set by s_controlesEdicion stays
    ''' in place.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_cargo.a_bln_obligatorio = False
        bus_perfil.a_bln_obligatorio = False
        bus_zona.a_bln_obligatorio = False
    End Sub

End Class
