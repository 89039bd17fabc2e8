Namespace samm_logica

    Partial Public Class Miscelanea

        ''' <summary>El valor es nulo: Nothing, DBNull o el tipo System.DBNull (el código pasa a veces valor.GetType).</summary>
        Public Shared Function f_bol_esDBNULL(ByVal p_obj_valor As Object) As Boolean
            Return p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor) OrElse GetType(DBNull).Equals(p_obj_valor)
        End Function

        ''' <summary>El DataSet que describe el XML (DataSet.GetXml).</summary>
        Public Shared Function ConvertXMLToDataSet(ByVal p_str_xml As String) As DataSet
            Dim l_dts As New DataSet
            l_dts.ReadXml(New IO.StringReader(p_str_xml))
            Return l_dts
        End Function

        ''' <summary>Tipo del catálogo (cat_subtipoCatalogo.id_tipoCatalogo).</summary>
        Public Enum TipoCatalogo
            Tempario = 3
            Otro = 6
        End Enum

        ''' <summary>El número de un texto con punto decimal; 0 si no lo es.</summary>
        Public Shared Function f_dbl_stringADouble(ByVal p_str_valor As String) As Double
            Dim l_dbl As Double = 0
            Double.TryParse(If(p_str_valor, "").Replace(",", "."), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, l_dbl)
            Return l_dbl
        End Function

        ''' <summary>Los días de la semana desde p_int_primerDia (DayOfWeek; 0 domingo): dia (DayOfWeek) y textoDia (nombre en la cultura actual).</summary>
        Public Shared Function f_dtt_diasSemana(ByVal p_int_primerDia As Integer) As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("dia", GetType(Integer))
            l_dtt.Columns.Add("textoDia")
            For l_int_i As Integer = 0 To 6
                Dim l_int_dia As Integer = (p_int_primerDia + l_int_i) Mod 7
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
