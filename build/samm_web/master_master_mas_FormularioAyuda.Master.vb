' Master page that gives its base-class overrides access to the hidden field hdd_popup and, on the
' first request only, makes img_menuAnterior show a bubble through the client function
' s_mostrarBocadillo. The mouse handlers turn document.onmousedown off while the pointer is over
' the image and set it back to ocultar_bocadillo outside it.
Imports System.Web.UI.WebControls
Imports System.Web.UI

Partial Class master_master_mas_FormularioAyuda
    Inherits MasterPage

    ''' <summary>
    ''' CType throws InvalidCastException if the context profile is not a DefaultProfile.
    ''' </summary>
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

    ''' <summary>
    ''' Client scripts must use the rendered ClientID, not the server ID, to find hdd_popup in the
    ''' page.
    ''' </summary>
    Public Overrides Function s_clientHiddenPOPUP() As String
        Dim str_id As String

        'Devuelve NomControl para poder ser usado en scripts del lado cliente
        str_id = hdd_popup.ClientID
        Return str_id

    End Function
    Public Overrides Function f_hdd_HiddenPOPUP() As String
        'Valor del hidden del popup
        Dim str_valor As String

        str_valor = hdd_popup.Value

        Return str_valor

    End Function

    Public Overrides Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        hdd_popup.Value = p_str_value
    End Sub

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Me.IsPostBack Then

            ' The same bubble script runs on a click and on keyboard focus, and the text from the
            ' res_etiquetas resource key cambioMenu is placed inside single quotes.
            img_menuAnterior.Attributes("onclick") = "javascript:" & _
                                             "s_mostrarBocadillo(event," & _
                                             "'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"

            img_menuAnterior.Attributes("onfocus") = "javascript:" & _
            "s_mostrarBocadillo(event," & _
            "'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"

            ' Clearing the document handler keeps a mousedown on the image itself from calling
            ' ocultar_bocadillo.
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"

            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End If

    End Sub
End Class
