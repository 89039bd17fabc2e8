Namespace samm_logica

    ''' <summary>
    ''' Estado de un formulario (formularioASCX, páginas): 0 edición, 1 búsqueda, 2 consulta; los demás
    ''' nombres que usa el código son alias de esos tres o estados propios.
    ''' </summary>
    Public Enum enu_estadoFormulario
        edicion = 0
        creacion = 0
        nuevo = 0
        inserta = 0
        insercion = 0
        crear = 0
        editar = 0
        editando = 0
        modificar = 0
        actualizar = 0
        actualizacion = 0
        nuevoAutomatico = 0
        busqueda = 1
        buscar = 1
        buscando = 1
        consulta = 2
        ver = 2
        lectura = 2
        mostrarDatos = 2
        bloqueo = 2
        inicio = 3
        ninguno = 4
        sinregistro = 5
        duplicar = 6
        duplica = 6
        duplicacion = 6
        copiar = 6
        borrar = 7
        cancelado = 8
        comentario = 9
        ejecucion = 10
    End Enum

    ''' <summary>Tipo de fila de gui_funcionalidad (id_tipoFuncionalidad): pantalla o pestaña, botón, comandos de una pantalla, separador, acción de una pestaña.</summary>
    Public Enum enu_tipoFuncionalidad
        Ventana = 1
        Boton = 2
        Comando = 3
        Separador = 4
        Accion = 5
    End Enum

    ''' <summary>El mismo tipo de fila de gui_funcionalidad con el nombre que usa la página de terceros (030).</summary>
    Public Enum tipo_funcionalidades
        Ventana = enu_tipoFuncionalidad.Ventana
    End Enum

End Namespace
