Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web
Imports samcore
Imports samm_logica.samm_notificacion

Partial Class controles_seg_inc_usuarioGenerarClave
    Inherits obtetor.Componente

    ''' <summary>
    ''' Both password boxes must match before anything is saved. Nothing is passed for the user
    ''' because this path sends no mail. The success text is shown only when s_guardar leaves the
    ''' label empty, since that label carries the update result.
    ''' </summary>
    Protected Sub btn_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_guardar.Click
        If txt_contraseña.Text = txt_confirmarContraseña.Text Then
            s_guardar(txt_contraseña.Text, Nothing)
            If lblMensaje.Text = "" Then
                lblMensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
            End If
        Else
            lblMensaje.Text = Resources.res_mensajes.contraseñaDiferente
        End If
    End Sub

    ''' <summary>
    ''' Generates a temporary password by calling Seguridad.f_str_GenerarClave with 7, saves it, and
    ''' mails it to the user.
    ''' </summary>
    Protected Sub btn_contraseñaAleatoria_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_contraseñaAleatoria.Click
        Dim usuario As seg_usuario = Nothing
        Dim bytClavetemporal As String = Seguridad.f_str_GenerarClave(7)

        ' usuario is passed ByRef and stays Nothing unless the strength validator is valid and
        ' s_guardar creates the user object, so the mail below is sent only after a save was
        ' attempted.
        s_guardar(bytClavetemporal, usuario)
        If usuario IsNot Nothing Then
            s_crearMensage(usuario, bytClavetemporal)
        End If
        ' The generated password is shown on screen only when neither the save nor the mail wrote
        ' any text to the label and the validator passed.
        If lblMensaje.Text = "" And revContrasenaSegura.IsValid Then
            lblMensaje.Text = Resources.res_metadata.seg_usuario_clave & ": " & bytClavetemporal
        End If
    End Sub
    Private Sub s_inicializarControles()
        Dim dttUsuario As DataTable = seg_usuario.f_dttseg_usuarios("id=" & a_int_idRegistro, "", "", web.f_str_empresaActual)

        ' Editing is locked when the record is missing, or when its id_perfil is 1 and it belongs
        ' to someone other than the current user. For example, user 5 opening user 8 with profile
        ' 1 gets disabled fields, while user 8 opening their own record can edit.
        If dttUsuario.Rows.Count = 0 OrElse (CInt(dttUsuario.Rows(0).Item("id_perfil")) = 1 And web.f_int_usuarioActual <> a_int_idRegistro) Then
            txt_contraseña.Enabled = False
            txt_confirmarContraseña.Enabled = False
            txt_correo.Enabled = False
            btn_guardar.Enabled = False
            btn_contraseñaAleatoria.Enabled = False
            txt_contraseña.CssClass = "_blo"
            txt_confirmarContraseña.CssClass = "_blo"
            txt_correo.CssClass = "_blo"
        Else
            txt_confirmarContraseña.CssClass = "txt"
            txt_correo.CssClass = "txt"
            txt_contraseña.CssClass = "txt"
            txt_correo.Enabled = True
            txt_contraseña.Enabled = True
            txt_confirmarContraseña.Enabled = True
            btn_guardar.Enabled = True
            btn_contraseñaAleatoria.Enabled = True
        End If
        lbl_confirmarContraseña.Text = Resources.res_etiquetas_seg.confirmarContraseña
        lbl_contraseña.Text = Resources.res_metadata.seg_usuario_clave
        lbl_correo.Text = Resources.res_metadata.seg_usuario_email

        cmv_contraseña.ErrorMessage = Resources.res_mensajes.contraseñaDiferente
        rfvContrasena.ErrorMessage = Resources.res_mensajes.contraseñaVacia
        rfvConfirmar.ErrorMessage = Resources.res_mensajes.contraseñaVacia

        s_establecerMensajeError()
        ' The strength pattern comes from the edited user's Eid, so the rules follow that user's
        ' settings and not the signed-in user's.
        revContrasenaSegura.ValidationExpression = Seguridad.f_str_expresionRegularClaveSegura(New seg_usuario(a_int_idRegistro, -1).f_str_getEid)

        ' Clears any earlier result so the save handlers can treat an empty label as success.
        lblMensaje.Text = ""
    End Sub
    ''' <summary>
    ''' Builds the validator text from the security parameters for the edited user's Eid, adding one
    ''' line for each rule that is switched on.
    ''' </summary>
    Private Sub s_establecerMensajeError()

        Dim p_str_msgError As String = ""
        Dim objUsuario As New seg_usuario(a_int_idRegistro, web.f_int_usuarioActual)

        p_str_msgError = Resources.res_mensajes.contraseñaMalConstruida & "<br />"
        ' The parameter is compared as a string, so "1" counts as enabled, while "0" or an empty
        ' value does not.
        If samm_logica.Aplicacion.f_str_parametroGeneral("claveExigeMayusculas", "seguridad", objUsuario.f_str_getEid) > "0" Then
            p_str_msgError = p_str_msgError & Resources.res_mensajes.contraseñaMayuscula & "<br />"
        End If
        If samm_logica.Aplicacion.f_str_parametroGeneral("claveExigeNumeros", "seguridad", objUsuario.f_str_getEid) > "0" Then
            p_str_msgError = p_str_msgError & Resources.res_mensajes.contraseñaNumeros & "<br />"
        End If
        If samm_logica.Aplicacion.f_str_parametroGeneral("claveExigeSimbolos", "seguridad", objUsuario.f_str_getEid) > "0" Then
            p_str_msgError = p_str_msgError & Resources.res_mensajes.contraseñaSimbolos
        End If

        revContrasenaSegura.ErrorMessage = p_str_msgError

    End Sub
    ''' <summary>
    ''' a_int_idRegistro has to be set before the query and before s_inicializarControles, because
    ''' both read it.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_int_idusuario As Integer)
        Dim dttUsuario As DataTable

        MyBase.s_enlazar(p_int_idusuario)
        a_int_idRegistro = p_int_idusuario

        ' Only the email column is requested. When the user is not found, both action buttons are
        ' hidden, and s_inicializarControles also disables them.
        dttUsuario = seg_usuario.f_dttseg_usuarios("id=" & a_int_idRegistro, "", "email", web.f_str_empresaActual)
        If dttUsuario.Rows.Count > 0 Then
            btn_guardar.Visible = True
            btn_contraseñaAleatoria.Visible = True
            txt_correo.Text = CStr(dttUsuario.Rows(0).Item("email"))
        Else
            btn_guardar.Visible = False
            btn_contraseñaAleatoria.Visible = False
        End If

        s_inicializarControles()

    End Sub

    ''' <summary>
    ''' Does nothing unless the strength validator passed. It stores a hash of the password and not
    ''' the plain text, stamps the change time, and sets a_bol_cambiarClave. The update's return
    ''' text goes to the label, where callers read non-empty text as a message.
    ''' </summary>
    Private Sub s_guardar(p_str_contraseña As String, ByRef p_obj_usuario As seg_usuario)
        Dim objCriptografo As samcore.Criptografia

        If revContrasenaSegura.IsValid Then
            p_obj_usuario = New seg_usuario(a_int_idRegistro, web.f_int_usuarioActual)

            objCriptografo = FabricaCriptografia.f_obj_obtenerCriptografia
            p_obj_usuario.a_str_clave = objCriptografo.f_str_crearHASH(p_str_contraseña)

            p_obj_usuario.a_dat_fechaUltimoCambioClave_fh = Now

            p_obj_usuario.a_bol_cambiarClave = True
            lblMensaje.Text = p_obj_usuario.f_strActualizar(Nothing)


        End If

    End Sub
    ''' <summary>
    ''' Sends an HTML mail to the user's stored address from the password template, filled in order
    ''' with the user name and the plain password. Whatever the send returns is appended to the
    ''' label, which stops the caller from also showing the password.
    ''' </summary>
    Private Sub s_crearMensage(ByVal p_obj_usuario As seg_usuario, ByVal p_str_claveEnClaro As String)
        Dim mensaje As Correo
        Dim mensajeMp As System.Net.Mail.MailMessage
        Dim objCorreoModel As samm_logica.CorreoModel
        Dim mensajeGuardar As String = ""

        mensajeMp = New Net.Mail.MailMessage
        objCorreoModel = New samm_logica.CorreoModel
        objCorreoModel.m_strV_destinatarios.Add(p_obj_usuario.a_str_email)

        mensajeMp.Subject = Resources.res_plantillaMail.asunto_recordarClave
        mensajeMp.IsBodyHtml = True

        objCorreoModel.m_msg_mail = mensajeMp

        mensaje = New samm_logica.samm_notificacion.Correo(web.f_str_sitioWeb, web.f_str_empresaActual)
        mensajeGuardar = mensaje.f_str_enviarEMail(objCorreoModel, Resources.res_plantillaMail.cuerpo_recordarClave, {p_obj_usuario.a_str_usuario, p_str_claveEnClaro}, web.f_int_usuarioActual)

        lblMensaje.Text &= mensajeGuardar

    End Sub


End Class
