Namespace samm_logica

    Partial Public Class Aplicacion

        ''' <summary>Filas de view_&lt;tabla&gt; con el filtro (fragmento SQL del código) y las columnas dadas, de la empresa si se da.</summary>
        Public Shared Function f_dtt_datosXtabla(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_columnas As String, Optional ByVal p_str_eid As String = "") As DataTable
            Dim l_str_sql As String = "select " & If(String.IsNullOrWhiteSpace(p_str_columnas), "*", p_str_columnas) & " from [view_" & p_str_tabla.Replace(".", "_").Replace("]", "") & "] where " & If(String.IsNullOrWhiteSpace(p_str_filtro), "1 = 1", "(" & p_str_filtro & ")")
            If p_str_eid <> "" Then l_str_sql &= " and (eid = @p0 or eid is null or eid = '')"
            Return capadatos.Idae.f_dtt_consultar(l_str_sql, p_str_eid)
        End Function

        ''' <summary>
        ''' El registro de uid p_str_uid se puede editar desde la empresa actual: es de ella o de ninguna. El de otra empresa
        ''' (que se ve desde la actual) sólo se muestra, con los textos de sus claves foráneas.
        ''' </summary>
        Public Shared Function f_bol_registroEditable(ByVal p_str_uid As String, ByVal p_str_tabla As String) As Boolean
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select eid from [view_" & p_str_tabla.Replace(".", "_").Replace("]", "") & "] where uid = @p0", If(p_str_uid, ""))
            Return l_dtt.Rows.Count = 0 OrElse Convert.ToString(l_dtt.Rows(0)(0)) = "" OrElse Convert.ToString(l_dtt.Rows(0)(0)) = samm_web.web.f_str_empresaActual(p_str_tabla)
        End Function
    End Class

End Namespace
