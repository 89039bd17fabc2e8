Namespace samm_web

    ''' <summary>Base de las páginas del sitio móvil: sin ingreso lleva al ingreso móvil.</summary>
    Public Class FormularioMobile
        Inherits Page

        Protected Overrides Sub OnPreInit(ByVal e As EventArgs)
            If web.f_int_usuarioActual() = 0 Then Response.Redirect("~/mob/ini/login.aspx", True)
            MyBase.OnPreInit(e)
        End Sub

        Protected ReadOnly Property Profile() As Profile.ProfileBase
            Get
                Return Context.Profile
            End Get
        End Property

        Protected ReadOnly Property ApplicationInstance() As HttpApplication
            Get
                Return Context.ApplicationInstance
            End Get
        End Property
    End Class

End Namespace

Namespace samm_mobile

    ''' <summary>La misma base con el nombre que usa una página móvil.</summary>
    Public Class FormularioMobile
        Inherits samm_web.FormularioMobile
    End Class

End Namespace
