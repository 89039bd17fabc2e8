Imports System.IO
Imports System.Net

Namespace samm_logica.samm_notificacion

    ''' <summary>Cliente del API REST de la aplicación, en la URL del parámetro urlAPI (gen_config, módulo general).</summary>
    Public Class WebServices
        ''' <summary>
        ''' Becomes True only after a response arrives without an exception. Each call resets it
        ''' first, so after an error reply it stays False and callers can tell the returned text is
        ''' an error.
        ''' </summary>
        Public m_bol_exitoso As Boolean

        ''' <summary>
        ''' Both arguments are ignored and nothing is stored. The base URL and the authorization
        ''' value are supplied on each call instead.
        ''' </summary>
        Public Sub New(ByVal p_str_usuario As String, ByVal p_str_clave As String)
        End Sub

        ''' <summary>Llama &lt;urlAPI&gt;/&lt;ruta&gt; con el método y el cuerpo (JSON si p_bol_json); devuelve el cuerpo de la respuesta o el error.</summary>
        Public Function f_str_consumirSAMMAPI(ByVal p_str_metodo As String, ByVal p_str_ruta As String, ByVal p_str_cuerpo As String, ByVal p_bol_json As Boolean, ByVal p_str_autorizacion As String) As String
            m_bol_exitoso = False
            ' The base URL is read again on every call, from the urlAPI parameter of the current
            ' company's general configuration.
            Dim l_str_url As String = Aplicacion.f_str_parametroGeneral("urlAPI", "general", samm_web.web.f_str_empresaActual("gen_config"))
            If l_str_url = "" Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "apiSinConfigurar")
            Try
                ' Trimming the slashes on both sides joins the two parts with exactly one slash:
                ' "base/" and "/pedidos" give "base/pedidos".
                Dim l_obj_req As HttpWebRequest = CType(WebRequest.Create(l_str_url.TrimEnd("/"c) & "/" & p_str_ruta.TrimStart("/"c)), HttpWebRequest)
                l_obj_req.Method = p_str_metodo
                l_obj_req.Timeout = 30000
                If p_str_autorizacion <> "" Then l_obj_req.Headers(HttpRequestHeader.Authorization) = p_str_autorizacion
                ' The body, and its content type, are sent only when the body is not empty.
                If p_str_cuerpo <> "" Then
                    l_obj_req.ContentType = If(p_bol_json, "application/json; charset=utf-8", "application/x-www-form-urlencoded")
                    Dim l_byteV() As Byte = Encoding.UTF8.GetBytes(p_str_cuerpo)
                    Using l_obj_flujo As Stream = l_obj_req.GetRequestStream()
                        l_obj_flujo.Write(l_byteV, 0, l_byteV.Length)
                    End Using
                End If
                Using l_obj_resp As HttpWebResponse = CType(l_obj_req.GetResponse(), HttpWebResponse)
                    m_bol_exitoso = True
                    Return New StreamReader(l_obj_resp.GetResponseStream(), Encoding.UTF8).ReadToEnd()
                End Using
            Catch ex As WebException When ex.Response IsNot Nothing
                Using l_obj_resp As WebResponse = ex.Response
                    Return ex.Message & " " & New StreamReader(l_obj_resp.GetResponseStream(), Encoding.UTF8).ReadToEnd()
                End Using
            Catch ex As Exception
                ' Failures with no response, such as a timeout, return only the exception message.
                Return ex.Message
            End Try
        End Function
    End Class

End Namespace
