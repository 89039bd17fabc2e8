' Parses the parameter as an integer origin id, passes it to uni_unificar and binds that control.
Partial Public Class controles_cat_pop_unificarOtros
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        Me.uni_unificar.a_int_idOrigen = Integer.Parse(p_str)
        Me.uni_unificar.s_enlazar()

    End Sub

End Class
