Imports System.Net.Mail
Imports samm_web

Namespace samm_controles

    ''' <summary>
    ''' formNuevo nc=enviarmail: escribe y envía un correo (para, copia, asunto y mensaje) por
    ''' samm_logica.samm_notificacion.Correo. Llega con el asunto de ?s, el destinatario de ?para y en copia el
    ''' correo del usuario actual.
    ''' </summary>
    Public Class controles_general_enviarmail
        Inherits samm_web.Componente

        Protected WithEvents txtPara As TextBox
        Protected WithEvents txtCC As TextBox
        Protected WithEvents txtAsunto As TextBox
        Protected WithEvents txtMensaje As TextBox
        Protected WithEvents btiEnviar As controles.BotonImagen
        Protected WithEvents lbl_mensaje As Label

        Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
            MyBase.s_enlazar(p_int_id)
            ' Fields are prefilled only on the first request, so the user's edits survive the send
            ' postback. The base s_enlazar still runs every time.
            If IsPostBack Then Return
            txtAsunto.Text = Request.QueryString("s")
            txtPara.Text = Request.QueryString("para")
            ' The copy field defaults to the current user's e-mail address.
            txtCC.Text = (New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual, 0)).a_str_email
        End Sub

        Protected Sub btiEnviar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btiEnviar.Click
            ' A blank recipient stops before any message is built.
            If txtPara.Text.Trim = "" Then
                lbl_mensaje.Text = Resources.res_mensajes.destinatarioVacio
                Return
            End If
            Dim l_msg As New MailMessage
            Try
                ' Semicolons become commas because MailAddressCollection.Add takes a
                ' comma-separated list. A malformed address raises FormatException, which is
                ' caught below and shown as a message.
                l_msg.To.Add(txtPara.Text.Replace(";", ","))
                If txtCC.Text.Trim <> "" Then l_msg.CC.Add(txtCC.Text.Replace(";", ","))
            Catch ex As FormatException
                lbl_mensaje.Text = Resources.res_mensajes.formatoCorreoIncorrecto
                Return
            End Try
            l_msg.Subject = txtAsunto.Text
            l_msg.Body = txtMensaje.Text
            ' An empty return means the mail was sent. Any other text is shown to the user in
            ' place of the confirmation.
            Dim l_str As String = (New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, web.f_str_empresaActual)).f_str_enviarEMail(l_msg)
            lbl_mensaje.Text = If(l_str = "", Resources.res_mensajes.correoEnviado, l_str)
        End Sub
    End Class

End Namespace
