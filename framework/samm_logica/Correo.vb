Imports System.Net.Mail

Namespace samm_logica

    ''' <summary>Contenido de un correo: destinatarios, copias ocultas y el mensaje base (opcional).</summary>
    Public Class CorreoModel
        Public m_strV_destinatarios As New List(Of String)
        Public m_strV_bcc As New List(Of String)
        Public m_msg_mail As MailMessage
    End Class

End Namespace

Namespace samm_logica.samm_notificacion

    ''' <summary>Envío de correo con System.Net.Mail; la entrega la define system.net/mailSettings del web.config.</summary>
    Public Class Correo
        Private ReadOnly m_str_sitioWeb As String
        Private ReadOnly m_str_eid As String

        Public Sub New(ByVal p_str_sitioWeb As String, ByVal p_str_eid As String)
            m_str_sitioWeb = p_str_sitioWeb
            m_str_eid = p_str_eid
        End Sub

        ''' <summary>Llena la plantilla con los parámetros ({0}, {1} …) y envía; devuelve "" o el error.</summary>
        Public Function f_str_enviarEMail(ByVal p_obj_contenido As CorreoModel, ByVal p_str_plantilla As String, ByVal p_strV_parametros() As String, ByVal p_int_idUsuario As Integer) As String
            Try
                Dim l_msg As MailMessage = If(p_obj_contenido.m_msg_mail, New MailMessage)
                If l_msg.From Is Nothing Then
                    Dim l_str_remitente As String = Aplicacion.f_str_parametroGeneral(enu_config.Correo.ToString, "otros", m_str_eid)
                    If l_str_remitente <> "" Then l_msg.From = New MailAddress(l_str_remitente)
                End If
                For Each l_str As String In p_obj_contenido.m_strV_destinatarios
                    If Not l_msg.To.Any(Function(a) a.Address = l_str) Then l_msg.To.Add(l_str)
                Next
                For Each l_str As String In p_obj_contenido.m_strV_bcc
                    If l_str <> "" AndAlso Not l_msg.Bcc.Any(Function(a) a.Address = l_str) Then l_msg.Bcc.Add(l_str)
                Next
                If String.IsNullOrEmpty(l_msg.Subject) Then l_msg.Subject = Aplicacion.f_str_textoRecurso("res_etiquetas", "tituloPagina")
                l_msg.IsBodyHtml = True
                l_msg.Body = String.Format(p_str_plantilla.Replace("{sitioWeb}", m_str_sitioWeb), If(p_strV_parametros, New String() {}))
                Using l_obj_smtp As New SmtpClient
                    ' Mono no toma la entrega a carpeta de mailSettings: se aplica aquí desde la misma sección.
                    Dim l_obj_cfg As Net.Configuration.SmtpSection = TryCast(ConfigurationManager.GetSection("system.net/mailSettings/smtp"), Net.Configuration.SmtpSection)
                    If l_obj_cfg IsNot Nothing AndAlso l_obj_cfg.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory Then
                        l_obj_smtp.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory
                        l_obj_smtp.PickupDirectoryLocation = l_obj_cfg.SpecifiedPickupDirectory.PickupDirectoryLocation
                    End If
                    If l_msg.From Is Nothing AndAlso l_obj_cfg IsNot Nothing Then l_msg.From = New MailAddress(l_obj_cfg.From)
                    l_obj_smtp.Send(l_msg)
                End Using
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Envía el reporte técnico firmado de la programación a los correos de la tabla (columna email), con los archivos
        ''' adjuntos que existan; "" o el error (sin destinatarios, el mensaje sinDestinatarios).
        ''' </summary>
        Public Function f_str_envioCorreoReporteTecnicoFirmado(ByVal p_int_idProgramacion As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer, ByVal p_strV_adjuntos() As String, ByVal p_dtt_correos As DataTable) As String
            Dim l_obj As New capadatos.samm_datos.ort_programacion(p_int_idProgramacion, p_int_idUsuario)
            Return f_str_envioFirmado(Aplicacion.f_str_textoRecurso("res_etiquetas_ort", "reporteTecnico") & " " & New capadatos.samm_datos.ort_reporteTecnico(l_obj.a_int_id_reporteTecnico, p_int_idUsuario).a_str_numero, p_strV_adjuntos, p_dtt_correos, p_int_idUsuario)
        End Function

        ''' <summary>Envía el documento firmado (la misma regla que el reporte técnico).</summary>
        Public Function f_str_envioCorreoDocumentoFirmado(ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer, ByVal p_strV_adjuntos() As String, ByVal p_dtt_correos As DataTable, ByVal p_int_idSubtipo As Integer) As String
            Dim l_obj As New capadatos.samm_datos.doc_documento(p_int_idDocumento, p_int_idUsuario)
            Return f_str_envioFirmado(l_obj.a_str_prefijo & " - " & l_obj.a_int_documento_numero, p_strV_adjuntos, p_dtt_correos, p_int_idUsuario)
        End Function

        Private Function f_str_envioFirmado(ByVal p_str_asunto As String, ByVal p_strV_adjuntos() As String, ByVal p_dtt_correos As DataTable, ByVal p_int_idUsuario As Integer) As String
            Dim l_obj As New CorreoModel With {.m_msg_mail = New MailMessage With {.Subject = p_str_asunto, .Body = p_str_asunto}}
            If p_dtt_correos IsNot Nothing Then l_obj.m_strV_destinatarios.AddRange(p_dtt_correos.Rows.Cast(Of DataRow).Select(Function(r) Convert.ToString(r("email")).Trim).Where(Function(c) c <> "").Distinct)
            If l_obj.m_strV_destinatarios.Count = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "sinDestinatarios")
            For Each l_str As String In If(p_strV_adjuntos, {}).Where(Function(a) Not String.IsNullOrEmpty(a) AndAlso IO.File.Exists(a))
                l_obj.m_msg_mail.Attachments.Add(New Attachment(l_str))
            Next
            Return f_str_enviarEMail(l_obj, p_str_asunto, {}, p_int_idUsuario)
        End Function
    End Class

End Namespace
