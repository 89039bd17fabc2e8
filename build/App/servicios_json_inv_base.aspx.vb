' Serves one data table as indented UTF-8 JSON, chosen by the "bd" query value and read through an
' AppSamm object built from the "t" value.
Imports Newtonsoft.Json


Partial Public Class servicios_json_inv_base
    Inherits System.Web.UI.Page
    Dim m_objApp As samm_web.AppSamm

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        m_objApp = New samm_web.AppSamm(Request.QueryString("t"))
        Dim fecha As DateTime
        Dim json As String
        Dim tabla As DataTable

        ' Any "bd" other than these four codes, including none, falls to the timestamp-filtered
        ' elements query.
        Select Case Request.QueryString("bd")
            Case "bod"
                tabla = m_objApp.bodegas
            Case "cdc"
                tabla = m_objApp.centrosCosto
            Case "opc"
                tabla = m_objApp.opcionesSugeridos
            Case "sug"
                tabla = m_objApp.repuestosSugeridos(CInt(Request.QueryString("idOT")))
            Case Else
                ' "f" must be exactly 14 digits, read as year (4), then month, day, hour, minute
                ' and second (2 each); otherwise the cutoff falls back to ten years before now.
                If Request.QueryString("f") = "" OrElse (Not IsNumeric(Request.QueryString("f"))) OrElse (Not Request.QueryString("f").Length = 14) Then
                    fecha = Now.AddYears(-10)
                Else
                    fecha = New DateTime(CInt(Request.QueryString("f").Substring(0, 4)), CInt(Request.QueryString("f").Substring(4, 2)), CInt(Request.QueryString("f").Substring(6, 2)), CInt(Request.QueryString("f").Substring(8, 2)), CInt(Request.QueryString("f").Substring(10, 2)), CInt(Request.QueryString("f").Substring(12, 2)))
                End If
                tabla = m_objApp.elementos(fecha, Request.QueryString("k"))
        End Select

        json = JsonConvert.SerializeObject(tabla, Formatting.Indented)
        ' Clearing first and ending afterwards leaves only the JSON in the response body.
        Response.Clear()
        Response.ContentType = "application/json; charset=utf-8"
        Response.Write(json)
        Response.End()
    End Sub

End Class
