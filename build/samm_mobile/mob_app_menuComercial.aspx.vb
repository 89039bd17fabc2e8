' On each load, fills the commercial menu's label and links from the res_etiquetas_mobile resource
' and decides whether the user sees a link back to the main menu. The heading uses the
' menuComercial key, the same key the main menu uses for its link to this page.
Imports samm_web

Public Class mob_app_menuComercial
    Inherits FormularioMobile
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_inicializarControles()
    End Sub

    Public Sub s_inicializarControles()
        lbl_menuPrincip.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "menuComercial")
        lnk_cotNueva.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_cotNueva")
        lnk_misCOT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_misCOT")
        lnk_misOT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_misOTs")
        lnk_consultaRef.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_consultaRef")
        lnk_menuP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "menuPrincipal")
        lnk_salir.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_salir")
        ' Or does not short-circuit, so both role checks run; coordinators and technicians see the
        ' main-menu link, and other users get none.
        lnk_menuP.Visible = samm_logica.Seguridad.f_bol_esCoordinador(web.f_int_usuarioActual()) Or samm_logica.Seguridad.f_bol_esTecnico(web.f_int_usuarioActual())
        lnk_misClientes.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_misClientes")

    End Sub
End Class
