Namespace obtetor

    ''' <summary>El globo de ayuda con el nombre que declaran los formularios de obtetor; el de las maestras hereda de él.</summary>
    Public Class controles_general_bocadillo
        Inherits UserControl
    End Class

End Namespace
