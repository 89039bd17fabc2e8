''' <summary>
''' El control de firma (052 servicios_reporte_Firma) tal como lo aloja la página forms/general/firma.aspx (035), que
''' no le pasa nada: toma la empresa, el perfil y el usuario de la sesión, y los parámetros (con, t, id, er) de la
''' dirección, antes de que el control los lea al cargar.
''' </summary>
Public Class controles_general_Firma
    Inherits servicios_reporte_Firma

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        a_str_empresaActual = samm_web.web.f_str_empresaActual
        a_str_rolActual = samm_web.web.f_str_rolActual
        a_int_idUsuarioActual = samm_web.web.f_int_usuarioActual
        a_dic_keyParametros = Request.QueryString.AllKeys.Where(Function(k) k IsNot Nothing).ToDictionary(Function(k) k, Function(k) Request.QueryString(k))
    End Sub
End Class
