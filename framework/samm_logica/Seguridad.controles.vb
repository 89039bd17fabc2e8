Namespace samm_logica

    ''' <summary>Permisos de pestañas y de la barra de herramientas, leídos de gui_funcionalidad y seg_perfil_funcionalidad.</summary>
    Partial Public Class Seguridad

        ''' <summary>Pestañas (filas hijas de tipo pantalla) de la funcionalidad que el perfil tiene: id, id_funcionalidad, funcionalidad, nombreControl, orden.</summary>
        Public Function f_dtt_permisosTAB(ByVal p_str_perfil As String, ByVal p_int_idFuncionalidad As Integer) As DataTable
            Return capadatos.Idae.f_dtt_consultar("select f.id, f.id as id_funcionalidad, f.funcionalidad, f.nombreControl, f.orden, f.id_tipoFuncionalidad from gui_funcionalidad f join seg_perfil_funcionalidad p on p.id_funcionalidad = f.id and p.id_perfil = @p0 and p.active = 1 where f.id_funcionalidad = @p1 and f.id_tipoFuncionalidad = @p2 and f.active = 1 order by f.orden, f.id", p_str_perfil, p_int_idFuncionalidad, CInt(enu_tipoFuncionalidad.Ventana))
        End Function

        ''' <summary>Botones de la barra (hijos de la fila de comandos de la página) que el perfil tiene: id_funcionalidad.</summary>
        Public Function f_dtt_permisosBarraHerramientas(ByVal p_str_perfil As String, ByVal p_int_idComandos As Integer) As DataTable
            Return capadatos.Idae.f_dtt_consultar("select p.id_funcionalidad, f.nombreComando from seg_perfil_funcionalidad p join gui_funcionalidad f on f.id = p.id_funcionalidad where p.id_perfil = @p0 and p.active = 1 and f.id_funcionalidad = @p1 and f.active = 1", p_str_perfil, p_int_idComandos)
        End Function
    End Class

End Namespace
