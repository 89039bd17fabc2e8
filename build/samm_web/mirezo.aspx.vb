Imports samm_logica
Imports capadatos.samm_datos
Imports samcore

Partial Class forms_publica_mirezo
    Inherits System.Web.UI.Page


    Private Sub s_log()
        Dim l_str_contenido As String = ""
        If samm_logica.Aplicacion.f_str_parametroGeneral("logServicios", "seguridad", "").Contains("mirezo") Then
            l_str_contenido = "IPs:"
            For Each l_chr_car As Char In Request.UserHostAddress
                l_str_contenido &= l_chr_car & " "
            Next
            l_str_contenido &= vbNewLine
            Dim l_nvc_query As System.Collections.Specialized.NameValueCollection = System.Web.HttpUtility.ParseQueryString(Request.Url.Query)
            l_nvc_query.Remove("p")
            l_nvc_query.Remove("t")
            l_str_contenido &= Request.Url.GetLeftPart(UriPartial.Path) & "?" & l_nvc_query.ToString()
            samm_web.web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/logs/ws_mirezo_" & Now.ToString("yyyyMMddHHmmss.fffffff") & ".txt"), l_str_contenido)
        End If
    End Sub

    ''' <summary>
    ''' Always answers with JSON of the form {"token":...,"nombre":...} and ends the response. If
    ''' the application license check fails, it returns an empty token with "Verifique la licencia".
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        s_log()

        If FabricaLicencia.f_obj_obtenerLicencia.f_bln_licenciaApp Then
            Dim l_str_mirezo, l_str_usuario, l_str_clave, l_str_token As String
            l_str_usuario = ""
            If Request.QueryString("u") <> "" Then
                l_str_usuario = MiscelaneaBD.f_str_AsegurarSQL(Request.QueryString("u"), False)
            End If

            l_str_clave = ""
            If Request.QueryString("p") <> "" Then
                l_str_clave = MiscelaneaBD.f_str_AsegurarSQL(Request.QueryString("p"), True)
            End If

            l_str_token = ""
            ' The literal text "null" is treated the same as having no token.
            If Request.QueryString("t") <> "" And Request.QueryString("t") <> "null" Then
                l_str_token = MiscelaneaBD.f_str_AsegurarSQL(Request.QueryString("t"), True)
            End If

            l_str_mirezo = "{""token"":"
            If Not IsPostBack Then
                Dim l_int_idUsuario As Integer
                'Verificar token válido
                If l_str_token <> "" Then
                    Dim l_dtt_usuario As DataTable
                    l_dtt_usuario = seg_usuario.f_dttseg_usuarios("usuario='" & l_str_usuario & "'", "", "id", "")
                    If l_dtt_usuario.Rows.Count > 0 Then
                        l_int_idUsuario = l_dtt_usuario.Rows(0).Item("id")

                        Dim l_dtt_sesiones As DataTable
                        l_dtt_sesiones = seg_sesion.f_dttseg_sesiones("sesion='" & l_str_token & "' and id_usuario_creo=" & l_int_idUsuario, "", "id,sesion", "")
                        If l_dtt_sesiones.Rows.Count = 1 Then
                            'valido
                            l_str_token = l_dtt_sesiones.Rows(0).Item("sesion")
                        Else
                            l_str_token = ""
                        End If
                    Else
                        l_str_token = ""
                    End If
                Else
                    l_str_token = "" 'Nuevo login
                End If

                If l_str_token = "" Then
                    ' Both username and password must be non-empty before validation is attempted.
                    If l_str_usuario <> "" And l_str_clave <> "" Then
                        Dim l_obj_usuario As IUsuario
                        Dim l_obj_vba As est_VariablesAutenticacion
                        l_obj_usuario = FabricaUsuario.f_obtenerUsuario()
                        l_obj_vba = l_obj_usuario.f_est_validarUsuario(l_str_usuario, l_str_clave, "01", Session.SessionID)

                        If l_obj_vba.bln_autenticado Then
                            samm_web.web.s_crearTicket(l_obj_vba, "01")
                            ' On success, the returned token is the current ASP.NET session id,
                            ' and nombre is the user's stored name.
                            l_str_mirezo += """" & Session.SessionID & """"
                            l_str_mirezo += ",""nombre"":"""
                            l_str_mirezo += New seg_usuario(l_obj_vba.int_id_usuario, -1).a_str_nombre & """}"
                        Else
                            'código para devolver el mensaje
                            Dim l_str_mensaje As String = ""
                            If l_obj_vba.str_mensaje <> String.Empty Then
                                l_str_mensaje = l_obj_vba.str_mensaje
                            End If
                            ' On failure, the token is empty and nombre carries the validator's
                            ' message, so callers should check token rather than nombre.
                            l_str_mirezo += """"",""nombre"":""" & l_str_mensaje & """}"
                        End If
                    Else
                        ' With no usable token and a missing username or password, both fields are
                        ' returned empty.
                        l_str_mirezo += """"",""nombre"":""""}"
                    End If
                Else
                    ' A valid token is echoed back with the stored name of the user found above.
                    l_str_mirezo += """" & l_str_token & """"
                    l_str_mirezo += ",""nombre"":"""
                    l_str_mirezo += New seg_usuario(l_int_idUsuario, -1).a_str_nombre & """}"
                End If
            End If

            Response.Clear()
            Response.ContentType = "application/json; charset=utf-8"
            Response.Write(l_str_mirezo)
            ' Response.End stops page processing so that only the JSON text is sent.
            Response.End()
        Else
            Dim l_str_mirezo As String
            l_str_mirezo = "{""token"":"
            l_str_mirezo += """"",""nombre"":""Verifique la licencia""}"
            Response.Clear()
            Response.ContentType = "application/json; charset=utf-8"
            Response.Write(l_str_mirezo)
            Response.End()
        End If

    End Sub
End Class
