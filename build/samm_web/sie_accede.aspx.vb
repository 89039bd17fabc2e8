Imports System.Web
Imports System.Web.HttpContext
Imports System.Web.Services
Imports System.Web.Security
Imports samcore
Imports capadatos.samm_datos

Partial Public Class forms_publica_sie_accede
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim ws_hidden As New samm_web.web
        ' The SCGID request header is passed, with "01", to str_autenticarXcodigo.
        Dim str_sie_usuario As String = ws_hidden.str_autenticarXcodigo(Request.ServerVariables.Get("HTTP_SCGID"), "01")
        If str_sie_usuario <> "" Then
            ' A non-empty result is written into the response; an empty result adds nothing.
            Response.Write(str_sie_usuario)
        End If

    End Sub

End Class
