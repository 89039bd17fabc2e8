Namespace samm_controles

    ''' <summary>Menú de la interfaz nueva y del móvil (menuM.ascx): las mismas pantallas permitidas que el menú final.</summary>
    Public Class controles_samm7_menuM
        Inherits controles_general_menuFinal
    End Class

End Namespace
