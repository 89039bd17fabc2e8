Namespace samm_logica

    Partial Public Class Miscelanea

        ''' <summary>El valor es nulo: Nothing, DBNull o el tipo System.DBNull (el código pasa a veces valor.GetType).</summary>
        Public Shared Function f_bol_esDBNULL(ByVal p_obj_valor As Object) As Boolean
            Return p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) OrElse GetType(DBNull).Equals(p_obj_valor)
        End Function
    End Class

End Namespace
