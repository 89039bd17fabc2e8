Imports capadatos.samm_datos
Imports samm_logica
Imports samm_controles
Partial Class controles_cat_pop_unificarActividades
    Inherits Componente


    ''' <summary>
    ''' The parameter is the origin id; Integer.Parse throws if the text is not a whole number.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        Me.uni_unificar.a_int_idOrigen = Integer.Parse(p_str)
        Me.uni_unificar.s_enlazar()
    End Sub

End Class
