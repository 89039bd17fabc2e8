Namespace samm_logica

    Partial Public Class Aplicacion
        Private Shared ReadOnly m_dic_multiempresa As New Concurrent.ConcurrentDictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Los registros de la tabla son de cada empresa: la tabla tiene la columna eid (se mira una vez por tabla).</summary>
        Public Shared Function f_bol_tablaMultiempresa(ByVal p_str_tabla As String) As Boolean
            Return m_dic_multiempresa.GetOrAdd(If(p_str_tabla, ""), Function(t) capadatos.Idae.f_dtt_consultar("select 1 from information_schema.columns where table_schema = database() and table_name = @p0 and column_name = 'eid'", t.ToLower).Rows.Count > 0)
        End Function
    End Class

End Namespace
