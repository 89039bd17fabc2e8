''' <summary>
''' La página del documento de alquiler (forms/doc/doc_documento_alquiler.aspx): la de documentos, con la dirección que leen sus
''' pestañas de afiliar equipos y repuestos (?alq=&lt;alquiler&gt;, 0 sin alquiler elegido). Al elegir otro alquiler en la grilla la
''' página se vuelve a abrir en él (?id=&amp;alq=).
''' </summary>
Public Class forms_doc_doc_documento_alquiler
    Inherits samm_web.FormularioDocumento

    Protected Overrides Sub OnPreInit(ByVal e As EventArgs)
        If Request.QueryString("alq") Is Nothing Then
            Response.Redirect(f_str_direccion(CInt(Val(Request.QueryString("id")))), True)
        End If
        MyBase.OnPreInit(e)
    End Sub

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        If IsPostBack AndAlso a_int_idRegistroSeleccionado > 0 AndAlso a_int_idRegistroSeleccionado <> CInt(Val(Request.QueryString("alq"))) Then
            Response.Redirect(f_str_direccion(a_int_idRegistroSeleccionado), True)
        End If
        MyBase.OnPreRender(e)
    End Sub

    Private Function f_str_direccion(ByVal p_int_id As Integer) As String
        Return Request.Path & "?" & If(p_int_id > 0, "id=" & p_int_id & "&", "") & "alq=" & p_int_id
    End Function
End Class
