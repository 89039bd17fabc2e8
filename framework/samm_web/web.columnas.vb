Imports capadatos

Namespace samm_web

    Partial Public Class web

        Private Shared ReadOnly m_strV_noColumnasGrilla As String() = {"id", "eid", "uid", "id_usuario_creo", "fecha_creo", "id_usuario_modifico", "fecha_modifico", "active", "fechacreacion", "fechamodificacion"}

        ''' <summary>La preferencia con las columnas elegidas de la grilla de una tabla, en su orden: "samm_orden(&lt;tabla&gt;)".</summary>
        Public Shared Function f_str_preferenciaColumnas(ByVal p_str_tabla As String) As String
            Return "samm_orden(" & p_str_tabla & ")"
        End Function

        ''' <summary>Las columnas que la grilla de la tabla puede mostrar: las de view_&lt;tabla&gt; sin id ni auditoría (vacía si no hay vista).</summary>
        Public Shared Function f_lst_columnasDisponibles(ByVal p_str_tabla As String) As List(Of String)
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select column_name from information_schema.columns where table_schema = database() and table_name = lower(@p0) order by ordinal_position", "view_" & If(p_str_tabla, "").Replace(".", "_"))
            Return l_dtt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).Where(Function(c) Not m_strV_noColumnasGrilla.Contains(c.ToLower)).ToList
        End Function

        ''' <summary>Las columnas que el usuario eligió para la grilla de la tabla, en su orden (sólo las que la vista tiene).</summary>
        Public Shared Function f_lst_columnasElegidas(ByVal p_str_tabla As String) As List(Of String)
            Dim l_lst As List(Of String) = f_lst_columnasDisponibles(p_str_tabla)
            Return f_str_leerPreferencia(f_str_preferenciaColumnas(p_str_tabla)).Split(","c).Select(Function(c) c.Trim).
                Select(Function(c) l_lst.FirstOrDefault(Function(d) d.Equals(c, StringComparison.OrdinalIgnoreCase))).Where(Function(c) c IsNot Nothing).Distinct.ToList
        End Function

        ''' <summary>
        ''' Las columnas que lee la grilla de la tabla: las elegidas por el usuario (editarColumnas, formNuevo t=col) en su
        ''' orden, con id delante si p_bln_conId y las fechas de creación y modificación si p_bln_conFechas; "*" si no eligió
        ''' ninguna o si p_bln_todas.
        ''' </summary>
        Public Shared Function f_str_columnasGrilla(ByVal p_str_tabla As String, Optional ByVal p_bln_todas As Boolean = False, Optional ByVal p_bln_conId As Boolean = True, Optional ByVal p_bln_conFechas As Boolean = False) As String
            Dim l_lst As List(Of String) = If(p_bln_todas, New List(Of String), f_lst_columnasElegidas(p_str_tabla))
            If l_lst.Count = 0 Then Return "*"
            If p_bln_conId Then l_lst.Insert(0, "id")
            If p_bln_conFechas Then l_lst.AddRange({"fechaCreacion", "fechaModificacion"})
            Return String.Join(", ", l_lst.Select(Function(c) "[" & c & "]"))
        End Function

        ''' <summary>Pone a cada columna (&lt;tabla&gt;_&lt;campo&gt; de la vista) el nombre de su campo de res_metadata, si lo tiene, para los encabezados de la grilla.</summary>
        Public Shared Function f_colV_nombreColumnas(ByVal p_colV As DataColumnCollection, ByVal p_str_tabla As String) As DataColumnCollection
            For Each l_col As DataColumn In p_colV
                Dim l_str As String = f_str_textoDesdeArchivoRecurso("res_metadata", l_col.ColumnName)
                If l_str <> l_col.ColumnName AndAlso l_str <> "" AndAlso Not p_colV.Contains(l_str) Then l_col.ColumnName = l_str
            Next
            Return p_colV
        End Function
    End Class

End Namespace
