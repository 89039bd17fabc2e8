''' <summary>
''' Master page with a single content region that, like the grid layout master, backs the inherited
''' popup hooks with the hdd_popup hidden field. The overrides return the field's client id, return
''' its posted value and store a new value. On the first request, the load handler attaches the
''' menu-change hint bubble to the previous-menu image.
''' </summary>
Public Class master_mas_interfazNueva
    Inherits _masterPagePrincipal

    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents bocadillo1 As Global.controles_general_bocadillo
    Protected WithEvents scm_general As Global.System.Web.UI.ScriptManager
    Protected WithEvents error1 As Global.samm_controles.controles_general_error
    Protected WithEvents hdd_popup As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents img_menuAnterior As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents Cabecera1 As Global.samm_controles.controles_general_cabecera
    Protected WithEvents td_fondoizq As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents cph_tituloPagina As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents td_fondocen As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents td_fondoder As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents menuFinal1 As Global.samm_controles.controles_general_menuFinal
    Protected WithEvents td_franjaancha As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents cph_contenido As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Public Overrides Function s_clientHiddenPOPUP() As String
        s_clientHiddenPOPUP = hdd_popup.ClientID
    End Function

    Public Overrides Function f_hdd_HiddenPOPUP() As String
        f_hdd_HiddenPOPUP = hdd_popup.Value
    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(p_str_value As String)
        hdd_popup.Value = p_str_value
    End Sub


    ''' <summary>
    ''' Evento de Carga de la Pagina
    ''' </summary>
    Protected Sub Page_Load1(sender As Object, e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' Click and focus both show the same bubble, using the text stored under cambioMenu in
            ' the res_etiquetas resource, so keyboard focus gets the hint as well as a click.
            img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            ' While the pointer is over the image, the document mousedown handler is cleared, so
            ' the click that opens the bubble does not also close it. On leaving,
            ' ocultar_bocadillo is restored so that a click elsewhere hides the bubble.
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End If

    End Sub

End Class
