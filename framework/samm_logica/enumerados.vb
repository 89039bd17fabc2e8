Namespace samm_logica

    ''' <summary>Parámetros generales (columna config de gen_config).</summary>
    Public Enum enu_config
        BuzonMNVC
        Correo
        Inicio_proximaOT
        ObligaEquipoRequieraTaxonomia
        SUBTIPO_TIPO_DOCUMENTO_ARRIENDO_DIRECTO
        SUBTIPO_TIPO_DOCUMENTO_OFERTA_SUPERIOR
        SUBTIPO_TIPO_DOCUMENTO_PREOFERTA
        afiliarRepAlquiler
        appcodigo
        archivosEnDb
        archivos_en_bd
        centro_servicios
        claveExpiraDias
        cnt_hora_programacion_devolucion
        cnt_hora_programacion_recepcion
        diasValidezCotizacion
        doc_ot_camposcrear
        duracionSugeridaProgramacion
        est_askalq
        formatoDecimales
        formatoMoneda
        general_directorio_archivos_sistema
        horaEventoDatosProduccion
        horaFinJornada
        horaFinalLaboral
        horaInicioJornada
        horaInicioLaboral
        horarioLabural_final
        horarioLabural_inicio
        num_decimales_mostrar
        numerodecimales
        ort_config_reptecnico_numero
        pci_ot_mobile_mostrarControlesCompromisos
        pci_ot_mobile_mostrarControlesRecomendaciones
        prm_cantidaddecimalesprecio
        rutaArchivos
        tiempoSesion
    End Enum

    ''' <summary>Preferencias por usuario (seg_preferencia).</summary>
    Public Enum enu_preferencias
        SECUENCIALIDAD_GRAFICAS
        cnt_detallevisita
        gen_preferencia0
        gen_preferencia3
        gen_preferencia_libre00
        gen_preferencia_libre01
        gen_preferencia_libre02
        gen_preferencia_libre04
        gen_preferencia_libre06
        gen_preferencia_libre07
        gestor_proyecto
        imprimirReporteConFirma
        imprimiraspdf
        ort_estadosCalendario
        ort_programacionReporte
        ot_evaluacion
        pagInicioUsuario
        preferenciaCargaCronogramas
        preferencia_eje_ejecutivo
        tabLuegoGuardar
        tipoOT
        tipoOT_contabilidad
        tipoOT_interventor
        tipoOT_prov_sud
        tipoOT_proveedor
        tipoOT_solicitud
        tipoOT_tecnologia
        top
        volverOTLuegoReportar
    End Enum

    ''' <summary>Uso del texto que se asegura para SQL.</summary>
    Public Enum enu_tipoConsulta
        filtro
        contiene
        operadoresAritmeticos
        unicoValor
    End Enum

    ''' <summary>Tipos de registro de la trazabilidad del equipo (equ_trazabilidad.id_tipoTrazabilidad).</summary>
    Public Enum enu_tipoTrazabilidad
        EquiposAlquilados = 1
        faenaEnProceso = 2
        inicioTurnoFaena = 3
        CierreTurnoFaena = 4
    End Enum

    ''' <summary>Paso del asistente de la visita del contrato (cnt_contratoDetalleVisita.aspx).</summary>
    Public Enum enu_estadoContrato
        estrategia
        buscar
        informacion
    End Enum

End Namespace
