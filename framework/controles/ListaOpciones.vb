Namespace controles

    ''' <summary>
    ''' RadioButtonList en que asignar SelectedValue = Nothing quita la selección, como en ASP.NET. La de Mono la deja
    ''' marcada, y los formularios limpian así sus opciones (s_limpiarControles) antes de buscar o de crear.
    ''' </summary>
    Public Class ListaOpciones
        Inherits RadioButtonList

        Public Overrides Property SelectedValue As String
            Get
                Return MyBase.SelectedValue
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then ClearSelection() Else MyBase.SelectedValue = value
            End Set
        End Property
    End Class

End Namespace
