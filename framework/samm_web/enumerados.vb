Namespace samm_web

    ''' <summary>Perfiles fijos de la instalación (seg_perfil.id): el administrador ve y puede todo.</summary>
    Public Enum enu_perfilMaster
        administrador = 1
    End Enum

    Partial Public Class web
        ''' <summary>Uso de la sección de atributos (cat_seccionAtributo.id_usoSeccionAtributo).</summary>
        Public Enum enumUsoSeccionAtributo
            catEquipo = 1
        End Enum

        ''' <summary>Tipos de atributo (cat_atributo.id_tipoAtributo) que el código nombra: la lectura variable, con mínimo y máximo.</summary>
        Public Enum enu_catAtributoTipo
            atributoVariable = 7
        End Enum
    End Class

End Namespace
