Imports System.Web.Profile
Partial Public Class mas_formularioNuevo
    Inherits samm_web.MasterPage

    Protected ReadOnly Property Profile() As DefaultProfile
        Get
            ' The cast fails with InvalidCastException when the configured profile is not a
            ' DefaultProfile.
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
        ' Pages pass this rendered id to client script; the server ID alone would not match the
        ' element in the browser.
        Return hdd_popup.ClientID

    End Function

    '/**
    '  * Fecha:        29/Jul/2010
    '  * Modulo:       Controles de Selección Masiva
    '  * Descripción:  Devuelve el valor del manejo del PopUp
    ' */
    Public Overrides Function f_hdd_HiddenPOPUP() As String
        ' The value comes from the last postback, including changes made in the browser.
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
