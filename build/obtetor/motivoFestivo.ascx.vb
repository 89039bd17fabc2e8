' Popup that edits a reason text and reports the outcome through OnAceptar as a CommandEventArgs.
' When s_establecerParametro gets any value other than "-1", it fills the textbox, shows the
' remove button and sets a_int_idRegistro to -5. That -5 later makes accept raise "editar" with
' the text instead of "crear", while remove raises "quitar" with True.
Partial Class controles_gen_pop_motivoFestivo
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        If p_str <> "-1" Then
            a_int_idRegistro = -5
            txt_motivoFestivo.Text = p_str
            bti_quitar.Visible = True
        Else
            bti_quitar.Visible = False
        End If
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim l_str_retorno As String = txt_motivoFestivo.Text

        If a_int_idRegistro = -5 Then
            OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("editar", l_str_retorno))
        Else
            OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("crear", l_str_retorno))
        End If
    End Sub

    Protected Sub bti_quitar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_quitar.Click
        OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("quitar", True))
    End Sub

End Class
