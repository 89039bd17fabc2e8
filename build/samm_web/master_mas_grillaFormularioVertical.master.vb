''' <summary>
''' Master page that lays out a grid-and-form screen around several content regions, some of them
''' inside update panels for partial postbacks. It backs the popup hooks inherited from the base
''' master with a single hidden field. The three overrides let the base class and content pages get
''' that field's rendered id, read its posted value and write a new one, so popup state travels
''' between browser and server through that one field. On the first request only, the load handler
''' sets up the previous-menu image to show a bubble with a localized hint.
''' </summary>
Public Class master_mas_grillaFormularioVertical
    Inherits _masterPagePrincipal

    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents bocadillo1 As Global.controles_general_bocadillo
    Protected WithEvents scm_general As Global.System.Web.UI.ScriptManager
    Protected WithEvents error1 As Global.samm_controles.controles_general_error
    ''' <summary>
    ''' Holds popup state as a plain string. Because it is a hidden form field, its value is posted
    ''' back with each submit, and f_hdd_HiddenPOPUP reads it from there.
    ''' </summary>
    Protected WithEvents hdd_popup As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents img_menuAnterior As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents Cabecera1 As Global.samm_controles.controles_general_cabecera
    Protected WithEvents td_fondoizq As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents cph_tituloPagina As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents td_fondocen As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents td_fondoder As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents menuFinal1 As Global.samm_controles.controles_general_menuFinal
    Protected WithEvents td_franjaancha As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress
    Protected WithEvents td_franjaModulo As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents cph_botones As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents upp_botones As Global.System.Web.UI.UpdatePanel
    Protected WithEvents cph_grilla As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents cph_barraHerramientas As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents upp_barra As Global.System.Web.UI.UpdatePanel
    Protected WithEvents cph_informacionMovil As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents cph_informacion As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents cph_general As Global.System.Web.UI.WebControls.ContentPlaceHolder
    Protected WithEvents upp_detalle As Global.System.Web.UI.UpdatePanel
    Protected WithEvents hdd_cargaCompleta As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Returns the rendered client id rather than the server id, so client script built elsewhere
    ''' can find the field even when it sits inside naming containers.
    ''' </summary>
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
        ' Runs only on the first request. Attributes set on an HTML server control are kept in its
        ' view state, so later postbacks still render them.
        If Not IsPostBack Then
            img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End If
    End Sub

End Class
