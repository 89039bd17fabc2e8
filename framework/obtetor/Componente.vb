Namespace obtetor

    ''' <summary>La base Componente con el nombre que usan los controles de obtetor.</summary>
    Public Class Componente
        Inherits samm_web.Componente
    End Class

End Namespace
