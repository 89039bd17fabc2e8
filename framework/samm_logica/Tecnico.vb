Imports capadatos

Namespace samm_logica

    ''' <summary>Los usuarios como técnicos: su cadena de jefes (seg_usuario.id_usuario).</summary>
    Public Class Tecnico

        ''' <summary>
        ''' El jefe sirve para el usuario: no es él mismo ni lo tiene en su cadena de jefes, y esa cadena no vuelve sobre sí.
        ''' Sin jefe (0) siempre sirve.
        ''' </summary>
        Public Shared Function f_bol_jefeValido(ByVal p_int_idUsuario As Integer, ByVal p_int_idJefe As Integer) As Boolean
            Dim l_hst_vistos As New HashSet(Of Integer)
            While p_int_idJefe > 0 AndAlso p_int_idJefe <> p_int_idUsuario AndAlso l_hst_vistos.Add(p_int_idJefe)
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id_usuario from seg_usuario where id = @p0", p_int_idJefe)
                p_int_idJefe = If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
            End While
            Return p_int_idJefe <= 0
        End Function
    End Class

End Namespace
