' Answers a session check: when the current user id is above zero it writes "ok|" followed by that
' id; otherwise it redirects the parent window to the "u" query value, but only if
' f_bln_destinoLocal accepts it.
Option Strict On
Option Explicit On

Partial Class forms_publica_checkSession
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If web.f_int_usuarioActual() > 0 Then
            Response.Write("ok|" & web.f_int_usuarioActual())
        Else
            Dim destino As String = Request.QueryString("u")
            If f_bln_destinoLocal(destino) Then
                ScriptManager.RegisterStartupScript(Me, GetType(Page), "script1", "<script type=text/javascript>window.parent.location.href = '" & HttpUtility.JavaScriptStringEncode(destino) & "';</script>", False)
            End If
        End If
    End Sub

    Private Function f_bln_destinoLocal(ByVal destino As String) As Boolean
        If destino Is Nothing Then destino = String.Empty
        For Each c As Char In destino
            If Char.IsControl(c) Then Return False
        Next
        Dim resuelto As Uri = Nothing
        If Not Uri.TryCreate(Request.Url, destino, resuelto) Then Return False
        ' Relative values resolve against Request.Url, so "//otro.com/x" becomes host otro.com and
        ' fails the host match, as does any scheme other than http or https.
        Return (resuelto.Scheme = Uri.UriSchemeHttp OrElse resuelto.Scheme = Uri.UriSchemeHttps) AndAlso String.Equals(resuelto.Host, Request.Url.Host, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
