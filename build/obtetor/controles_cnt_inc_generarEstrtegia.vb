Public Class controles_cnt_inc_generarEstrtegia
    Inherits Componente
    Public Event atras(ByVal sender As Object, ByVal e As CommandEventArgs)
End Class
