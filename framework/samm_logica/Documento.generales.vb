Namespace samm_logica

    ''' <summary>Reglas de los documentos.</summary>
    Partial Public Class Documento

        ''' <summary>La empresa usa recordatorios de documentos (parámetro usarRecordatorios = 1).</summary>
        Public Shared Function f_bol_usarRecordatorios(ByVal p_str_eid As String) As Boolean
            ' Only the exact text "1" turns reminders on; any other stored value counts as off.
            Return Aplicacion.f_str_parametroGeneral("usarRecordatorios", "documentos", p_str_eid) = "1"
        End Function
    End Class

    ''' <summary>Perfiles de clientes y proveedores (seg_perfil.paraCliente / paraProveedor).</summary>
    Partial Public Class Perfil

        Public Shared Function f_bool_esCliente(ByVal p_str_perfil As String, ByVal p_str_eid As String) As Boolean
            ' Reads the paraCliente flag of the profile; the company id plays no part in the
            ' lookup.
            Return f_bol_marca(p_str_perfil, "paraCliente")
        End Function

        Public Shared Function f_bool_esProveedor(ByVal p_str_perfil As String, ByVal p_str_eid As String) As Boolean
            ' Same lookup as f_bool_esCliente, but on the paraProveedor column.
            Return f_bol_marca(p_str_perfil, "paraProveedor")
        End Function

        Private Shared Function f_bol_marca(ByVal p_str_perfil As String, ByVal p_str_columna As String) As Boolean
            ' The column name is joined into the SQL text, so it comes only from the two fixed
            ' names above; a null profile is queried as "".
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select " & p_str_columna & " from seg_perfil where id = @p0", If(p_str_perfil, ""))
            ' A missing row or a NULL flag both give False, so an unknown profile is neither
            ' client nor supplier.
            Return l_dtt.Rows.Count > 0 AndAlso Not IsDBNull(l_dtt.Rows(0)(0)) AndAlso CBool(l_dtt.Rows(0)(0))
        End Function

        ''' <summary>Sucursales del tercero del usuario ("1,2"); "" si no tiene.</summary>
        Public Shared Function f_str_sucursalAutenticado(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As String
            ' The id_tercero > 0 test means a user whose tercero resolves to 0 matches no branch.
            Return Miscelanea.f_str_campoToComas(capadatos.Idae.f_dtt_consultar("select s.id from ter_sucursal s where s.active = 1 and s.id_tercero > 0 and s.id_tercero = @p0", f_int_terceroAutenticado(p_int_idUsuario, p_str_eid)), "id")
        End Function
    End Class

End Namespace
