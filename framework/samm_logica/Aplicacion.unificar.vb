Imports capadatos

Namespace samm_logica

    ''' <summary>Unificación de registros (control de unificar).</summary>
    Partial Public Class Aplicacion

        ''' <summary>
        ''' Pasa al registro destino todo lo que apunta al origen: en cada tabla, las claves foráneas id_&lt;nombre&gt; e
        ''' id_&lt;nombre&gt;_&lt;rol&gt; de la tabla (sin la auditoría). Con p_bol_eliminarOrigen desactiva el origen.
        ''' Todo en una transacción; True si se hizo.
        ''' </summary>
        Public Shared Function f_bol_unificarRegistros(ByVal p_str_tabla As String, ByVal p_int_idOrigen As Integer, ByVal p_int_idDestino As Integer, ByVal p_bol_eliminarOrigen As Boolean) As Boolean
            If p_int_idOrigen <= 0 OrElse p_int_idDestino <= 0 OrElse p_int_idOrigen = p_int_idDestino Then Return False
            Dim l_str_tabla As String = samm_datos.tabla.f_str_nombreBD(p_str_tabla.Replace(".", "_"))
            Dim l_str_nombre As String = l_str_tabla.Substring(l_str_tabla.IndexOf("_"c) + 1)
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select c.table_name, c.column_name from information_schema.columns c join information_schema.tables t on t.table_schema = c.table_schema and t.table_name = c.table_name " &
                                                          "where c.table_schema = database() and t.table_type = 'BASE TABLE' and (c.column_name = @p0 or c.column_name like concat(@p0, '\_%')) and c.column_name not in ('id_usuario_creo', 'id_usuario_modifico') and c.extra not like '%GENERATED%'", "id_" & l_str_nombre)
            Dim l_hst_nombres As New HashSet(Of String)(Idae.f_dtt_consultar("select substring(table_name, locate('_', table_name) + 1) from information_schema.tables where table_schema = database() and table_type = 'BASE TABLE'").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))), StringComparer.OrdinalIgnoreCase)
            Using l_obj_cnx As Common.DbConnection = samm_datos.conexion.f_obj_abrir(), l_obj_tx As Common.DbTransaction = l_obj_cnx.BeginTransaction()
                For Each l_row As DataRow In l_dtt.Rows
                    Dim l_str_columna As String = CStr(l_row(1))
                    ' id_catalogo_bodega es la clave de cat_catalogo_bodega, no un rol de cat_catalogo.
                    If l_str_columna.Length > l_str_nombre.Length + 3 AndAlso l_hst_nombres.Contains(l_str_columna.Substring(3)) Then Continue For
                    If Idae.f_str_ejecutar(l_obj_tx, "update [" & CStr(l_row(0)) & "] set [" & l_str_columna & "] = @p1 where [" & l_str_columna & "] = @p0", p_int_idOrigen, p_int_idDestino) <> "" Then Return False
                Next
                If p_bol_eliminarOrigen AndAlso Idae.f_str_ejecutar(l_obj_tx, "update [" & l_str_tabla & "] set active = 0, fecha_modifico = now() where id = @p0", p_int_idOrigen) <> "" Then Return False
                l_obj_tx.Commit()
            End Using
            Return True
        End Function
    End Class

End Namespace
