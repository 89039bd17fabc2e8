Namespace samm_controles

    ''' <summary>La base Componente con el nombre que usan dos controles de órdenes de trabajo.</summary>
    Public Class Componente
        Inherits samm_web.Componente
    End Class

End Namespace
