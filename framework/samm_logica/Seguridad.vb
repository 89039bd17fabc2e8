Namespace samm_logica

    Public Class Seguridad

        ''' <summary>Escapa comillas y barras para que el texto no cambie la instrucción SQL en que se pega.</summary>
        Public Shared Function f_str_AsegurarSQL(ByVal p_str_texto As String, ByVal p_bln_esClave As Boolean, ByVal p_enu_tipo As enu_tipoConsulta) As String
            Return If(p_str_texto, "").Replace("\", "\\").Replace("'", "''")
        End Function

        ''' <summary>Clave aleatoria de letras y números de la longitud dada.</summary>
        Public Shared Function f_str_GenerarClave(ByVal p_int_longitud As Integer) As String
            Const l_str_caracteres As String = "ABCDEFGHJKLMNPQRSTUVWXYZabcdefghijkmnpqrstuvwxyz23456789"
            Dim l_byteV(p_int_longitud - 1) As Byte
            Using l_obj_rng As Security.Cryptography.RandomNumberGenerator = Security.Cryptography.RandomNumberGenerator.Create()
                l_obj_rng.GetBytes(l_byteV)
            End Using
            Return New String(l_byteV.Select(Function(b) l_str_caracteres(b Mod l_str_caracteres.Length)).ToArray)
        End Function
    End Class

    Public Class MiscelaneaBD
        Public Shared Function f_str_AsegurarSQL(ByVal p_str_texto As String, ByVal p_bln_esClave As Boolean) As String
            Return Seguridad.f_str_AsegurarSQL(p_str_texto, p_bln_esClave, enu_tipoConsulta.filtro)
        End Function
    End Class

End Namespace
