''' <summary>
''' Declares no members of its own, so all its behaviour comes from obtetor.Componente.
''' </summary>
Public Class controles_cat_pop_importarPrecios
    Inherits obtetor.Componente

End Class
