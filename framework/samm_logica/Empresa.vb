Imports capadatos

Namespace samm_logica

    ''' <summary>El árbol de empresas: sólo las empresas hoja guardan registros (eid = código de la empresa).</summary>
    Public Class Empresa

        ''' <summary>Lo que hace el botón aceptar del árbol de empresas.</summary>
        Public Enum enu_estadoArbol
            Ninguno = 0
            Agregar = 1
            Editar = 2
            Eliminar = 3
        End Enum

        ''' <summary>
        ''' Al eliminar una empresa (p_bol_eliminar) pasa sus registros (p_str_eidAnterior) a la empresa que se eligió
        ''' (p_str_eidNuevo) en las tablas con eid, menos las empresas. Al agregar una empresa hija, la madre conserva sus registros
        ''' (las sesiones abiertas siguen en ella): no se mueve nada. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_actualizarEID(ByVal p_str_eidNuevo As String, ByVal p_str_eidAnterior As String, ByVal p_int_idNueva As Integer, ByVal p_int_idAnterior As Integer, ByVal p_int_idUsuario As Integer, ByVal p_bol_eliminar As Boolean) As String
            If String.IsNullOrEmpty(p_str_eidNuevo) OrElse String.IsNullOrEmpty(p_str_eidAnterior) OrElse p_str_eidNuevo = p_str_eidAnterior Then Return ""
            If Not p_bol_eliminar Then Return ""
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select c.table_name from information_schema.columns c join information_schema.tables t on t.table_schema = c.table_schema and t.table_name = c.table_name where c.table_schema = database() and c.column_name = 'eid' and t.table_type = 'BASE TABLE' and c.table_name <> 'gen_empresa'")
            For Each l_row As DataRow In l_dtt.Rows
                Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update [" & CStr(l_row(0)) & "] set eid = @p0 where eid = @p1", p_str_eidNuevo, p_str_eidAnterior)
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function
    End Class

End Namespace
