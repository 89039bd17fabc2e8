Namespace samm_logica

    Partial Public Class Miscelanea

        ''' <summary>El DataSet que describe un texto XML (vacío si no hay texto).</summary>
        Public Shared Function ConvertXMLToDataSet(ByVal p_str_xml As String) As DataSet
            Dim l_dts As New DataSet
            If String.IsNullOrEmpty(p_str_xml) Then Return l_dts
            Using l_obj_lector As New IO.StringReader(p_str_xml)
                l_dts.ReadXml(l_obj_lector)
            End Using
            Return l_dts
        End Function
        ''' <summary>El valor es nulo: Nothing, DBNull o el tipo System.DBNull (el código pasa a veces valor.GetType).</summary>
        Public Shared Function f_bol_esDBNULL(ByVal p_obj_valor As Object) As Boolean
            Return p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) OrElse GetType(DBNull).Equals(p_obj_valor)
        End Function
        ''' <summary>Una lista de ids separados por comas como enteros (sin los vacíos).</summary>
        Public Shared Function f_intV_crearLista(ByVal p_str_lista As String) As Integer()
            Return If(p_str_lista, "").Split(","c).Where(Function(s) s.Trim <> "").Select(Function(s) CInt(s.Trim)).ToArray
        End Function

        ''' <summary>p_int_cantidad espacios de HTML.</summary>
        Public Shared Function f_str_espacios(ByVal p_int_cantidad As Integer) As String
            Return String.Concat(Enumerable.Repeat("&nbsp;", p_int_cantidad))
        End Function
    End Class

End Namespace
