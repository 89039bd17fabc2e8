Imports samcore
Imports samm_logica

Partial Public Class forms_publica_LoginToken
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' These are instance fields, and ASP.NET creates a new page object for each request, so the
    ''' null checks below are true on every load.
    ''' </summary>
    Private t_obj_usuario As IUsuario
    Private t_obj_licencia As ILicencia
    Private t_obj_criptografia As ICriptografia

    Protected Sub form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles form1.Load

        If t_obj_usuario Is Nothing Then
            t_obj_usuario = FabricaUsuario.f_obtenerUsuario()
        End If

        If t_obj_licencia Is Nothing Then
            t_obj_licencia = FabricaLicencia.f_obj_obtenerLicencia
        End If

        If t_obj_criptografia Is Nothing Then
            t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia
        End If

        Dim l_str_clave, l_str_usuario, l_str_token As String
        Dim l_est_validacion As est_VariablesAutenticacion

        ' Without an aut parameter containing "tkn=", the page does nothing.
        If Request.QueryString("aut") Is Nothing OrElse Not Request.QueryString("aut").Contains("tkn=") Then
            Exit Sub
        End If

        ' The aut value has the form <encrypted part>tkn=<token>. Replacing "tkn=" with "#" and
        ' splitting puts the encrypted part at index 0 and the token at index 1.
        l_str_token = Request.QueryString("aut").Replace("tkn=", "#").Split("#")(1)
        ' The encrypted part is decrypted using the license string as key, and is expected to read
        ' usr=<user>clv=<password>. The password is the text after "clv=".
        l_str_clave = t_obj_criptografia.f_str_decriptar(Request.QueryString("aut").Replace("tkn=", "#").Split("#")(0), t_obj_licencia.f_str_obtenerLicencia(False)).Replace("clv=", "#").Split("#")(1)
        ' The username is the text before "clv=" with "usr=" removed.
        l_str_usuario = t_obj_criptografia.f_str_decriptar(Request.QueryString("aut").Replace("tkn=", "#").Split("#")(0), t_obj_licencia.f_str_obtenerLicencia(False)).Replace("clv=", "#").Split("#")(0).Replace("usr=", "")

        ' The application's default company is used for both validation and ticket creation.
        l_est_validacion = t_obj_usuario.f_est_validarUsuario(l_str_usuario, l_str_clave, samm_logica.Aplicacion.f_str_EmpresaPorDefecto(), Session.SessionID, l_str_token)
        samm_web.web.s_crearTicket(l_est_validacion, samm_logica.Aplicacion.f_str_EmpresaPorDefecto())

    End Sub
End Class
