Partial Class controles_ter_pop_unificarZona
    Inherits Componente

#Region "Metodos"

    ''' <summary>
    ''' Passes the given id to uni_unificar as the source record, turns on its delete-source option,
    ''' then binds it.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        uni_unificar.a_int_idOrigen = CInt(p_str)
        uni_unificar.a_bol_OpcionEliminarOrigen = True
        uni_unificar.s_enlazar()
    End Sub

#End Region

End Class
