Partial Public Class mob_ini_login
    Inherits System.Web.UI.MobileControls.MobilePage
    Private t_obj_usuario As samcore.IUsuario
    Private t_obj_seguridad As New samm_logica.Seguridad

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If t_obj_usuario Is Nothing Then
            t_obj_usuario = samcore.FabricaUsuario.f_obtenerUsuario()
        End If
        ' Labels and the company list are filled only on the first request, so on a postback the
        ' user's company selection is kept until Login_Click reads it.
        If Not IsPostBack Then
            s_inicializarcontroles()
        End If
    End Sub

    Sub s_inicializarcontroles()
        Dim t_obj_aplicacion As New samm_logica.Aplicacion
        Me.lbl_usuario.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_usuario") & ": "
        Me.lbl_clave.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "seg_usuario_clave") & ": "
        ' The list's Visible flag is the switch that Login_Click and s_crearTicketMobile later
        ' check to decide whether the company comes from the list or from f_str_EmpresaPorDefecto.
        If t_obj_aplicacion.f_bol_instalacionMultiempresa() Then
            Me.drpEmpresa.Visible = True
            With Me.drpEmpresa
                .DataSource = t_obj_aplicacion.f_dtt_listadoEmpresas("")
                .DataTextField = "empresa"
                .DataValueField = "codigo"
                .DataBind()
            End With
        Else
            Me.drpEmpresa.Visible = False
        End If
    End Sub

    Protected Sub Login_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' With no item selected, the default company is used, so the same company rule as
        ' s_crearTicketMobile applies; the session ID is passed in both branches.
        If Me.drpEmpresa.Visible Then
            s_crearTicket(t_obj_usuario.f_est_validarUsuario(Me.txtUsuario.Text, _
                                            Me.txtContrasenia.Text, CStr(IIf(Me.drpEmpresa.Selection.Value Is Nothing, _
                                            samm_logica.Aplicacion.f_str_EmpresaPorDefecto, Me.drpEmpresa.Selection.Value)), _
                                            Session.SessionID))
        Else
            s_crearTicket(t_obj_usuario.f_est_validarUsuario(Me.txtUsuario.Text, _
                            Me.txtContrasenia.Text, samm_logica.Aplicacion.f_str_EmpresaPorDefecto _
                            , Session.SessionID))
        End If

    End Sub

    Sub s_crearTicket(ByVal p_est_datosAutenticacion As samcore.est_VariablesAutenticacion)
        ' On a failed validation the message is shown, and login goes on only when
        ' bln_sesionActiva is set; otherwise the user stays on this page.
        If Not p_est_datosAutenticacion.bln_autenticado Then
            Me.lblMensaje.Text = p_est_datosAutenticacion.str_mensaje
            If p_est_datosAutenticacion.bln_sesionActiva Then
                ' The returned string is converted with CInt on the next line, so a non-numeric
                ' value throws an InvalidCastException before the old session is closed.
                Dim t_str_cerrarSesion As String = t_obj_usuario.f_str_usuarioYaEstaLogeado(p_est_datosAutenticacion.int_id_usuario, samm_web.web.f_str_empresaActual("gen_config"), "01", "id")
                samm_web.web.s_cerrarSesionBD(CInt(t_str_cerrarSesion))
                ' The flag is forced to True after the earlier session is closed, so the same user
                ' data goes on to build the ticket.
                p_est_datosAutenticacion.bln_autenticado = True
                Me.s_crearTicketMobile(p_est_datosAutenticacion)
            End If
        Else
            Me.s_crearTicketMobile(p_est_datosAutenticacion)
        End If

    End Sub

    ''' <summary>
    ''' Builds the forms authentication cookie, then rewrites its ticket with a configured lifetime
    ''' and the session ID, fills the session keys, closes orphan sessions and redirects.
    ''' </summary>
    Private Sub s_crearTicketMobile(ByVal p_est_datosAutenticacion As samcore.est_VariablesAutenticacion)
        System.Web.Security.FormsAuthentication.Initialize()
        ' The lifetime in minutes comes from a general parameter; a non-numeric value makes CInt
        ' throw before any cookie is written.
        Dim t_int_cantidad_minutos As Int32 = CInt(samm_logica.Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.tiempoSesion.ToString(), "seguridad", samm_web.web.f_str_empresaActual("gen_config")))
        System.Web.Security.FormsAuthentication.SetAuthCookie(CStr(p_est_datosAutenticacion.int_id_usuario), False)
        Dim t_objeto_cookie_aux As System.Web.HttpCookie = _
                                    System.Web.Security.FormsAuthentication.GetAuthCookie(CStr(p_est_datosAutenticacion.int_id_usuario), False)
        Dim t_objeto_ticket_aux As System.Web.Security.FormsAuthenticationTicket = _
                System.Web.Security.FormsAuthentication.Decrypt(t_objeto_cookie_aux.Value)
        ' Version, name, issue date and cookie path are copied from the default ticket; expiration
        ' is the issue date plus the minutes, e.g. issued 10:00 with 30 gives 10:30, and UserData
        ' carries the session ID as text.
        Dim t_objeto_ticket As New System.Web.Security.FormsAuthenticationTicket(t_objeto_ticket_aux.Version, _
                                    t_objeto_ticket_aux.Name, _
                                    t_objeto_ticket_aux.IssueDate, _
                                    t_objeto_ticket_aux.IssueDate.AddMinutes( _
                                            t_int_cantidad_minutos), True, _
                                            CStr(p_est_datosAutenticacion.int_id_sesion), _
                                            t_objeto_ticket_aux.CookiePath)
        ' The cookie keeps its name, so Cookies.Set replaces the one SetAuthCookie already added
        ' to the response.
        t_objeto_cookie_aux.Value = System.Web.Security.FormsAuthentication.Encrypt(t_objeto_ticket)
        Me.Context.Response.Cookies.Set(t_objeto_cookie_aux)
        ' Session timeout uses the same minutes as the ticket, so both expire after the same
        ' interval.
        Me.Session.Timeout = t_int_cantidad_minutos
        'AGREGAR EMPRESA
        Me.Session("samm_idPerfil") = p_est_datosAutenticacion.int_id_perfil
        ' Same company choice as Login_Click; the user's company and the current company start out
        ' equal.
        If Me.drpEmpresa.Visible Then
            Dim t_str_empresa As String = CStr(IIf(Me.drpEmpresa.Selection.Value Is Nothing, _
                                            samm_logica.Aplicacion.f_str_EmpresaPorDefecto, Me.drpEmpresa.Selection.Value))
            Me.Session("samm_eidUsuario") = t_str_empresa
            Me.Session("samm_eid") = t_str_empresa
            Me.Session("samm_nodoHoja") = samm_logica.Aplicacion.f_bol_esEmpresaHoja(t_str_empresa)

        Else
            Me.Session("samm_eidUsuario") = samm_logica.Aplicacion.f_str_EmpresaPorDefecto
            Me.Session("samm_eid") = samm_logica.Aplicacion.f_str_EmpresaPorDefecto
            Me.Session("samm_nodoHoja") = samm_logica.Aplicacion.f_bol_esEmpresaHoja(samm_logica.Aplicacion.f_str_EmpresaPorDefecto)

        End If
        s_cerrarSesioneshuerfanas()
        ' Response.Redirect with one argument ends the response, so nothing placed after it runs.
        Me.Response.Redirect("../../mob/app/menu.aspx")
    End Sub

    Sub s_cerrarSesioneshuerfanas()
        Me.t_obj_usuario.s_cerrarSesionesHuerfanas(samm_web.web.f_str_empresaActual("gen_config"), 0)
    End Sub

    ''' <summary>
    ''' Returns True whatever capabilities or string are passed.
    ''' </summary>
    Public Function isHTML32(ByVal objCaps As System.Web.Mobile.MobileCapabilities, ByVal p As String) As Boolean
        Return True
    End Function
End Class
