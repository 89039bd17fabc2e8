Namespace samm_logica

    Partial Public Class Seguridad

        ''' <summary>El perfil cargado con s_setPermisos.</summary>
        Public Property a_int_idPerfil As Integer

        ''' <summary>
        ''' El perfil tiene la acción p_str_comando de la funcionalidad p_str_funcionalidad (gui_funcionalidad.nombreControl):
        ''' una fila suya cuyo nombreComando es la acción, o la acción entre las de su permiso. El administrador la tiene siempre.
        ''' </summary>
        Public Function f_bol_tienePermisoCatalogo(ByVal p_int_idPerfil As Integer, ByVal p_str_funcionalidad As String, ByVal p_str_comando As String) As Boolean
            If p_int_idPerfil = CInt(samm_web.enu_perfilMaster.administrador) Then Return True
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select f.nombreComando, p.acciones from gui_funcionalidad f join seg_perfil_funcionalidad p on p.id_funcionalidad = f.id and p.id_perfil = @p0 and p.active = 1 where f.nombreControl = @p1 and f.active = 1", p_int_idPerfil, If(p_str_funcionalidad, ""))
            Return l_dtt.Rows.Cast(Of DataRow).Any(Function(r) String.Equals(Convert.ToString(r(0)), p_str_comando, StringComparison.OrdinalIgnoreCase) OrElse
                CStr(r(1)).Split(","c).Any(Function(a) a.Trim.Equals(p_str_comando, StringComparison.OrdinalIgnoreCase)))
        End Function
    End Class

End Namespace
