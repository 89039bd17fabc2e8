' Appends a version line to the page footer: application version, the "versionbd" parameter from
' the current company's configuration in brackets, then a resource label.
Option Strict On
Option Explicit On
Imports samm_logica

Partial Class forms_publica_sie_autentica
    Inherits System.Web.UI.Page


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        lblPie.Text &= "<br/>ver. " & Aplicacion.f_str_version() & "[" & Aplicacion.f_str_parametroGeneral("versionbd", "general", samm_web.web.f_str_empresaActual("gen_config")) & "]" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "version")

    End Sub
End Class
