' Runs a self-service account page with three tabs: password change, the user's own profile data,
' and preference reset. Tab links are built in Page_Init, and Page_Load binds the password tab on
' the first request. Page_Load also reads the API settings on every request, and those settings
' decide whether a save goes to a remote PATCH endpoint or is hashed and written locally. When the
' encryption-login file exists, the password fields are encrypted in the browser with RSA scripts,
' using a cached challenge string. After a successful change, Page_LoadComplete schedules a
' redirect to the site root.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports samm_logica

Imports samcore

Imports capadatos

Partial Class forms_general_cambiarClave
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' A new page instance is created on every request, so this starts as Nothing each time and
    ''' Page_Load fills it before any event handler uses it.
    ''' </summary>
    Private t_obj_criptografia As ICriptografia
    ''' <summary>
    ''' Filled on every load by s_obtenerConfiguracionApiBasic. When it stays empty,
    ''' btn_guardar_Click saves locally instead of calling the API.
    ''' </summary>
    Private t_str_url As String = ""
    Private t_str_token As String = ""
    Private t_str_nombreUsuario As String = ""

    ''' <summary>
    ''' Kept in ViewState so the id survives postbacks. Before it is set, CInt(Nothing) yields 0,
    ''' which the information tab treats as having no selected record.
    ''' </summary>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return CInt(ViewState("a_int_idRegistroSeleccionado"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If t_obj_criptografia Is Nothing Then t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia()

        ' The scripts are registered only on the first request. The application version is added
        ' as a query string so browsers fetch new copies when the version changes.
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "BigInt", "../../js/Seguridad/BigInt.js?" & samm_logica.Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Barrett", "../../js/Seguridad/Barrett.js?" & samm_logica.Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "RSA", "../../js/Seguridad/RSA.js?" & samm_logica.Aplicacion.f_str_version())
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Validacion", "../../js/Seguridad/Validacion.js?" & samm_logica.Aplicacion.f_str_version())

            s_enlazar("clave")
            Tabs.a_str_tabActivo = "clave"
        End If

        ' This runs on postbacks too, because Load comes before control events and the save
        ' handler needs these values.
        s_obtenerConfiguracionApiBasic(t_str_token, t_str_url, t_str_nombreUsuario)

        popup = popup1

        s_inicializarControlesEncripcion()

        ' And evaluates both operands, so the user record is loaded on every request even when the
        ' expiry parameter is not "1".
        If samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.claveExpiraDias.ToString, "seguridad", web.f_str_empresaActual) = "1" And New samm_datos.seg_usuario(web.f_int_usuarioActual, web.f_str_empresaActual).a_bol_cambiarClave Then
            lbl_claveIncorrecta.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "obligatoriaClave")
        End If
    End Sub

    ''' <summary>
    ''' Wraps the three fields in a one-element array. The caller strips the first and last
    ''' characters, so an indented "[\r\n  {...}\r\n]" becomes "\r\n  {...}\r\n", which is still a
    ''' valid JSON object.
    ''' </summary>
    Private Function f_str_json() As String
        Dim t_obj_jArray As New Newtonsoft.Json.Linq.JArray()

        Dim t_obj_jsonOBJ As New Newtonsoft.Json.Linq.JObject
        'campos propios
        t_obj_jsonOBJ.Add("claveAntigua", txt_claveAnterior.Text)
        t_obj_jsonOBJ.Add("claveNueva", txt_nuevaClave.Text)
        t_obj_jsonOBJ.Add("claveNuevaConfirmacion", txt_confirmarClave.Text)

        t_obj_jArray.Add(t_obj_jsonOBJ)

        Return t_obj_jArray.ToString
    End Function

    ''' <summary>
    ''' The tab LinkButtons are dynamic controls, so they must exist before ViewState and postback
    ''' events are processed, or their Tab command would never be raised.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        s_crearTabs()
    End Sub

    ''' <summary>
    ''' The save takes one of two paths, chosen by t_str_url: a local hash-and-update, or a PATCH
    ''' call to the API.
    ''' </summary>
    Protected Sub btn_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_guardar.Click
        If Page.IsValid Then ' Verifica que los controles asp validadores emitan un resultado satisfactorio
            If t_str_url = "" Then
                s_guardarClave()
            Else
                Dim ws As New samm_logica.samm_notificacion.WebServices("", "")
                Dim t_str_respuesta As String

                Dim t_str_json As String = f_str_json()

                t_str_respuesta = ""
                ' Selects this user's sessions whose value is not 'ok', newest id first, so
                ' Rows(0) is the most recent one.
                Dim t_dtt_res As DataTable = samm_datos.seg_sesion.f_dttseg_sesiones("sesion <> 'ok' and id_usuario_creo = " & web.f_int_usuarioActual, "id desc", "sesion", web.f_str_empresaActual)
                Dim t_str_auth As String = ""
                ' If such a session exists, the Basic credential is "token@cronograma:" plus that
                ' session value. Otherwise it is "token@cambioClave:" plus the configured token.
                ' Both are Base64-encoded with Encoding.Default.
                If t_dtt_res.Rows.Count > 0 Then
                    t_str_auth = "Basic " & System.Convert.ToBase64String(System.Text.Encoding.Default.GetBytes("token@cronograma:" & t_dtt_res.Rows(0)("sesion").ToString()))
                Else
                    t_str_auth = "Basic " & Miscelanea.f_str_stringToBase64("token@cambioClave:" & t_str_token, System.Text.Encoding.Default)
                End If
                ' The payload is sent without the surrounding array brackets; see f_str_json.
                t_str_respuesta = ws.f_str_consumirSAMMAPI("PATCH", "api/seg/cambiarClave", t_str_json.ToString.Substring(1, t_str_json.Length - 2), True, t_str_auth)

                If ws.m_bol_exitoso Then
                    Dim t_jObject As Newtonsoft.Json.Linq.JObject

                    t_jObject = Newtonsoft.Json.Linq.JObject.Parse(t_str_respuesta)

                    ' The API reports its own status in "respuesta", and only "200" clears the
                    ' input fields. Its "descripcion" is shown in both cases.
                    If t_jObject("respuesta").ToString = "200" Then
                        lbl_claveIncorrecta.Text = CStr(t_jObject("descripcion"))
                        s_limpiarControles()
                    Else
                        lbl_claveIncorrecta.Text = CStr(t_jObject("descripcion"))
                    End If
                Else
                    ' If the call itself fails, the raw response text is shown to the user.
                    lbl_claveIncorrecta.Text = t_str_respuesta
                End If
            End If

        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If Page.IsValid Then ' Verifica que los controles asp validadores emitan un resultado satisfactorio
            s_guardarFormulario()
        End If
    End Sub

    ''' <summary>
    ''' The tab control raises this event, and its active tab name picks the view to bind.
    ''' </summary>
    Protected Sub Tabs_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabs.Tab
        s_enlazar(CType(sender, samm_controles.tabs).a_str_tabActivo)
    End Sub

    '2012/06/10
    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
        'Se registra el script para redireccionar, solo despues que se carguen la paginas
        If Page.IsPostBack And lbl_claveIncorrecta.Text = Resources.res_mensajes.actualizacionSatisfactoria Then
            ' The redirect only happens when the label exactly matches the success message. The
            ' local path always sets that text, but the API path sets it only if the API's
            ' description is identical. The browser goes to the site root after 2000 ms.
            CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.setTimeout('redirectInicio()', 2000);" &
                             "function redirectInicio(){" &
                                 "location.href='" & web.f_str_sitioWeb & "';}", True)
        End If
    End Sub

    ''' <summary>
    ''' Removing "_pan_formulario" from the panel's ClientID leaves its naming-container prefix. The
    ''' prefix, the three field ids and the company's password regex go to the client validation
    ''' routine.
    ''' </summary>
    Private Sub s_inicializarControlesEncripcion()
        If t_obj_criptografia.f_bol_existeArchivoEncripcionLogin Then
            btn_guardar.OnClientClick = "validateFormChangePassword_1('" & pan_formulario.ClientID.Replace("_pan_formulario", "") & "','" & txt_claveAnterior.ClientID & "','" & txt_nuevaClave.ClientID & "','" & txt_confirmarClave.ClientID & "','" & samm_logica.Seguridad.f_str_expresionRegularClaveSegura(web.f_str_empresaActual) & "')" '2012/01/09
        End If
    End Sub

    ''' <summary>
    ''' Defines the tab order. The first tab reuses the page title as its text.
    ''' </summary>
    Private Sub s_crearTabs()
        s_crearLnk(lbl_titulo.Text, "clave")
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "misdatos"), "informacion")
        s_crearLnk(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "preferencias"), "preferencias")
    End Sub

    Private Sub s_crearLnk(ByVal p_str_texto As String, ByVal p_str_comando As String)
        Dim t_lnk_enlace As New LinkButton
        ' Tab switching must not be blocked by the password validators, so these links skip
        ' validation.
        t_lnk_enlace.CausesValidation = False
        t_lnk_enlace.ID = "lnk_" & p_str_comando
        t_lnk_enlace.Text = p_str_texto
        t_lnk_enlace.CommandName = "Tab"
        t_lnk_enlace.CommandArgument = p_str_comando
        t_lnk_enlace.Enabled = True
        If t_lnk_enlace.Enabled Then
            t_lnk_enlace.CssClass = "lnk_tab"
        Else
            t_lnk_enlace.CssClass = "lnk_tab_inhabilitado"
        End If
        Tabs.s_crearControlTab(t_lnk_enlace)
    End Sub

    ''' <summary>
    ''' View index 1 is the password form, 0 is profile information and 2 is preferences, which
    ''' needs no binding. An unknown command leaves the current view unchanged.
    ''' </summary>
    Private Sub s_enlazar(ByVal p_str_comando As String)
        Select Case p_str_comando
            Case "clave" '2016/03/02
                s_enlazarClave()
                mvw_modulos.ActiveViewIndex = 1
            Case "informacion"
                s_enlazarTABInformacion()
                mvw_modulos.ActiveViewIndex = 0
            Case "preferencias"
                mvw_modulos.ActiveViewIndex = 2
        End Select
    End Sub

    ''' <summary>
    ''' Builds the validator message from a base line plus one line for each required character
    ''' class. The parameters are compared as strings, so "1" adds the line while "0" or "" does
    ''' not.
    ''' </summary>
    Private Sub s_establecerMensajeError()
        Dim t_str_msjError As String = ""
        Dim t_obj_usuario As New samm_datos.seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)
        t_str_msjError = Resources.res_mensajes.contraseñaMalConstruida & "<br />"
        If samm_logica.Aplicacion.f_str_parametroGeneral("claveExigeMayusculas", "seguridad", t_obj_usuario.f_str_getEid) > "0" Then
            t_str_msjError = t_str_msjError & Resources.res_mensajes.contraseñaMayuscula & "<br />"
        End If
        If samm_logica.Aplicacion.f_str_parametroGeneral("claveExigeNumeros", "seguridad", t_obj_usuario.f_str_getEid) > "0" Then
            t_str_msjError = t_str_msjError & Resources.res_mensajes.contraseñaNumeros & "<br />"
        End If

        If samm_logica.Aplicacion.f_str_parametroGeneral("claveExigeSimbolos", "seguridad", t_obj_usuario.f_str_getEid) > "0" Then
            t_str_msjError = t_str_msjError & Resources.res_mensajes.contraseñaSimbolos
        End If
        revContrasenaSegura.ErrorMessage = t_str_msjError
    End Sub

    Private Sub s_enlazarClave()
        'Para los idiomas, se deben cargar las etiquetas de los archivos de recurso
        s_inicializarControles()
    End Sub

    ''' <summary>
    ''' Labels and validator messages come from resource files so that they follow the current
    ''' language.
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim v_obj_usuario As New samm_datos.seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)
        lbl_usuario.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_usuario")
        lbl_claveAnterior.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_seg", "contraseñaAnterior")
        lbl_nuevaClave.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_seg", "nuevaContraseña")
        lbl_confirmarClave.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_seg", "confirmarContraseña")
        rfv_claveAnterior.ErrorMessage = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "contraseñaVacia")
        rfv_nuevaClave.ErrorMessage = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "contraseñaVacia")
        cmv_confirmarClave.ErrorMessage = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "contraseñaDiferente")

        txt_usuario.Text = v_obj_usuario.a_str_usuario
        hpr_archivos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "archivosAdjuntos")
        ' Opens the attachments window for the seg_usuario table, filtered to the current user's
        ' id.
        hpr_archivos.NavigateUrl = "javascript:popup_ventanaNuevo('-','','','','&t=arc&tab=seg_usuario&id=" & web.f_int_usuarioActual() & "');"
        ' The strength regex depends on the user's company, as resolved through f_str_getEid.
        revContrasenaSegura.ValidationExpression = samm_logica.Seguridad.f_str_expresionRegularClaveSegura(New samm_datos.seg_usuario(web.f_int_usuarioActual, -1).f_str_getEid) '2012/01/09

        s_establecerMensajeError() '2012/01/20
    End Sub

    Private Sub s_guardarClave()
        Dim v_obj_usuario As New samm_datos.seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)

        Dim v_str_clave As String = ""
        Dim v_str_clave2 As String = ""
        Dim v_str_retorno As String = ""

        ' With the encryption file present, the passwords come from the posted "posx" field rather
        ' than the text boxes. A non-empty return is treated as an error message and ends the
        ' save.
        If t_obj_criptografia.f_bol_existeArchivoEncripcionLogin Then
            v_str_retorno = t_obj_criptografia.f_str_desencriptarLogin(v_str_clave, v_str_clave2, Request.Form("posx"))
            If v_str_retorno <> "" Then
                lbl_claveIncorrecta.Text = v_str_retorno
                s_limpiarControles()
                Exit Sub
            End If
        Else
            v_str_clave = txt_claveAnterior.Text
            v_str_clave2 = txt_nuevaClave.Text
        End If

        ' The old password is checked against the stored hash. On success the new password's hash
        ' is stored, the change date is set, and the forced-change flag is cleared, which stops
        ' Page_Load from showing the mandatory-change message.
        If t_obj_criptografia.f_bol_esIgualTextoHASH(v_str_clave, v_obj_usuario.a_str_clave) Then
            v_obj_usuario.a_str_clave = t_obj_criptografia.f_str_crearHASH(v_str_clave2)
            v_obj_usuario.a_dat_fechaUltimoCambioClave_fh = Now
            v_obj_usuario.a_bol_cambiarClave = False
            v_obj_usuario.f_strActualizar(Nothing)


            s_limpiarControles()
            ' Page_LoadComplete compares the label against this text before redirecting.
            lbl_claveIncorrecta.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "actualizacionSatisfactoria")
        Else

            lbl_claveIncorrecta.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "contraseñaIncorrecta")
        End If
        ' Every outcome after decryption leaves the password fields empty.
        s_limpiarControles()
    End Sub

    Private Sub s_limpiarControles()
        txt_claveAnterior.Text = ""
        txt_nuevaClave.Text = ""
        txt_confirmarClave.Text = ""
    End Sub


    Private Sub s_enlazarTABInformacion()
        s_inicializarControlesInformacion()
        s_enlazarInformacion()
    End Sub

    '2016/02/23
    Private Sub s_inicializarControlesInformacion()

        lbl_usuario_i.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_usuario")
        lbl_usuario_codigo.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_usuario_codigo")
        lbl_id_perfil.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_id_perfil")
        lbl_id_cargo.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_id_cargo")
        lbl_id_grupo.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_id_grupo")
        lbl_id_zona.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_id_zona")
        lbl_nombre.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_nombre")
        lbl_profesion.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_profesion")
        lbl_email.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_email")
        lbl_direccion.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_direccion")
        lbl_telefono.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_telefono")
        lbl_identificacion.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_identificacion")
        lbl_sexo.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_sexo")
        vlsFormulario.HeaderText = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "camposObligatorios")

        'Para los idiomas, se deben cargar las etiquetas de los archivos de recurso
        lbl_mansajeError.Text = ""

        txt_usuario_1.CssClass = "txt_formulario_blo"
        ' A positive id means a record has been bound, which locks the user-name box on the
        ' password tab.
        If a_int_idRegistroSeleccionado > 0 Then
            txt_usuario.Enabled = False
        Else
            txt_usuario.Enabled = True
        End If
        txt_usuario_codigo.CssClass = "txt_formulario_blo"
        txt_nombre.CssClass = "txt_formulario"
        txt_profesion.CssClass = "txt_formulario"
        txt_email.CssClass = "txt_formulario"
        txt_direccion.CssClass = "txt_formulario"
        txt_telefono.CssClass = "txt_formulario"
        rbl_sexo.CssClass = "rbl"
        lbl_mansajeError.Text = ""

        txt_identificacion.CssClass = "txt_formulario"

    End Sub

    '2016/02/23
    Public Sub s_enlazarInformacion()
        ' Stores the user's id in ViewState so that s_guardarFormulario updates the same record on
        ' a later postback.
        Dim v_obj_usuario As New samm_datos.seg_usuario(web.f_int_usuarioActual, web.f_int_usuarioActual)

        a_int_idRegistroSeleccionado = v_obj_usuario.a_int_id
        ' Profile, position, group and zone are shown by name, each looked up by its id from the
        ' user record.
        lbl_perfil.Text = New samm_datos.seg_perfil(v_obj_usuario.a_int_id_perfil, -1).a_str_perfil
        lbl_cargo.Text = New samm_datos.seg_cargo(v_obj_usuario.a_int_id_cargo, -1).a_str_cargo
        lbl_grupo.Text = New samm_datos.seg_grupo(v_obj_usuario.a_int_id_grupo, -1).a_str_grupo
        lbl_zona.Text = New samm_datos.gen_zona(v_obj_usuario.a_int_id_zona, -1).a_str_zona
        txt_usuario_1.Text = v_obj_usuario.a_str_usuario
        txt_usuario_codigo.Text = v_obj_usuario.a_str_usuario_codigo
        txt_nombre.Text = v_obj_usuario.a_str_nombre
        txt_profesion.Text = v_obj_usuario.a_str_profesion
        txt_email.Text = v_obj_usuario.a_str_email
        txt_direccion.Text = v_obj_usuario.a_str_direccion
        txt_telefono.Text = v_obj_usuario.a_str_telefono

        txt_identificacion.Text = v_obj_usuario.a_str_identificacion

        ' The Boolean is mapped to the radio values "1" and "0", which s_guardarFormulario
        ' converts back.
        If v_obj_usuario.a_bol_sexo Then 'Sexo
            rbl_sexo.SelectedValue = "1"
        Else
            rbl_sexo.SelectedValue = "0"
        End If
    End Sub

    '2016/02/23
    Sub s_guardarFormulario()
        ' The record id comes from ViewState, which s_enlazarInformacion sets when the information
        ' tab is bound.
        Dim v_obj_usuario As New samm_datos.seg_usuario(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim t_str_msg As String = ""
        v_obj_usuario.a_str_usuario_codigo = txt_usuario_codigo.Text
        lbl_mansajeError.Text = ""
        v_obj_usuario.a_str_nombre = txt_nombre.Text
        v_obj_usuario.a_str_profesion = txt_profesion.Text
        v_obj_usuario.a_str_email = txt_email.Text
        v_obj_usuario.a_str_direccion = txt_direccion.Text
        v_obj_usuario.a_str_telefono = txt_telefono.Text
        ' VB converts numeric strings to Boolean, so "1" becomes True and "0" becomes False.
        If rbl_sexo.SelectedValue <> Nothing Then
            v_obj_usuario.a_bol_sexo = CType(rbl_sexo.SelectedValue, Boolean)
        End If
        v_obj_usuario.a_str_identificacion = txt_identificacion.Text

        ' A non-empty message from the update is raised as an exception, prefixed with the generic
        ' save-error text.
        t_str_msg = v_obj_usuario.f_strActualizar(Nothing)
        If t_str_msg <> "" Then
            Throw New Exception(samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "errorGuardar") & t_str_msg)
        End If

    End Sub

    Protected Sub popup1_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popup1.aceptar
        Dim t_cmd_evento As CommandEventArgs = e
        ' Preferences are cleared only for the confirmed "eliminarPreferencias" command.
        If e IsNot Nothing AndAlso t_cmd_evento.CommandArgument = "eliminarPreferencias" And t_cmd_evento.CommandName = "aceptarConfirmar" Then
            Dim v_int_preferencia As Integer = 0
            ' Walks enu_preferencias from 0 upward, clearing each named preference. ToString on an
            ' undefined value returns the number itself, so IsNumeric stops the loop at the first
            ' gap. For example, with 0 to 4 defined, value 5 yields "5" and the loop ends.
            Dim v_str_preferencia As String = CType(v_int_preferencia, enu_preferencias).ToString
            Do While v_str_preferencia <> "" And Not IsNumeric(v_str_preferencia)
                web.s_guardarPreferencia(v_str_preferencia, "")
                v_int_preferencia = v_int_preferencia + 1
                v_str_preferencia = CType(v_int_preferencia, enu_preferencias).ToString
            Loop

            'Se eliminan las preferencias que no pertenecen al enumerador
            For Each v_datarow_tabla As DataRow In samm_datos.tablas.f_dtt_tablas(TriState.UseDefault).Rows
                ' Per-table sort preferences use the key "samm_orden(<tabla>)", one for each row
                ' of the tables list.
                web.s_guardarPreferencia("samm_orden(" & v_datarow_tabla("tabla").ToString & ")", "")
            Next

            web.s_guardarPreferencia("samm_menuReciente", "")
        End If
        ' The cached preferences are dropped and the page reloads for any popup acceptance, not
        ' only the delete confirmation.
        Page.Session("preferencias") = Nothing
        t_cmd_evento = Nothing

        System.Web.UI.ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType, "recargar", "javascript: window.open('../../forms/general/cambiarclave.aspx','_self');", True)
    End Sub

#Region "Encripcion"
    ''' <summary>
    ''' Protected so the page markup can supply the public RSA values to the client scripts.
    ''' </summary>
    Protected Function GetRSA_E() As String
        Return t_obj_criptografia.f_str_getRSA(enu_RSA.E)
    End Function

    Protected Function GetRSA_M() As String
        Return t_obj_criptografia.f_str_getRSA(enu_RSA.M)
    End Function

    Private Function GetRSA_D() As String
        Return t_obj_criptografia.f_str_getRSA(enu_RSA.D)
    End Function

    ''' <summary>
    ''' Reuses a posted challenge only while it is still in the cache, and creates a new one
    ''' otherwise. Returns "" when no encryption file exists, so no challenge is issued.
    ''' </summary>
    Protected Function GetChallenge() As String
        If t_obj_criptografia.f_bol_existeArchivoEncripcionLogin Then
            Dim challenge As String = Request.Form("challenge")
            If challenge = "" Then
                Return CreateChallengeString()
            Else

                Dim buffer As Byte() = CType(System.Web.HttpContext.Current.Cache(challenge), Byte())

                If buffer IsNot Nothing Then
                    Return challenge
                Else
                    Return CreateChallengeString()
                End If
            End If
        Else
            Return ""
        End If

    End Function

    Private Function CreateChallengeString() As String
        Dim challenge As String = ""
        ' New Byte(64) gives 65 bytes, because 64 is the upper bound.
        Dim buffer As Byte() = New Byte(64) {}
        t_obj_criptografia.s_createChallengeString(buffer, challenge)
        ' The challenge string is the cache key. The entry expires 20 minutes after creation, and
        ' access does not extend it.
        System.Web.HttpContext.Current.Cache.Insert(challenge, buffer, Nothing, DateTime.Now.AddMinutes(20), System.Web.Caching.Cache.NoSlidingExpiration)
        Return challenge
    End Function

    Private Sub RemoveChallengeString(ByVal challenge As String)
        System.Web.HttpContext.Current.Cache.Remove(challenge)
    End Sub
#End Region

End Class
