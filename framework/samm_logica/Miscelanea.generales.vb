Namespace samm_logica

    ''' <summary>Utilidades de texto, listas y fechas.</summary>
    Partial Public Class Miscelanea

        Public Shared Function f_str_stringToBase64(ByVal p_str_texto As String, ByVal p_obj_codificacion As Encoding) As String
            Return Convert.ToBase64String(p_obj_codificacion.GetBytes(If(p_str_texto, "")))
        End Function

        ''' <summary>Los valores no vacíos de la columna separados por p_str_separador ("" si no hay tabla).</summary>
        Public Shared Function f_str_campoToComas(ByVal p_dtt As DataTable, ByVal p_str_columna As String, Optional ByVal p_str_separador As String = ",") As String
            If p_dtt Is Nothing OrElse Not p_dtt.Columns.Contains(p_str_columna) Then Return ""
            Return String.Join(p_str_separador, p_dtt.Rows.Cast(Of DataRow).Where(Function(r) Not IsDBNull(r(p_str_columna)) AndAlso CStr(r(p_str_columna)) <> "").Select(Function(r) CStr(r(p_str_columna))))
        End Function

        ''' <summary>El texto es un número.</summary>
        Public Shared Function EsNumero(ByVal p_str_texto As String) As Boolean
            Return IsNumeric(p_str_texto)
        End Function

        ''' <summary>El texto cortado a p_int_largo caracteres, con "..." si se cortó.</summary>
        Public Shared Function f_str_textoLargoCompleto(ByVal p_str_texto As String, ByVal p_int_largo As Integer) As String
            Dim l_str As String = If(p_str_texto, "")
            Return If(l_str.Length <= p_int_largo, l_str, l_str.Substring(0, p_int_largo) & "...")
        End Function

        ''' <summary>Primer y último día del mes, "dd/MM/yyyy-dd/MM/yyyy 23:59".</summary>
        Public Shared Function f_str_tooltipfechas_mes(ByVal p_int_ano As Integer, ByVal p_int_mes As Integer) As String
            Dim l_dat As New Date(p_int_ano, p_int_mes, 1)
            Return l_dat.ToString("dd/MM/yyyy") & "-" & l_dat.AddMonths(1).AddDays(-1).ToString("dd/MM/yyyy") & " 23:59"
        End Function

        Public Shared Function f_int_numerosemanaAño(ByVal p_dat_fecha As Date) As Integer
            Return Globalization.CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(p_dat_fecha, Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
        End Function
    End Class

End Namespace
