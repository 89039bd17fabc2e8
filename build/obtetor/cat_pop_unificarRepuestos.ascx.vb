' Passes the parameter as an integer origin id to uni_unificar, then binds that control.
Partial Class controles_cat_pop_unificarRepuestos
    Inherits Componente


#Region "Sobreescritos"

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        uni_unificar.a_int_idOrigen = Int32.Parse(p_str)
        uni_unificar.s_enlazar()
    End Sub

#End Region

End Class
