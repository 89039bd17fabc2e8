' SUSTITUTO DEL SERVIDOR DE LICENCIAS.
' Hace las veces del servidor de licencias al que pregunta el cliente de licencias del producto
' (samcore / ILicencia, con la dirección del ajuste IP_LicenceServer y el puerto PuertoLicenceServer).
' No es el servidor real: contesta a TODA petición, sea cual sea su ruta, método o contenido, con
' HTTP 200, text/plain UTF-8 y el cuerpo fijo de rechazo de más abajo. SIEMPRE rechaza: no hay
' clave, ni camino que acepte, ni ajuste que lo cambie.
'
' Uso: licencia <puerto>     (escucha en http://127.0.0.1:<puerto>/)

Imports System.Net
Imports System.Text
Imports System.Threading

Module Program

    Public Const c_str_respuesta As String = "0|Licencia rechazada: este servidor no tiene una licencia válida para la instalación."

    Function Main(p_args As String()) As Integer
        Dim l_int_puerto As Integer
        If p_args.Length < 1 OrElse Not Integer.TryParse(p_args(0), l_int_puerto) OrElse l_int_puerto <= 0 OrElse l_int_puerto > 65535 Then
            Console.Error.WriteLine("Uso: licencia <puerto>")
            Return 2
        End If

        Dim l_obj_escucha As New HttpListener()
        l_obj_escucha.Prefixes.Add("http://127.0.0.1:" & l_int_puerto & "/")
        Try
            l_obj_escucha.Start()
        Catch ex As Exception
            Console.Error.WriteLine("No se pudo escuchar en el puerto " & l_int_puerto & ": " & ex.Message)
            Return 1
        End Try

        Dim l_bln_fin As Boolean = False
        AddHandler Console.CancelKeyPress, Sub(s, e)
                                               e.Cancel = True
                                               l_bln_fin = True
                                               l_obj_escucha.Stop()
                                           End Sub
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub(s, e)
                                                            l_bln_fin = True
                                                            Try
                                                                l_obj_escucha.Stop()
                                                            Catch
                                                            End Try
                                                        End Sub

        Console.WriteLine("Sustituto del servidor de licencias en http://127.0.0.1:" & l_int_puerto & "/ (rechaza siempre)")
        While Not l_bln_fin
            Dim l_obj_ctx As HttpListenerContext
            Try
                l_obj_ctx = l_obj_escucha.GetContext()
            Catch ex As Exception
                If l_bln_fin OrElse Not l_obj_escucha.IsListening Then Exit While
                Continue While
            End Try
            ThreadPool.QueueUserWorkItem(AddressOf s_responder, l_obj_ctx)
        End While
        Return 0
    End Function

    Private ReadOnly m_byt_cuerpo As Byte() = New UTF8Encoding(False).GetBytes(c_str_respuesta)

    Private Sub s_responder(p_obj_estado As Object)
        Dim p_obj_ctx As HttpListenerContext = DirectCast(p_obj_estado, HttpListenerContext)
        Dim p_byt_cuerpo As Byte() = m_byt_cuerpo
        Try
            ' Se lee (y descarta) lo que el cliente mande, para no cortarle la conexión a mitad.
            If p_obj_ctx.Request.HasEntityBody Then
                Using l_obj_lector As New IO.StreamReader(p_obj_ctx.Request.InputStream)
                    l_obj_lector.ReadToEnd()
                End Using
            End If
            Dim l_obj_resp As HttpListenerResponse = p_obj_ctx.Response
            l_obj_resp.StatusCode = 200
            l_obj_resp.ContentType = "text/plain; charset=utf-8"
            l_obj_resp.ContentLength64 = p_byt_cuerpo.Length
            l_obj_resp.OutputStream.Write(p_byt_cuerpo, 0, p_byt_cuerpo.Length)
            l_obj_resp.OutputStream.Close()
        Catch ex As Exception
            Console.Error.WriteLine("Error al responder: " & ex.Message)
        End Try
    End Sub

End Module
