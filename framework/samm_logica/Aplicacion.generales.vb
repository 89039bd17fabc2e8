Imports capadatos

Namespace samm_logica

    ''' <summary>Tablas, columnas y registros por nombre: lo que piden los bloques de inicio y los archivos adjuntos.</summary>
    Partial Public Class Aplicacion

        ''' <summary>La tabla del objeto: la de ese nombre o la que termina en _&lt;objeto&gt; ("perfil" da seg_perfil); "" si no hay.</summary>
        Public Shared Function f_str_nombreTabla(ByVal p_str_objeto As String) As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select table_name from information_schema.tables where table_schema = database() and table_type = 'BASE TABLE' and (table_name = @p0 or table_name like concat('%\_', @p0)) order by table_name = @p0 desc, char_length(table_name)", If(p_str_objeto, ""))
            Return If(l_dtt.Rows.Count = 0, "", CStr(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Columnas de view_&lt;tabla&gt;: columna, tipo.</summary>
        Public Shared Function f_dtt_columnas(ByVal p_str_tabla As String) As DataTable
            Return Idae.f_dtt_consultar("select column_name as columna, data_type as tipo from information_schema.columns where table_schema = database() and table_name = @p0 order by ordinal_position", "view_" & p_str_tabla.Replace(".", "_"))
        End Function

        ''' <summary>El nombre de la columna en la vista de la tabla: la misma si la vista la tiene, si no &lt;tabla&gt;_&lt;campo&gt;.</summary>
        Public Shared Function f_str_nombreColumnaVista(ByVal p_str_campo As String, ByVal p_str_tabla As String) As String
            If f_dtt_columnas(p_str_tabla).Select("columna = '" & p_str_campo.Replace("'", "''") & "'").Length > 0 Then Return p_str_campo
            Return p_str_tabla.Replace(".", "_") & "_" & p_str_campo
        End Function

        ''' <summary>
        ''' Como f_dtt_datosXtabla, para filtros que cierran con su propio agrupamiento ("x ) group by (y"):
        ''' la empresa va antes del filtro, que se pone entre paréntesis.
        ''' </summary>
        Public Shared Function f_dtt_datosXtablaAgrupados(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_columnas As String, Optional ByVal p_str_eid As String = "") As DataTable
            Dim l_str_sql As String = "select " & p_str_columnas & " from [view_" & p_str_tabla.Replace(".", "_").Replace("]", "") & "] where "
            If p_str_eid <> "" Then l_str_sql &= "(eid = @p0 or eid is null or eid = '') and "
            Return Idae.f_dtt_consultar(l_str_sql & "(" & p_str_filtro & ")", p_str_eid)
        End Function

        ''' <summary>
        ''' Objetos cuyos archivos muestra la ventana de adjuntos, "tabla@id@mostrar@nombre@listar": el registro pedido
        ''' (su nombre es la columna que lleva el nombre del objeto, si la tiene).
        ''' </summary>
        Public Shared Function f_strV_propiedadesArchivos(ByVal p_str_tabla As String, ByVal p_str_id As String, ByVal p_str_eid As String) As String()
            Dim l_str_nombre As String = p_str_id
            Dim l_str_objeto As String = p_str_tabla.Substring(p_str_tabla.IndexOf("_"c) + 1)
            If f_dtt_columnas(p_str_tabla).Select("columna = '" & l_str_objeto.Replace("'", "''") & "'").Length > 0 Then
                Dim l_dtt As DataTable = f_dtt_datosXtabla(p_str_tabla, "id = " & CInt(Val(p_str_id)), "[" & l_str_objeto & "]")
                If l_dtt.Rows.Count > 0 Then l_str_nombre = Convert.ToString(l_dtt.Rows(0)(0))
            End If
            Return New String() {p_str_tabla & "@" & CInt(Val(p_str_id)) & "@1@" & l_str_nombre.Replace("@", " ") & "@1"}
        End Function

        ''' <summary>El registro existe y sigue activo (p_bol_edicion: además el perfil puede adjuntar archivos o editar la tabla).</summary>
        Public Shared Function f_bol_ObjetoEditable(ByVal p_int_id As Integer, ByVal p_str_tabla As String, ByVal p_bol_edicion As Boolean, ByVal p_str_perfil As String) As Boolean
            If f_dtt_datosXtabla(p_str_tabla, "id = " & p_int_id & " and active = 1", "id").Rows.Count = 0 Then Return False
            If Not p_bol_edicion Then Return True
            Dim l_obj_seg As New Seguridad
            l_obj_seg.s_setPermisos(p_str_perfil)
            Return l_obj_seg.f_bln_tienePermiso(p_str_tabla, "adjuntarArchivo") OrElse l_obj_seg.f_bln_tienePermiso(p_str_tabla, "editar")
        End Function
    End Class

End Namespace
