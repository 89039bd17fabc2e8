' Backs a master page that holds a popup value in hdd_popup: the overrides return its client ID or
' current value, or let a content page overwrite it. On the first request only, Page_Load1
' attaches client script to img_menuAnterior that shows a bubble with text from
' web.f_str_textoDesdeArchivoRecurso.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class mas_grillaFormularioHorizontal
    Inherits MasterPage

#Region "public"
    Public Overrides Function s_clientHiddenPOPUP() As String
        Return hdd_popup.ClientID
    End Function

    Public Overrides Function f_hdd_HiddenPOPUP() As String
        Return hdd_popup.Value
    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(p_str_value As String)
        hdd_popup.Value = p_str_value
    End Sub

    Protected Sub Page_Load1(sender As Object, e As EventArgs) Handles Me.Load
        If (Not IsPostBack) Then

            img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            ' Hovering clears document.onmousedown so that clicking the image does not hide the
            ' bubble it opens; leaving the image restores ocultar_bocadillo.
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        End If
    End Sub
#End Region


End Class
