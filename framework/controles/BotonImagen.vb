Namespace controles

    ''' <summary>Botón de imagen de los formularios; muestra el texto alterno cuando no hay imagen.</summary>
    Public Class BotonImagen
        Inherits ImageButton
    End Class

End Namespace
