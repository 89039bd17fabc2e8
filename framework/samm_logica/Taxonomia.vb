Imports capadatos

Namespace samm_logica

    ''' <summary>La clasificación guardada de un objeto (gen_taxonomiaObjeto: la ruta elegida en el control de taxonomía).</summary>
    Public Class Taxonomia

        ''' <summary>Deja como ruta del objeto los ids "1,4,9" (la anterior queda inactiva); "" o el error.</summary>
        Public Function f_str_guardarTaxonomia(ByVal p_str_ruta As String, ByVal p_str_tabla As String, ByVal p_int_idObjeto As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String) As String
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update gen_taxonomiaObjeto set active = 0 where tabla = @p0 and id_objeto = @p1 and active = 1", p_str_tabla, p_int_idObjeto)
            For Each l_int_id As Integer In Miscelanea.f_intV_crearLista(p_str_ruta)
                If l_str <> "" Then Exit For
                l_str = Idae.f_str_ejecutarComandoSQL("insert into gen_taxonomiaObjeto (id_taxonomia, tabla, id_objeto, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p3, uuid(), @p4, now(), 1)",
                                                      l_int_id, p_str_tabla, p_int_idObjeto, p_str_eid, p_int_idUsuario)
            Next
            Return l_str
        End Function
    End Class

End Namespace
