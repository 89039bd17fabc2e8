' Master page that relays popup state through the hidden field hdd_popup and matches the script
' manager's async postback timeout to the configured request execution timeout. The three popup
' members share that one field, so a value stored by s_establecerHiddenPOPUP is what
' f_hdd_HiddenPOPUP returns later in the same request. Client script can find the field through
' the id that s_clientHiddenPOPUP returns.
Imports Microsoft
Imports System.Configuration
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Configuration
Imports System.Web.Profile

Partial Class master_mas_FormularioSinGrilla
    Inherits MasterPage

    ''' <summary>Devuelve un cliente hidden de popup</summary>
    Public Overrides Function s_clientHiddenPOPUP() As String
        ' ClientID is the id rendered in the page markup, which can differ from the server id
        ' hdd_popup.
        Return hdd_popup.ClientID
    End Function

    ''' <summary>Devuelve un hidden de popup</summary>
    Public Overrides Function f_hdd_HiddenPOPUP() As String
        Return hdd_popup.Value
    End Function

    ''' <summary>Establece el valor del hidden popup</summary>
    Public Overrides Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        hdd_popup.Value = p_str_value
    End Sub

    Protected ReadOnly Property Profile() As DefaultProfile
        Get
            ' Context.Profile is cast directly, so a profile object of another type raises an
            ' InvalidCastException.
            Return DirectCast(Context.Profile, DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Dim p_int_executionTimeout As Integer = 0
        Dim p_sec_section As HttpRuntimeSection
        'leer el timeout de la sección <httpRuntimeSection> del web.config
        p_sec_section = CType(System.Configuration.ConfigurationManager.GetSection("system.web/httpRuntime"), HttpRuntimeSection)
        If (p_sec_section IsNot Nothing) Then
            ' TotalSeconds is a Double; for example, 110.6 seconds becomes 111 after CInt
            ' rounding.
            p_int_executionTimeout = CInt(p_sec_section.ExecutionTimeout.TotalSeconds)
        End If
        ' With no section or a zero timeout, the script manager keeps its own
        ' AsyncPostBackTimeout.
        If (p_int_executionTimeout > 0) Then
            scm_general.AsyncPostBackTimeout = p_int_executionTimeout
        End If
    End Sub

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If (Not IsPostBack) Then
        End If
    End Sub

End Class
