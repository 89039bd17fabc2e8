' Master page for indicator reports that sets the head title during Init from the "tituloPagina"
' entry in "res_etiquetas".
Imports System.Web.Profile

Partial Public Class mas_repIndicador
    Inherits System.Web.UI.MasterPage

    Protected ReadOnly Property Profile() As DefaultProfile
        Get
            ' DirectCast fails with InvalidCastException if the profile has another type.
            Return DirectCast(Context.Profile, DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Head1.Title = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloPagina")
    End Sub

End Class
