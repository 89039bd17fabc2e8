Namespace controles

    Partial Public Class BotonImagen

        ''' <summary>Alto del botón en píxeles (0: el de la imagen), como lo pone el marcado de cambiarClave.</summary>
        Public Property Alto As Integer
            Get
                Return CInt(Height.Value)
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then Height = Unit.Pixel(value)
            End Set
        End Property
    End Class

End Namespace
