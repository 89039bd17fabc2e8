Namespace samm_web

    ''' <summary>
    ''' interfaces/servicio/reporte.aspx, a la que llevan el enlace "Reportar" de la OT del sitio móvil (?idot=&amp;type=mob) y
    ''' los de los bloques del tablero de técnicos con la preferencia ort_programacionReporte (?prog=&amp;idot=, ?idProgramacion=):
    ''' lleva al reporte del programa, el paso a paso del móvil (type=mob) o la página del reporte técnico con un reporte nuevo
    ''' del bloque (?prog=) o de la OT (?nuevo=1&amp;ot=).
    ''' </summary>
    Public Class interfaces_servicio_reporte
        Inherits FormularioASPX

        Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim l_int_prog As Integer = CInt(Val(If(Request.QueryString("prog"), Request.QueryString("idProgramacion"))))
            Dim l_int_ot As Integer = CInt(Val(Request.QueryString("idot")))
            If Request.QueryString("type") = "mob" Then
                Response.Redirect("~/mob/srv/rep_1.aspx?ot=" & l_int_ot)
            ElseIf l_int_prog > 0 Then
                Response.Redirect("~/forms/ort/ort_reporteTecnico.aspx?prog=" & l_int_prog)
            Else
                Response.Redirect("~/forms/ort/ort_reporteTecnico.aspx?nuevo=1&ot=" & l_int_ot)
            End If
        End Sub
    End Class

End Namespace
