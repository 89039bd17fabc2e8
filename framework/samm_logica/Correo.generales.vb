Imports System.Net.Mail

Namespace samm_logica.samm_notificacion

    Partial Public Class Correo

        ''' <summary>Envía el mensaje tal como viene (destinatarios, copias, asunto y cuerpo); devuelve "" o el error.</summary>
        Public Function f_str_enviarEMail(ByVal p_msg As MailMessage) As String
            Return f_str_enviarEMail(New CorreoModel With {.m_msg_mail = p_msg}, "{0}", New String() {p_msg.Body}, samm_web.web.f_int_usuarioActual())
        End Function
    End Class

End Namespace
