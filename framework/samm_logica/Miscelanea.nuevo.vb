Namespace samm_logica

    Partial Public Class Miscelanea

        ''' <summary>
        ''' Plural en español, la regla de los nombres f_dtt&lt;tabla&gt;es/s de la capa de datos: tras vocal "s",
        ''' tras "z" "ces" y tras otra consonante "es" (equipo → equipos, sucursal → sucursales, ot → otes).
        ''' </summary>
        Public Shared Function f_str_plural(ByVal p_str_texto As String) As String
            Dim l_str As String = If(p_str_texto, "")
            If l_str = "" Then Return ""
            If "aeiouáéíóú".Contains(Char.ToLower(l_str(l_str.Length - 1))) Then Return l_str & "s"
            If l_str.EndsWith("z") Then Return l_str.Substring(0, l_str.Length - 1) & "ces"
            Return l_str & "es"
        End Function
    End Class

End Namespace
