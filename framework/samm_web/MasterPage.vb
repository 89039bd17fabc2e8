Namespace samm_web

    ''' <summary>Base de las páginas maestras: el campo oculto del popup y el registro de scripts.</summary>
    Public Class MasterPage
        Inherits System.Web.UI.MasterPage

        Public Overridable Function s_clientHiddenPOPUP() As String
            Return ""
        End Function

        Public Overridable Function f_hdd_HiddenPOPUP() As String
            Return ""
        End Function

        Public Overridable Sub s_establecerHiddenPOPUP(ByVal p_str_value As String)
        End Sub

        ''' <summary>Registra un script de inicio que también corre en las devoluciones parciales.</summary>
        Public Sub s_aplicarScript(ByVal p_ctl As Control, ByVal p_str_script As String, ByVal p_bln_etiquetas As Boolean)
            ScriptManager.RegisterStartupScript(p_ctl, p_ctl.GetType, p_ctl.ClientID & p_str_script.GetHashCode, p_str_script, p_bln_etiquetas)
        End Sub
    End Class

    ''' <summary>Nombre con que dos maestras heredan la misma base.</summary>
    Public Class _masterPagePrincipal
        Inherits MasterPage
    End Class

End Namespace
