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

        ''' <summary>El perfil tiene el botón p_str_accion (nombreComando) en la barra de la página p_str_tabla.</summary>
        Public Function f_bol_tienePermisoEnBarraHerramientas(ByVal p_str_perfil As String, ByVal p_str_tabla As String, ByVal p_str_accion As String) As Boolean
            Return capadatos.Idae.f_dtt_consultar("select b.id from gui_funcionalidad c join gui_funcionalidad b on b.id_funcionalidad = c.id and b.active = 1 join seg_perfil_funcionalidad p on p.id_funcionalidad = b.id and p.id_perfil = @p0 and p.active = 1 where c.id_tipoFuncionalidad = @p1 and c.nombreControl = @p2 and b.nombreComando = @p3 and c.active = 1", p_str_perfil, CInt(enu_tipoFuncionalidad.Comando), p_str_tabla, p_str_accion).Rows.Count > 0
        End Function

        ''' <summary>La pestaña de equipo (gui_funcionalidad p_int_idFuncionalidad) si el perfil la tiene: id, nombreControl.</summary>
        Public Function f_dtt_permisoTabEquipos(ByVal p_int_perfil As Integer, ByVal p_int_idFuncionalidad As Integer) As DataTable
            Return capadatos.Idae.f_dtt_consultar("select f.id, f.nombreControl from gui_funcionalidad f join seg_perfil_funcionalidad p on p.id_funcionalidad = f.id and p.id_perfil = @p0 and p.active = 1 where f.id = @p1 and f.active = 1", p_int_perfil, p_int_idFuncionalidad)
        End Function

        ''' <summary>El perfil tiene la acción de archivos p_str_accion en la barra de la página (la misma regla que los botones).</summary>
        Public Function f_bol_tienePermisoArchivosDeBarraHerramientas(ByVal p_str_perfil As String, ByVal p_str_pagina As String, ByVal p_str_accion As String) As Boolean
            Return f_bol_tienePermisoEnBarraHerramientas(p_str_perfil, p_str_pagina, p_str_accion)
        End Function
    End Class

End Namespace
