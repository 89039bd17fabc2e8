' On each load, including postbacks, fills the mobile main menu's label and links with text from
' the res_etiquetas_mobile resource, then shows or hides links by the current user's role. Nothing
' is carried over from an earlier request.
Imports samm_web

Public Class mob_app_menu
    Inherits FormularioMobile

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarControles()
    End Sub

    Public Sub s_inicializarControles()
        lbl_menuPrincip.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "menuPrincipal")
        lnk_menuComercial.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "menuComercial")
        hprMenu1.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_nuevaSol")
        lnk_solNueva.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_solAbierta")
        lnk_misOT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_misOTs")
        lnk_reportarSinOt.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_reportarSinOT")
        lnk_programacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_programacion")
        lnk_salir.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_salir")
        lnk_req.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "requisiciones")
        ' The requisitions link is shown only when the current user passes the coordinator check.
        lnk_req.Visible = samm_logica.Seguridad.f_bol_esCoordinador(web.f_int_usuarioActual())

        ' The commercial menu link appears only for users the commercial check accepts.
        lnk_menuComercial.Visible = samm_logica.Seguridad.f_bol_esComercial(web.f_int_usuarioActual())

    End Sub
End Class
