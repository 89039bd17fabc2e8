''' <summary>
''' Binds by record id through the base class first, then forwards only positive ids to inv.
''' </summary>
Public Class controles_cat_inc_inventario
    Inherits obtetor.Componente

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)

        MyBase.s_enlazar(p_id)
        If p_id > 0 Then
            inv.s_enlazar(p_id)
        End If
    End Sub

End Class
