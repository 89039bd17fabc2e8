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
        [Like]
    End Enum

    ''' <summary>Tipos de catálogo (cat_tipoCatalogo.id) que nombra el código.</summary>
    Public Enum enu_tipoCatalogo
        repuesto = 1
        equipo = 2
        actividad = 3
        tempario = 4
    End Enum

    ''' <summary>Filtro de actividades del reporte técnico móvil.</summary>
    Public Enum enu_FiltroActividades
        PLANEADADS = 0
        TEMPARIO = 1
        TODAS = 2
    End Enum

    ''' <summary>Tipo de programación de un técnico en una OT.</summary>
    Public Enum csTipoProgramacion
        tecnico = 1
    End Enum

    ''' <summary>Documentos que se confirman desde la OT móvil (doc_confirm.aspx?t=): su tipo de documento.</summary>
    Public Enum csDocumentosConfirm
        devolucion = enu_tipoDocumento.entrada
        requisiciones = enu_tipoDocumento.requisicion
    End Enum

    ''' <summary>Tipos de documento hijo en la solicitud móvil.</summary>
    Public Enum tpdoc
        sol = enu_tipoDocumento.solicitudServicio
        ot = enu_tipoDocumento.orden_trabajo
        rq = enu_tipoDocumento.requisicion
    End Enum

    ''' <summary>Tipo de una fila de trazabilidad del equipo (equ_trazabilidad.id_tipoTrazabilidad).</summary>
    Public Enum enu_tipoTraza
        Normal = 1
        CambioContador = 2
        MovimientoOT = 3
    End Enum

    ''' <summary>Pestaña que abre el reporte técnico al llegar desde otro módulo (parámetro n).</summary>
    Public Enum enu_nivelOrigen
        PDV_GOT = 1
    End Enum

    ''' <summary>Código de archivo (gen_archivo.archivo_codigo) de la firma dibujada de un documento.</summary>
    Public Enum enu_firma
        ud
    End Enum

    ''' <summary>Código numérico del origen de datos de un reporte (rep_origenDato.origenDato_codigo) que da los registros.</summary>
    Public Enum enu_claveOrigenDato
        registros = 1
    End Enum

    ''' <summary>Pestaña que abre el reporte técnico después de guardar (preferencia tabLuegoGuardar).</summary>
    Public Enum enu_tabsReporte
        reportar = 0
        equipo = 1
        pendientes = 4
        gasto = 5
        tecnico = 6
    End Enum

    ''' <summary>Prefijo del código de las estrategias de correo (gen_envioCorreo.envioCorreo_codigo "&lt;n&gt;_…").</summary>
    Public Enum enu_estrategias
        recordatorio = 4
        firma = 5
    End Enum

    ''' <summary>Tipo de una programación (ort_programacion.id_tipoProgramacion).</summary>
    Public Enum enu_tipoProgramacion
        Disponible = 1
        NoDisponible = 2
        Programada = 3
        reemplazada = 4
        Reportada = 6
        ''' <summary>El técnico programado en una OT (el sitio móvil): una programada.</summary>
        ot = Programada
        planificacion = 7
        inspeccion = 8
        ' La programación de un técnico en una orden de trabajo (el cronograma de mantenimiento).
        orden_trabajo = Programada
    End Enum

    ''' <summary>Orden de los técnicos en el tablero de programación (tercera parte de la preferencia preferencia_eje_ejecutivo).</summary>
    Public Enum enu_ordenamiento
        id_tecnico
        priori_docu_cons_anio_codigo
        cargo
    End Enum

    ''' <summary>Tipos de trazabilidad de equipos (equ_trazabilidad.id_tipoTrazabilidad).</summary>
    Public Enum enu_tipoTrazabilidad
        lecturaHorometro = 1
        montaje = 3
        desmontaje = 4
        EquiposAlquilados = 5
        faenaEnProceso = 6
        inicioTurnoFaena = 7
        CierreTurnoFaena = 8
    End Enum

    ''' <summary>Subtipos de catálogo (cat_subtipoCatalogo.id) que el código nombra.</summary>
    Public Enum enu_subTipoCatalogo
        Repuesto = 1
    End Enum

    ''' <summary>Paso del asistente de la visita del contrato (cnt_contratoDetalleVisita.aspx).</summary>
    Public Enum enu_estadoContrato
        estrategia
        buscar
        informacion
    End Enum

End Namespace
