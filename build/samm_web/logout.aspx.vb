Option Strict On
Option Explicit On
Imports System.Web.HttpContext
''' <summary>
''' Clase nativa para el cierre de sesiones de la aplicación.
''' </summary>

Partial Class logout
    Inherits System.Web.UI.Page

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        '//Borrar todas las cookies de la sesión
        Request.Cookies.Clear()
        Response.Cookies.Clear()

        If TypeOf Current.User.Identity Is System.Web.Security.FormsIdentity Then
            'Cerramos toda la sesion abierta en la base 
            web.s_cerrarSesionBD(
                CType(CType(
                        Current.User.Identity, 
                        System.Web.Security.FormsIdentity).Ticket.UserData, 
                    Int32))
        End If
        Session.Clear()
        '//Eliminar todos los datos de la sesión
        Session.Abandon()
        '//Cerrar la sesión
        System.Web.Security.FormsAuthentication.SignOut()
        If Request.QueryString("m") <> "1" Then
            If Request.QueryString("url") = "" Then
                Response.Redirect("login.aspx", True)
            Else
                Response.Redirect("login.aspx?ReturnURl=" & Server.UrlEncode(Request.QueryString("url")), True)
            End If
        Else
            hprLogin.NavigateUrl = "login.aspx?ReturnURl=" & Server.UrlEncode(Request.QueryString("url"))
        End If
    End Sub

End Class
