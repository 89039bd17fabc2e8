Namespace samm_logica

    Partial Public Class Perfil

        ''' <summary>El tercero del que es contacto el usuario (ter_contacto.id_usuario); 0 si no es contacto de ninguno.</summary>
        Public Shared Function f_int_terceroAutenticado(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select id_tercero from ter_contacto where id_usuario = @p0 and active = 1 and id_tercero > 0 order by id", p_int_idUsuario)
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function
    End Class

End Namespace
