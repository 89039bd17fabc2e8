Imports samm_logica.Aplicacion
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica.samm_notificacion
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.Security
Imports samcore.Aplicacion
Imports samcore
Imports System.Configuration

Partial Public Class publica_login
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    'SE CREAN LOS OBJETOS DEL LOGIN
    Private t_obj_usuario As IUsuario
    ''' <summary>
    ''' Filled on every request by Page_Load, because each request gets a new page instance and
    ''' these fields start out as Nothing.
    ''' </summary>
    Private t_obj_licencia As ILicencia
    Private t_obj_criptografia As ICriptografia
    ''' <summary>
    ''' Handles the remember-password image button and shows whatever message the recovery routine
    ''' returns, whether it succeeded or failed.
    ''' </summary>
    Protected Sub lnkEnviar_Datos_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_recordar.Click
        lblMensajeLogin.Text = f_str_enviarRecordarContrasena(txtUsuario_Recordar.Text, txtEmail.Text)
    End Sub

    ''' <summary>
    ''' Obtains the three collaborators from their factories before anything else, because both the
    ''' encryption setup and the login action below use the cryptography object.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If t_obj_usuario Is Nothing Then
            t_obj_usuario = FabricaUsuario.f_obtenerUsuario
        End If
        If t_obj_licencia Is Nothing Then
            t_obj_licencia = FabricaLicencia.f_obj_obtenerLicencia()
        End If
        If t_obj_criptografia Is Nothing Then
            t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia()
        End If

        ' Appending the application version as a query string makes browsers fetch these scripts
        ' again after an upgrade. The four security scripts supply the client-side encryption that
        ' validateForm relies on.
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "BigInt", "../../js/Seguridad/BigInt.js?" & f_str_version)
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Barrett", "../../js/Seguridad/Barrett.js?" & f_str_version)
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "RSA", "../../js/Seguridad/RSA.js?" & f_str_version)
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "Validacion", "../../js/Seguridad/Validacion.js?" & f_str_version)

        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "MoverTabla_", "../../js/Interfaz/MoverTabla.js?" & f_str_version)
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "general_", "../../js/Interfaz/general.js?" & f_str_version)
        ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "cookies", "../../js/Interfaz/cookies.js?" & f_str_version)
        ' Labels, the company list, the session table and the frame header are set only on the
        ' first GET. Postbacks keep their values through view state.
        If Not IsPostBack Then
            'Crea la tabla Recordar para que funcione la paginacionXArreglos, tabla vacia
            Dim _dtt_Recordar As New DataTable
            ' The empty table has only the column layout, under the session key "Recordar", so
            ' later paging code finds a table with the expected columns.
            _dtt_Recordar.Columns.Add("pagina")
            _dtt_Recordar.Columns.Add("comentario")
            Session.Item("Recordar") = _dtt_Recordar
            s_inicializarcontroles()
            Response.AddHeader("X-Frame-Options", "deny")
        End If
        ' Runs on postbacks too, so the client-side submit hook is attached on every render of the
        ' login button.
        s_inicializarControlesEncripcion()
    End Sub

    Private Sub s_inicializarControlesEncripcion()
        ' Uses the same condition as s_accionIngresar. Over plain HTTP, when the login encryption
        ' file exists, the form is encrypted in the browser, and the server then expects it in the
        ' posted "posx" field.
        If Request.IsSecureConnection = False And t_obj_criptografia.f_bol_existeArchivoEncripcionLogin Then
            btnIngresar.OnClientClick = "validateForm('" & form1.ClientID & "');"
        End If
    End Sub

    Protected Sub btnIngresar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnIngresar.Click
        s_accionIngresar()
    End Sub
    ''' <summary>
    ''' Authenticates the posted credentials, fills session entries used by other sites and
    ''' redirects. The password box is cleared only when no redirect happened, because
    ''' Response.Redirect ends the request.
    ''' </summary>
    Private Sub s_accionIngresar()
        Dim l_str_contraseniaDEC As String = ""
        Dim l_str_usuario As String = ""
        Dim l_str_mensaje As String = ""
        ' An empty value for this parameter means no "urlMVC" script is stored on success.
        Dim l_str_urlMVC As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.BuzonMNVC.ToString, "otros", f_str_empresaActual)

        ' On the encrypted path the user name and password variables go in empty and are used
        ' afterwards as the credentials. A non-empty returned message skips validation entirely
        ' and is shown to the user.
        If Request.IsSecureConnection = False And t_obj_criptografia.f_bol_existeArchivoEncripcionLogin Then
            l_str_mensaje = t_obj_criptografia.f_str_desencriptarLogin(l_str_usuario, l_str_contraseniaDEC, Request.Form("posx"))
        Else
            l_str_usuario = txtUsuario.Text
            l_str_contraseniaDEC = txtContrasenia.Text
        End If
        ' Runs on every attempt, before validation and even when decryption reported an error.
        s_cerrarSesioneshuerfanas()
        If l_str_mensaje = "" Then
            'Se verifica que no existan sesiones del mismo usuario con exactamente el mismo ID de sesión
            'Esto pasaba con los usuarios de tipo afiliados quienes no cambiaban el ID de sesión cuando se relogueo su usuario
            Dim t_est_datosAutenticacion As est_VariablesAutenticacion = t_obj_usuario.f_est_validarUsuario(l_str_usuario, l_str_contraseniaDEC, IIf(drpEmpresa.SelectedValue = "", f_str_EmpresaPorDefecto, drpEmpresa.SelectedValue), Session.SessionID)
            If Not t_est_datosAutenticacion.bln_autenticado Then
                If t_est_datosAutenticacion.str_mensaje <> String.Empty Then
                    lblMensajeLogin.Text = t_est_datosAutenticacion.str_mensaje
                End If
                ' A failed login takes one of three outcomes: with the licence inactive, the
                ' message is only logged. With an active session, the user still gets a ticket and
                ' is redirected. In any other case the user stays on the page with the message.
                If Not t_est_datosAutenticacion.bln_licenciaActiva Then
                    s_registarEnServidorLocal(t_est_datosAutenticacion.str_mensaje)
                ElseIf t_est_datosAutenticacion.bln_sesionActiva Then
                    s_crearTicket(t_est_datosAutenticacion, drpEmpresa.SelectedValue)
                    s_redireccionar(t_est_datosAutenticacion)
                End If
            Else
                ' The token is Base64 of "user:password" in the default encoding. For example,
                ' "ana" and "x1" become "ana:x1", then "YW5hOngx". s_redireccionar later stores it
                ' in the session as "token".
                t_est_datosAutenticacion.str_mensaje = Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(l_str_usuario & ":" & l_str_contraseniaDEC))
                If Not String.IsNullOrEmpty(l_str_urlMVC) Then
                    Session.Add("urlMVC", "window.open('" & l_str_urlMVC & "/Login/AutenticacionXToken?aut=" & t_obj_criptografia.f_str_encriptarAutenticacion(l_str_usuario, l_str_contraseniaDEC, "", t_obj_licencia.f_str_obtenerLicencia(False)) & "','','scrollbars=1,status=0,toolbar=0,resizable=1,menubar=0,width=10px,height=10px');")
                End If
                ' Looks for an active report functionality (type 3, control 'rep_indicador') whose
                ' URL is set for the user's profile. Only the first row found is used.
                Dim l_dtt_listadoFuncionalidades As DataTable = samm_datos.seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("gui_funcionalidad_id_tipoFuncionalidad=3 and gui_funcionalidad_nombreControl='rep_indicador' and id_perfil = " & t_est_datosAutenticacion.int_id_perfil & " and (perfil_funcionalidad <> '' and perfil_funcionalidad is not null) and active = 1", "", "id,perfil_funcionalidad as URLreporte,id_perfil, seg_perfil_perfil, active", "")
                If l_dtt_listadoFuncionalidades.Rows.Count > 0 Then
                    ' The user name and password are escaped with EscapeDataString so characters
                    ' such as & or = can't break the query string in the generated script.
                    Session.Add("authREP", "consumirWSRest('" & l_dtt_listadoFuncionalidades.Rows(0)("URLreporte") & "/forms/publica//mirezo.aspx?u=" & Uri.EscapeDataString(l_str_usuario) & "&p=" & Uri.EscapeDataString(l_str_contraseniaDEC) & "', 'GET', '', false);")
                    Session.Add("urlREP", l_dtt_listadoFuncionalidades.Rows(0)("URLreporte"))
                ElseIf Session.Item("urlREP") IsNot Nothing AndAlso Not String.IsNullOrEmpty(Session.Item("urlREP")) Then
                    Session.Item("urlREP") = Nothing
                End If
                ' When bln_maxUsuarios is set, nothing is stored and no redirect happens, so the
                ' page re-renders with the password box cleared.
                If Not t_est_datosAutenticacion.bln_maxUsuarios Then
                    ' The credentials are joined with "|||" and encrypted with the licence value
                    ' as the key.
                    Session.Add("dataAuth", t_obj_criptografia.f_str_encriptar(l_str_usuario & "|||" & l_str_contraseniaDEC, t_obj_licencia.f_str_obtenerLicencia(False)))
                    s_crearTicket(t_est_datosAutenticacion, drpEmpresa.SelectedValue)
                    f_str_ApiCredenciales(l_str_usuario, l_str_contraseniaDEC)
                    s_redireccionar(t_est_datosAutenticacion)
                End If
            End If
        Else
            lblMensajeLogin.Text = l_str_mensaje
        End If
        txtContrasenia.Text = ""
    End Sub
    ''' <summary>
    ''' Order matters. Session entries are written first, then exactly one redirect target is chosen
    ''' in priority order: the configured default report, the forced password change, a local
    ''' ReturnUrl, then the user's start-page preference.
    ''' </summary>
    Private Sub s_redireccionar(ByVal t_est_datosAutenticacion As est_VariablesAutenticacion)
        ' On a successful login this holds the Base64 credential token. On the
        ' failed-login-with-active-session path it holds the validation message instead.
        System.Web.HttpContext.Current.Session.Item("token") = t_est_datosAutenticacion.str_mensaje
        ' Functionality 1 with a URL for the profile marks an associated site. Its login script
        ' passes along the posted "posx" value and this session's ID.
        Dim l_dtt_listadoFuncionalidades As DataTable = samm_datos.seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_funcionalidad=1 and id_perfil = " & t_est_datosAutenticacion.int_id_perfil & " and (perfil_funcionalidad <> '' and perfil_funcionalidad is not null) and active = 1", "", "id,perfil_funcionalidad as URLreporte,id_perfil, seg_perfil_perfil, active", "")
        Dim l_str_urlSite As String = ""
        If l_dtt_listadoFuncionalidades.Rows.Count > 0 Then
            Session.Add("authSite", "consumirWSRest('" & l_dtt_listadoFuncionalidades.Rows(0)("URLreporte") & "/servicios/json/serv/Login.aspx?aut=" & Request.Form("posx") & "&s=" & Session.SessionID & "', 'GET', '', false);")
            Session.Add("urlSite", l_dtt_listadoFuncionalidades.Rows(0)("URLreporte"))
            l_str_urlSite = l_dtt_listadoFuncionalidades.Rows(0)("URLreporte")
        ElseIf Session.Item("urlSite") IsNot Nothing AndAlso Not String.IsNullOrEmpty(Session.Item("urlSite")) Then
            Session.Item("urlSite") = Nothing
        End If
        Dim l_str_reporte As String = ConfigurationManager.AppSettings("reportePredeterminado")
        If Not String.IsNullOrEmpty(l_str_reporte) Then
            Response.Redirect("../" & l_str_reporte)
        ElseIf t_est_datosAutenticacion.bln_cambiarClave Then
            Response.Redirect("../general/cambiarclave.aspx")
        ElseIf f_bol_esUrlLocal(Request.QueryString("ReturnUrl")) Then
            Response.Redirect(Request.QueryString("ReturnUrl"))
        ElseIf f_str_leerPreferencia(enu_preferencias.pagInicioUsuario.ToString) <> "" Then
            If f_str_leerPreferencia(enu_preferencias.pagInicioUsuario.ToString) = "1" Then 'Redirige al menú principal
                Response.Redirect("../../")
            End If
            If f_str_leerPreferencia(enu_preferencias.pagInicioUsuario.ToString) = "2" Then 'Redirige a Transaciones
                Response.Redirect("../doc/documentoComentario.aspx")
            End If
        Else
            Response.Redirect("../../")
        End If
    End Sub
    Private Function f_bol_esUrlLocal(ByVal p_str_url As String) As Boolean
        If String.IsNullOrEmpty(p_str_url) Then Return False
        If p_str_url <> p_str_url.Trim() OrElse p_str_url.Contains("\") Then Return False
        For Each l_chr As Char In p_str_url
            If Char.IsControl(l_chr) Then Return False
        Next
        If p_str_url.StartsWith("//") Then Return False
        Dim l_uri As Uri = Nothing
        Return Uri.TryCreate(p_str_url, UriKind.Relative, l_uri)
    End Function
    ''' <summary>
    ''' Appends a link to the version details plus the database version from the "versionbd"
    ''' parameter to the footer label.
    ''' </summary>
    Private Sub s_linkDetalleVersion()
        Dim obj_webSrv As New ws_samm
        Dim str_version As String = f_str_version()
        lblPie.Text = lblPie.Text & "<br/>ver. <a target='_block' href='" & obj_webSrv.f_str_linkDetalleVersion(str_version) & "'>" & str_version & "</a> [" & f_str_parametroGeneral("versionbd", "general", f_str_empresaActual("gen_config")) & "]" _
                        & f_str_textoDesdeArchivoRecurso("res_etiquetas", "version")
    End Sub
    ''' <summary>
    ''' Writes to one file per day, named "ws" plus the year, two-digit month and two-digit day;
    ''' month 3 and day 5 give "…0305.txt". The True argument appends, so repeated failures on the
    ''' same day accumulate in the same file.
    ''' </summary>
    Private Sub s_registarEnServidorLocal(ByVal p_str_mensaje As String)
        Dim l_str_archivoLog As String = Server.MapPath("../../plantillas/logs/ws" & Now.Year & Format(Now.Month, "00") & Format(Now.Day, "00") & ".txt")
        Dim l_stramEtapaOutput As StreamWriter = New StreamWriter(l_str_archivoLog, True)
        l_stramEtapaOutput.WriteLine("ERROR en llamado a ws:  " & vbCrLf & p_str_mensaje & vbCrLf)
        l_stramEtapaOutput.WriteLine(ControlChars.CrLf)
        l_stramEtapaOutput.Close()
    End Sub
    ''' <summary>
    ''' Called only on the first GET. It sets localized captions, fills the company selector and
    ''' wires the client-side switching between the login and recovery panels.
    ''' </summary>
    Public Sub s_inicializarcontroles()
        Dim apl_samm As New samm_logica.Aplicacion
        txtUsuario.Focus()
        'Cargar imagen del login
        imgLogin.Width = New System.Web.UI.WebControls.Unit(614)
        imgLogin.Height = New System.Web.UI.WebControls.Unit(152)
        imgLogin.ImageUrl = "~/servicios/img/samm.aspx?k=1"
        'Etiquetas usuario y contraseña
        lbl_Usuario.Text = f_str_textoRecurso("res_metadata", "seg_usuario_usuario") & ": "
        lbl_usuario1.Text = f_str_textoRecurso("res_metadata", "seg_usuario_usuario") & ": "
        lbl_empresa.Text = f_str_textoRecurso("res_metadata", "gen_empresa_empresa") & ": "
        lbl_email.Text = f_str_textoRecurso("res_metadata", "ter_contacto_email") & ": "
        lnk_volverIntentar.Text = f_str_textoRecurso("res_controles", "seguirIntentando")

        lnkRecordarContrasena.Text = f_str_textoRecurso("res_controles", "recordarContraseña")

        lbl_clave.Text = f_str_textoRecurso("res_metadata", "seg_usuario_clave") & ": "

        'Mensajes
        vlsRecordar.HeaderText = f_str_textoRecurso("res_mensajes", "camposObligatorios")
        vls_login.HeaderText = f_str_textoRecurso("res_mensajes", "camposObligatorios")
        revEmail.ErrorMessage = f_str_textoRecurso("res_mensajes", "formatoCorreoIncorrecto")

        ' A multi-company installation binds the drop-down to the "empresa" text and "codigo"
        ' value. Otherwise exactly one company is required, and zero or several disable the login
        ' button.
        If apl_samm.f_bol_instalacionMultiempresa Then
            drpEmpresa.Visible = True
            lbl_unaEmpresa.Visible = False
            With drpEmpresa
                .DataSource = apl_samm.f_dtt_listadoEmpresas("")
                .DataTextField = "empresa"
                .DataValueField = "codigo"
                .DataBind()
            End With
        Else
            drpEmpresa.Visible = False
            lbl_unaEmpresa.Visible = True
            If apl_samm.f_dtt_listadoEmpresas("").Count = 1 Then
                lbl_unaEmpresa.Text = apl_samm.f_dtt_listadoEmpresas("")(0).Item("empresa")
            Else
                lbl_unaEmpresa.Text = "$No hay empresas configuradas en esta base de datos"
                btnIngresar.Enabled = False
            End If
        End If

        'Opciones de recuperar contraseña o ingresar
        lnk_volverIntentar.OnClientClick = "document.getElementById('" & pnl_login.ClientID & "').style.display='';"
        lnk_volverIntentar.OnClientClick &= "document.getElementById('" & pnl_recordarContrasena.ClientID & "').style.display='none';"
        lnk_volverIntentar.OnClientClick &= "document.getElementById('" & txtUsuario.ClientID & "').focus();"
        lnk_volverIntentar.OnClientClick &= "return false;"

        lnkRecordarContrasena.OnClientClick = "document.getElementById('" & pnl_login.ClientID & "').style.display='none';"
        lnkRecordarContrasena.OnClientClick &= "document.getElementById('" & pnl_recordarContrasena.ClientID & "').style.display='';"
        lnkRecordarContrasena.OnClientClick &= "document.getElementById('" & txtUsuario_Recordar.ClientID & "').focus();"
        lnkRecordarContrasena.OnClientClick &= "return false;"

        s_linkDetalleVersion()

        'CARGAR MENSAJE AVISO DE COOKIES
        Dim l_str_mensajeHTML As String = f_obtenerHTMLAvisoCookies()

        ' A notice made only of spaces or null characters counts as empty, which hides the cookie
        ' container and skips the startup script.
        If l_str_mensajeHTML.Trim(" "c, ControlChars.NullChar).Length = 0 Then
            cookies.Visible = False
        Else
            ScriptManager.RegisterStartupScript(Me.Page, Page.GetType(), "avisoCookies", "checkUtilizarCookies();", True)
            cookies.InnerHtml = l_str_mensajeHTML
            cookies.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Resets a password only when a user row matches both the user name and the email, with each
    ''' value passed through f_str_AsegurarSQL before being placed in the filter. With no match, the
    ''' generic failure text comes back without detail.
    ''' </summary>
    Public Function f_str_enviarRecordarContrasena(ByVal p_str_usuario As String, ByVal p_str_correo As String) As String
        Dim t_str_resultado As String = ""
        Dim l_obj_correo As New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, f_str_empresaActual)
        Dim l_dtt_datos As DataTable = seg_usuario.f_dttseg_usuarios("usuario='" & samm_logica.Seguridad.f_str_AsegurarSQL(p_str_usuario, False, enu_tipoConsulta.filtro) & "' AND email='" & samm_logica.Seguridad.f_str_AsegurarSQL(p_str_correo, False, enu_tipoConsulta.filtro) & "'", "", "", "")
        If l_dtt_datos.Rows.Count > 0 Then
            Dim l_obj_correoEnviar As New System.Net.Mail.MailMessage
            Dim l_obj_correoContenido As New CorreoModel
            Dim l_obj_usuario As New seg_usuario(l_dtt_datos.Rows(0).Item("id"), 0)

            l_obj_correoContenido.m_strV_destinatarios.Add(p_str_correo)
            l_obj_correoEnviar.From = New System.Net.Mail.MailAddress(samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.Correo.ToString, "otros", f_str_empresaActual()))
            l_obj_correoEnviar.To.Add(p_str_correo)
            l_obj_correoEnviar.Bcc.Add(f_str_correoSoporte)
            l_obj_correoEnviar.Subject = f_str_textoRecurso("res_controles", "recordarContraseña")
            l_obj_correoEnviar.IsBodyHtml = True
            ' The new 7-character password is sent in clear in the mail, while only its hash is
            ' stored.
            Dim l_str_claveNueva As String = samm_logica.Seguridad.f_str_GenerarClave(7)
            Dim l_str_claveNueva_HASH As String = t_obj_criptografia.f_str_crearHASH(l_str_claveNueva)
            t_str_resultado = l_obj_correo.f_str_enviarEMail(l_obj_correoContenido, Resources.res_plantillaMail.cuerpo_recordarClave, {p_str_usuario, l_str_claveNueva}, l_obj_usuario.a_int_id)
            ' An empty result from sending counts as success. The stored password and the
            ' change-on-next-login flag are updated only then, so a failed send leaves the old
            ' password working.
            If t_str_resultado = "" Then
                l_obj_usuario.a_str_clave = l_str_claveNueva_HASH
                l_obj_usuario.a_bol_cambiarClave = True
                t_str_resultado = l_obj_usuario.f_strActualizar(Nothing)
                If t_str_resultado = "" Then
                    t_str_resultado = f_str_textoRecurso("res_mensajes", "envioCorreo")
                Else
                    t_str_resultado = f_str_textoRecurso("res_mensajes", "noEnvioCorreo") & ": " & t_str_resultado
                End If
            Else
                t_str_resultado = f_str_textoRecurso("res_mensajes", "noEnvioCorreo") & ": " & t_str_resultado
            End If
        Else
            t_str_resultado = f_str_textoRecurso("res_mensajes", "noEnvioCorreo")
        End If
        Return t_str_resultado
    End Function
    'FUNCIONES PROPIAS DEL LOGIN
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
    ''' Without the encryption file no challenge is issued. Otherwise a posted challenge is reused
    ''' while its cache entry lives, and a new one is created when it is missing or has expired.
    ''' </summary>
    Protected Function GetChallenge() As String
        If t_obj_criptografia.f_bol_existeArchivoEncripcionLogin Then
            ' Obtener el valor anterior del challenge
            Dim l_str_challenge As String = Request.Form("challenge")
            ' Si es la primera vez, generar uno nuevo
            If l_str_challenge = "" Then
                Return CreateChallengeString()
            Else
                ' Comprobar en la caché si no ha caducado
                Dim l_byte_randomBlock() As Byte = System.Web.HttpContext.Current.Cache(l_str_challenge)
                If l_byte_randomBlock Is Nothing Then
                    Return CreateChallengeString()
                Else
                    Return l_str_challenge
                End If
            End If
        Else
            Return ""
        End If
    End Function

    Private Function CreateChallengeString() As String
        ' VB array bounds are inclusive, so this block has 65 bytes (0 to 64).
        Dim l_byte_randomBlock(64) As Byte
        Dim l_str_challengeRandom As String = ""

        ' Obtener un string random para usar como challenge
        ' y poner en el campo hidden
        t_obj_criptografia.s_createChallengeString(l_byte_randomBlock, l_str_challengeRandom)

        ' Almacén en caché para guardar temporalmente el random block
        ' que será la clave del challenge
        System.Web.HttpContext.Current.Cache.Insert(l_str_challengeRandom, l_byte_randomBlock, Nothing, DateTime.Now.AddMinutes(20), System.Web.Caching.Cache.NoSlidingExpiration)
        ' The challenge string is the cache key and the random block is the value. The entry has a
        ' fixed 20-minute absolute expiry, so GetChallenge replaces any challenge older than that.
        Return l_str_challengeRandom
    End Function

    Private Sub RemoveChallengeString(ByVal challenge As String)
        System.Web.HttpContext.Current.Cache.Remove(challenge)
    End Sub
    ''' <summary>
    ''' The config value "textoAvisoCookies" is treated as a file path and its whole text is
    ''' returned. Any exception, such as no config row or an unreadable file, yields an empty
    ''' string, which hides the notice.
    ''' </summary>
    Public Function f_obtenerHTMLAvisoCookies() As String
        Dim l_str_contenido As String = ""
        Dim l_str_retorno As String = ""
        Try
            Dim l_str_ruta As String = gen_config.f_dttgen_configes("config = 'textoAvisoCookies' and modulo = 'general'", "", "valor", f_str_empresaActual).Rows(0).Item(0)
            l_str_contenido = My.Computer.FileSystem.ReadAllText(l_str_ruta)
            Return l_str_contenido
        Catch ex As Exception
            Return l_str_retorno
        End Try
    End Function
End Class
