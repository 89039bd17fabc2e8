' Master page that, on the first request only, makes img_menuAnterior show the cambioMenu text
' from res_etiquetas in a bubble on click or focus. It turns document.onmousedown off while the
' pointer is over the image and sets it back to ocultar_bocadillo when the pointer leaves.
Imports System.Web.UI.WebControls
Partial Class master_master_mas_fomularioSinGrillaNoAjax
    Inherits MasterPage

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The script attributes are assigned only on the first request, never on postbacks.
        If Not Me.IsPostBack Then

            img_menuAnterior.Attributes("onclick") = "javascript:" & _
                                             "s_mostrarBocadillo(event," & _
                                             "'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"

            img_menuAnterior.Attributes("onfocus") = "javascript:" & _
            "s_mostrarBocadillo(event," & _
            "'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"

            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"

            ' Leaving the image restores ocultar_bocadillo, so a mousedown elsewhere on the page
            ' runs it.
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End If

    End Sub
End Class
