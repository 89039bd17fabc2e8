Namespace samm_logica

    ''' <summary>Fila de gui_detalleBloqueHome (tipoBloqueHome): pestaña de conteos o criterio de búsqueda del bloque.</summary>
    Public Enum enu_tipoBloqueHome
        Tabs = 1
        Actualizacion = 2
    End Enum

    ''' <summary>Tipo del campo de un bloque de inicio (gui_detalleBloqueHome.tipoCampo) y de su criterio de búsqueda.</summary>
    Public Enum enu_tipoCampo
        Texto = 1
        Numero = 2
        Relaciones = 3
        Logica = 4
        Fecha = 5
        Atributo = 6
    End Enum

    ''' <summary>Tipo de un atributo (cat_atributo.id_tipoAtributo).</summary>
    Public Enum enu_tipoAtributo
        Texto = 1
        Numero = 2
        Fecha = 3
        Opcion = 4
        VariasOpcion = 5
        PDC = 6
    End Enum

    ''' <summary>Cómo agrupa un bloque de inicio las fechas (gui_detalleBloqueHome.estrategiaFecha).</summary>
    Public Enum enu_estrategiaFecha
        Compromiso = 0
        hora_ = 1
        Dia = 2
        semanas = 3
        Meses = 4
        Años = 5
    End Enum

    ''' <summary>Meses por su número (textos de las pestañas por mes).</summary>
    Public Enum enu_Fechames
        Ene = 1
        Feb
        Mar
        Abr
        May
        Jun
        Jul
        Ago
        Sep
        Oct
        Nov
        Dic
    End Enum

End Namespace

Namespace samm_logica

    ''' <summary>Las claves de configuración de la instalación con el nombre de samm_logica (las mismas de samcore).</summary>
    Public Enum enu_claveConfiguracion
        IP_LicenceServer = samcore.enu_claveConfiguracion.IP_LicenceServer
        PuertoLicenceServer = samcore.enu_claveConfiguracion.PuertoLicenceServer
        Licencia = samcore.enu_claveConfiguracion.Licencia
        CantidadLicencias = samcore.enu_claveConfiguracion.CantidadLicencias
        numeroEmpresas = samcore.enu_claveConfiguracion.numeroEmpresas
        funcionalidadesQueConstrulle = samcore.enu_claveConfiguracion.funcionalidadesQueConstrulle
        segundaClaveConfiguracion = samcore.enu_claveConfiguracion.segundaClaveConfiguracion
    End Enum

End Namespace
