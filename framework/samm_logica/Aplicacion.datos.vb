Namespace samm_logica

    Partial Public Class Aplicacion

        ''' <summary>Filas de view_&lt;tabla&gt; con el filtro (fragmento SQL del código) y las columnas dadas, de la empresa si se da.</summary>
        Public Shared Function f_dtt_datosXtabla(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_columnas As String, Optional ByVal p_str_eid As String = "") As DataTable
            Dim l_str_sql As String = "select " & If(String.IsNullOrWhiteSpace(p_str_columnas), "*", p_str_columnas) & " from [view_" & p_str_tabla.Replace("]", "") & "] where " & If(String.IsNullOrWhiteSpace(p_str_filtro), "1 = 1", "(" & p_str_filtro & ")")
            If p_str_eid <> "" Then l_str_sql &= " and (eid = @p0 or eid is null or eid = '')"
            Return capadatos.Idae.f_dtt_consultar(l_str_sql, p_str_eid)
        End Function
    End Class

End Namespace
