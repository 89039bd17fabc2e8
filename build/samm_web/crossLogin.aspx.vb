Imports System.Web.Services
Imports samcore
Imports samm
Imports capadatos.samm_datos
Imports System.Data
Imports System.Net.Mail
Imports samm_logica.samm_notificacion
Imports samm_logica

Partial Public Class forms_publica_crossLogin
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' These fields are Shared, so they are held once per application domain rather than once per
    ''' request. After Page_Load or the web method sets one, every later request and page instance
    ''' reuses it; the null checks further down skip creation once a field is set.
    ''' </summary>
    Private Shared t_obj_usuario As IUsuario
    Private Shared t_obj_licencia As ILicencia
    Private Shared t_obj_criptografia As ICriptografia

    ''' <summary>
    ''' Resolves the text against the current request URL, so a relative value such as "home.aspx"
    ''' becomes an absolute URL on the same host. An absolute value is kept as is. The result is
    ''' accepted only when its scheme is http or https. Null or empty text, unparseable text, and
    ''' schemes such as mailto: or ftp: all return False.
    ''' </summary>
    Private Function f_bln_callbackValido(ByVal p_str_url As String) As Boolean
        Dim l_uri As Uri = Nothing
        If String.IsNullOrEmpty(p_str_url) Then Return False
        If Not Uri.TryCreate(Request.Url, p_str_url, l_uri) Then Return False
        Return l_uri.Scheme = Uri.UriSchemeHttp OrElse l_uri.Scheme = Uri.UriSchemeHttps
    End Function

    ''' <summary>
    ''' Validates the credentials through a newly obtained user object rather than the Shared field.
    ''' On success it creates the forms ticket, and if txt_urlCallback holds a valid callback, it
    ''' registers script that moves the parent window to that callback with the session data in its
    ''' query string.
    ''' </summary>
    Private Sub s_authenticateUser(ByVal login As String, ByVal pass As String, ByVal url As String)
        Dim l_obj_usuario As IUsuario
        Dim l_obj_vba As est_VariablesAutenticacion
        l_obj_usuario = FabricaUsuario.f_obtenerUsuario()
        ' The literal "01" and the current session id are passed to validation, and the same "01"
        ' is passed to s_crearTicket on success.
        l_obj_vba = l_obj_usuario.f_est_validarUsuario(login, pass, "01", Session.SessionID)

        If l_obj_vba.bln_autenticado Then
            samm_web.web.s_crearTicket(l_obj_vba, "01")
            If f_bln_callbackValido(txt_urlCallback.Text) Then
                System.Web.UI.ScriptManager.RegisterStartupScript(Me, GetType(String), "script", "<script type=text/javascript>if(parent==top){window.parent.location.href = '" & System.Web.HttpUtility.JavaScriptStringEncode(txt_urlCallback.Text) & "' + '?s=" & System.Web.HttpUtility.JavaScriptStringEncode(Session.SessionID) & "&l=" & l_obj_vba.int_id_usuario & "&auth=" & System.Web.HttpUtility.JavaScriptStringEncode(Request.Cookies(".ASPXAUTH").Value) & "';}</script>", False)
            End If
        Else
            ' On failure, the validator's message is shown, and no ticket or script is produced.
            lbl_mensaje.Text = l_obj_vba.str_mensaje
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This runs only on the first request. On postbacks, txt_urlCallback keeps the callback
        ' from the posted form.
        If Not Page.IsPostBack Then
            ' When s is the literal text "undefined", a valid callback is stored for use after
            ' login. Any other value, including a missing s, sends the parent to the callback
            ' immediately, provided it is valid.
            If Request.QueryString("s") = "undefined" Then
                If f_bln_callbackValido(Request.QueryString("callback")) Then
                    txt_urlCallback.Text = Request.QueryString("callback")
                End If
            ElseIf f_bln_callbackValido(Request.QueryString("callback")) Then
                System.Web.UI.ScriptManager.RegisterStartupScript(Me, GetType(String), "script", "<script type=text/javascript>if(parent==top) {window.parent.location.href = '" + System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("callback")) + "';}</script>", False)
            End If

            ' These lazily fill the Shared fields. The web method below repeats the check for
            ' t_obj_criptografia because, being Shared, it can run without this page's Load event.
            If t_obj_usuario Is Nothing Then
                t_obj_usuario = FabricaUsuario.f_obtenerUsuario()
            End If

            If t_obj_licencia Is Nothing Then
                t_obj_licencia = FabricaLicencia.f_obj_obtenerLicencia
            End If

            If t_obj_criptografia Is Nothing Then
                t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia
            End If

        End If
    End Sub

    ''' <summary>
    ''' Finds a user whose username and email both match. It mails that user a new 7-character
    ''' password, then stores the password's hash and sets the must-change flag. It returns
    ''' localized text in every case: the "noEnvioCorreo" text when no user matches, "noEnvioCorreo:
    ''' &lt;error&gt;" when mailing or saving fails, and the "envioCorreo" text when everything
    ''' succeeds.
    ''' </summary>
    <WebMethod()>
    Public Shared Function f_str_enviarRecordarContrasena(ByVal p_str_usuario As String, ByVal p_str_correo As String) As String
        Dim l_obj_correo As New Correo(samm_logica.Aplicacion.f_str_sitioWeb(), web.f_str_empresaActual())
        Dim l_dtt_usuario As DataTable
        Dim l_strA_mensaje As String = ""

        ' Each value passes through Seguridad.f_str_AsegurarSQL before it is placed between quotes
        ' in the filter.
        l_dtt_usuario = seg_usuario.f_dttseg_usuarios("usuario='" & Seguridad.f_str_AsegurarSQL(p_str_usuario, False, enu_tipoConsulta.operadoresAritmeticos) & "' AND email='" & Seguridad.f_str_AsegurarSQL(p_str_correo, False, enu_tipoConsulta.operadoresAritmeticos) & "'", "", "", "")

        'verificar si el correo/usuario existe
        If l_dtt_usuario.Rows.Count > 0 Then
            Dim l_correo As MailMessage = New MailMessage()
            Dim l_objCorreo As New samm_logica.CorreoModel
            ' Only the first matching row is used. The user is reloaded by id, so the recipient
            ' address comes from the stored record rather than from the typed email.
            Dim l_obj_usuario As seg_usuario = New seg_usuario(l_dtt_usuario.Rows(0).Item("id"), 0)
            l_objCorreo.m_strV_destinatarios.Add(l_obj_usuario.a_str_email)
            ' The support address is added as BCC both to the model's list and to the MailMessage
            ' itself.
            l_objCorreo.m_strV_bcc.Add(samm_logica.Aplicacion.f_str_correoSoporte)
            l_correo.Bcc.Add(samm_logica.Aplicacion.f_str_correoSoporte)
            l_correo.Subject = samcore.Aplicacion.f_str_textoRecurso("res_controles", "recordarContraseña")
            l_correo.IsBodyHtml = True
            ' The plain password goes only into the mail body; only its hash is saved.
            Dim clave As String = Seguridad.f_str_GenerarClave(7)
            If t_obj_criptografia Is Nothing Then
                t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia
            End If
            Dim hash As String = t_obj_criptografia.f_str_crearHASH(clave)

            l_objCorreo.m_msg_mail = l_correo
            ' The template receives the username as typed and the plain password. An empty return
            ' value means the mail was sent.
            l_strA_mensaje = l_obj_correo.f_str_enviarEMail(l_objCorreo, Resources.res_plantillaMail.cuerpo_recordarClave, New String() {p_str_usuario, clave}, web.f_int_usuarioActual())

            ' The stored password changes only after a successful send, so a failed mail leaves
            ' the old password valid.
            If l_strA_mensaje = "" Then
                'si todo salió bien se actualiza la clave del usuario en la base de datos'
                l_obj_usuario.a_str_clave = hash
                l_obj_usuario.a_bol_cambiarClave = True

                l_strA_mensaje = l_obj_usuario.f_strActualizar(Nothing)

                If l_strA_mensaje = "" Then
                    l_strA_mensaje = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "envioCorreo")
                Else
                    l_strA_mensaje = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noEnvioCorreo") & ": " & l_strA_mensaje
                End If
            Else
                l_strA_mensaje = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noEnvioCorreo") & ": " & l_strA_mensaje
            End If
        Else
            l_strA_mensaje = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "noEnvioCorreo")
        End If
        Return l_strA_mensaje
    End Function

    Protected Sub bti_recordar_Click(sender As Object, e As EventArgs) Handles bti_recordar.Click
        ' The values are read straight from the posted form by field name, not through server
        ' controls.
        Dim l_strA_login As [String] = Request.Form("txtUsuario_Recordar")
        Dim l_strA_email As [String] = Request.Form("txtEmail")
        Dim mensaje As [String]
        ' If either field is empty, the reminder panel stays open with a message and the web
        ' method is not called.
        If l_strA_login.Equals("") Or l_strA_email.Equals("") Then
            lbl_error_recordar.Text = "todos los campos son obligatorios"
            lbl_error_recordar.Visible = True
            pnl_login.Attributes("style") = "display:none"
            pnl_recordarContrasena.Attributes("style") = "display:block"
        Else
            mensaje = f_str_enviarRecordarContrasena(l_strA_login, l_strA_email)
            ' Success is detected from the returned text, because the method returns no status.
            ' Either "envioCorreo" or the fixed Spanish success sentence must appear in it.
            If mensaje.Contains("envioCorreo") Or mensaje.Contains("Su contraseña fue enviada correctamente") Then
                lbl_mensaje_exitoso.Visible = True
                lbl_mensaje_exitoso.Text = mensaje
                ' On success, the login panel is shown with the message. On failure, the reminder
                ' panel stays visible with the error.
                pnl_login.Attributes("style") = "display:block"
                pnl_recordarContrasena.Attributes("style") = "display:none"
            Else
                lbl_error_recordar.Visible = True
                lbl_mensaje.Visible = False
                lbl_error_recordar.Text = mensaje
                pnl_login.Attributes("style") = "display:none"
                pnl_recordarContrasena.Attributes("style") = "display:block"
            End If

        End If
    End Sub

    Protected Sub btn_login_Click(sender As Object, e As EventArgs) Handles btn_login.Click
        ' Afterwards, the login panel is shown and the reminder panel hidden, whether or not the
        ' login succeeded.
        s_authenticateUser(txt_login.Text, txt_pass.Text, txt_urlCallback.Text)
        pnl_login.Attributes("style") = "display:block"
        pnl_recordarContrasena.Attributes("style") = "display:none"


    End Sub
End Class
