Namespace samm_web

    ''' <summary>Perfiles fijos de la instalación (seg_perfil.id): el administrador ve y puede todo.</summary>
    Public Enum enu_perfilMaster
        administrador = 1
    End Enum

End Namespace
