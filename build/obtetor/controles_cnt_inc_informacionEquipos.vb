Public Class controles_cnt_inc_informacionEquipos
    Inherits Componente
    Public Event atras(ByVal sender As Object, ByVal e As CommandEventArgs)
End Class
