Namespace controles

    ''' <summary>
    ''' Botón de imagen de los formularios; sin texto alterno muestra el nombre de su acción (imbGuardar → Guardar). Con
    ''' validadores de su grupo que no se cumplen no avisa Click, como no lo enviaría el navegador que los evalúa.
    ''' </summary>
    Public Class BotonImagen
        Inherits ImageButton

        Protected Overrides Sub OnClick(ByVal e As ImageClickEventArgs)
            If CausesValidation AndAlso Page IsNot Nothing AndAlso Not Page.IsValid Then Return
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If AlternateText = "" AndAlso ID IsNot Nothing Then
                Dim l_str_accion As String = Regex.Replace(ID, "^(imb|bti|btn|img|imgb)_?", "", RegexOptions.IgnoreCase)
                If l_str_accion <> "" Then AlternateText = Char.ToUpper(l_str_accion(0)) & l_str_accion.Substring(1)
            End If
        End Sub
    End Class

End Namespace
