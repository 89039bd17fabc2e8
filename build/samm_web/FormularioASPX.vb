Namespace Global.samm_controles

    ''' <summary>
    ''' La base de páginas con el nombre samm_controles.FormularioASPX (la usa formNuevo). Está en este
    ''' proyecto y no en el marco: así los controles de los proyectos de abajo que escriben FormularioASPX
    ''' dentro del espacio samm_controles siguen tomando samm_web.FormularioASPX, que toda página es.
    ''' </summary>
    Public Class FormularioASPX
        Inherits samm_web.FormularioASPX
    End Class

End Namespace
