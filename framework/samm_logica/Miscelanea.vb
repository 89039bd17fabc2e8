Namespace samm_logica

    Partial Public Class Miscelanea

        ''' <summary>El valor es nulo: Nothing, DBNull o el tipo System.DBNull (el código pasa a veces valor.GetType).</summary>
        Public Shared Function f_bol_esDBNULL(ByVal p_obj_valor As Object) As Boolean
            Return p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) OrElse GetType(DBNull).Equals(p_obj_valor)
        End Function

        ''' <summary>El texto es un número en la cultura actual.</summary>
        Public Shared Function EsNumero(ByVal p_str_valor As String) As Boolean
            Return Double.TryParse(p_str_valor, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, Nothing)
        End Function

        ''' <summary>El DataSet que describe el XML (DataSet.GetXml).</summary>
        Public Shared Function ConvertXMLToDataSet(ByVal p_str_xml As String) As DataSet
            Dim l_dts As New DataSet
            l_dts.ReadXml(New IO.StringReader(p_str_xml))
            Return l_dts
        End Function

        ''' <summary>Los días de la semana (dia: el número de DayOfWeek, textoDia: su nombre en la cultura actual) desde p_byt_primerDia.</summary>
        Public Shared Function f_dtt_diasSemana(ByVal p_byt_primerDia As Byte) As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("dia", GetType(Integer))
            l_dtt.Columns.Add("textoDia")
            For l_int As Integer = 0 To 6
                Dim l_int_dia As Integer = (p_byt_primerDia + l_int) Mod 7
                l_dtt.Rows.Add(l_int_dia, Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetDayName(CType(l_int_dia, DayOfWeek)))
            Next
            Return l_dtt
        End Function

        ''' <summary>Los enteros de una lista separada por comas ("3,5,8"); lo que no es entero no entra.</summary>
        Public Shared Function f_intV_crearLista(ByVal p_str_lista As String) As Integer()
            Dim l_int As Integer
            Return (If(p_str_lista, "")).Split(","c).Where(Function(s) Integer.TryParse(s.Trim, l_int)).Select(Function(s) CInt(s.Trim)).ToArray
        End Function

        ''' <summary>p_int_cantidad espacios de HTML.</summary>
        Public Shared Function f_str_espacios(ByVal p_int_cantidad As Integer) As String
            Return String.Concat(Enumerable.Repeat("&nbsp;", p_int_cantidad))
        End Function
    End Class

End Namespace
