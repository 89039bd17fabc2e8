Imports System.Web.Profile

Partial Class master_master_mas_FormularioAyuda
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
        ' ClientID is the rendered id, which differs from the server ID inside a naming container,
        ' so client script must look the field up by this value.
        Return hdd_popup.ClientID

    End Function

    '/**
    '  * Fecha:        29/Jul/2010
    '  * Modulo:       Controles de Selección Masiva
    '  * Descripción:  Devuelve el valor del manejo del PopUp
    ' */
    Public Overrides Function f_hdd_HiddenPOPUP() As String
        ' Returns what the browser posted, so a change made by client script is visible here after
        ' the next postback.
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
End Class
