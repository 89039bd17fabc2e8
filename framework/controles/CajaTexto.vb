Namespace controles

    ''' <summary>
    ''' El TextBox de todo el sitio (web.config, pages/tagMapping). El TextBox de Mono escribe tras "&lt;textarea …&gt;" un
    ''' salto de línea con la sangría del escritor y luego el texto; el navegador quita sólo el salto, así que cada
    ''' postback sumaba tabulaciones al texto. Sin sangría queda sólo el salto, que el navegador quita.
    ''' </summary>
    Public Class CajaTexto
        Inherits TextBox

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim l_int_sangria As Integer = writer.Indent
            writer.Indent = 0
            MyBase.Render(writer)
            writer.Indent = l_int_sangria
        End Sub
    End Class

End Namespace
