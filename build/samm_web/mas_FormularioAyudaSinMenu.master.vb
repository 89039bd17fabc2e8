' Exposes the hidden popup field to the base master page by client ID, value read and value write,
' and on first load wires the previous-menu image to show a resource-text bubble.
Imports System.Web.UI.WebControls
Partial Class master_master_mas_FormularioAyudaSinMenu
    Inherits MasterPage

    Public Overrides Function s_clientHiddenPOPUP() As String
        Return hdd_popup.ClientID
    End Function

    Public Overrides Function f_hdd_HiddenPOPUP() As String
        Return hdd_popup.Value
    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        hdd_popup.Value = p_str_value
    End Sub

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set only on the first request, because control attributes are kept in view state across
        ' postbacks.
        If Not Page.IsPostBack Then
            Me.img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") + "')"
            Me.img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") + "')"
            ' While the pointer is over the image, the document mousedown handler is cleared;
            ' leaving the image restores ocultar_bocadillo.
            Me.img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            Me.img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End If
    End Sub
End Class
