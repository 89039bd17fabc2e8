Imports samm_controles
Imports System.Web.Profile
Imports System.Web.UI


Partial Class mas_grillaFormularioHorizontalNoAjax

    Inherits samm_web.MasterPage

    Protected ReadOnly Property Profile() As DefaultProfile
        Get
            Return CType(Context.Profile, DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    '/**
    ' * Fecha:        06/Jul/2010
    ' * Modulo:       Controles de Selección Masiva
    ' * Descripción:  Obtiene el id del control que se utiliza para el manejo del PopUp
    ' */
    Public Overrides Function s_clientHiddenPOPUP() As String
        ' Client script must use ClientID, not the server ID, to find the field.
        Return hdd_popup.ClientID

    End Function

    '/**
    '  * Fecha:        29/Jul/2010
    '  * Modulo:       Controles de Selección Masiva
    '  * Descripción:  Devuelve el valor del manejo del PopUp
    ' */
    Public Overrides Function f_hdd_HiddenPOPUP() As String
        Return hdd_popup.Value

    End Function

    '/**
    ' * Fecha:        29/Jul/2010
    ' * Modulo:       Controles de Selección Masiva
    ' * Descripción:  Establace el valor del manejo del PopUp
    ' */
    Public Overrides Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        hdd_popup.Value = p_str_value
    End Sub

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set only on the first request; the attributes survive postbacks through view state, so
        ' turning view state off on the image loses them.
        If Not IsPostBack Then
            ' The resource text goes unescaped inside a single-quoted script string, so it must
            ' contain no apostrophe or backslash.
            img_menuAnterior.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            img_menuAnterior.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambioMenu") & "')"
            ' Clearing document.onmousedown while the pointer is over the image stops the
            ' page-wide handler from running on this click; mouseout puts ocultar_bocadillo back.
            img_menuAnterior.Attributes("onmouseover") = "document.onmousedown = null;"
            img_menuAnterior.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        End If
    End Sub
End Class
