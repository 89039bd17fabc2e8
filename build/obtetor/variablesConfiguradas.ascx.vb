Imports System.Web.UI.WebControls

Partial Class controles_gen_inc_variablesConfiguradas
    Inherits samm_web.Componente


    ''' <summary>
    ''' Runs the base binding first, then writes the selected record id into Label1.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_int_idRegistroSeleccionado As Integer)
        MyBase.s_enlazar(p_int_idRegistroSeleccionado)
        ' For example, id 42 shows "s_enlazar:  42", with two spaces after the colon.
        Label1.Text = "s_enlazar:  " & p_int_idRegistroSeleccionado

    End Sub
End Class
