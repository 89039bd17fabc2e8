Namespace samm_logica

    ''' <summary>
    ''' Cómo corre un reporte (InfoReporteLocal.a_enu_tipoReporte): RDLC es el código de los reportes que se ven
    ''' en la grilla (rep_reporte.reporte_codigo = "RDLC"); R_indicador el que tiene indicador (rep_indicador);
    ''' R_informeVacio un formato (esFormato), que también se imprime en blanco; R_reporte los demás .rdlc.
    ''' </summary>
    Public Enum enu_tipoReporte
        RDLC = 0
        R_indicador = 1
        R_informeVacio = 2
        R_reporte = 3
        rfi = 4
    End Enum

    ''' <summary>
    ''' Tipo de un campo de reporte (rep_campoReporte.id_tipoCampoReporte). Los filtros y el reporte nombran igual
    ''' la lista de varios valores (MultiselectTabla / TextoMultilinea) y el sí/no (Bit / Booleano).
    ''' </summary>
    Public Enum enu_tipoCampoReporte
        Texto = 1
        Numero = 2
        Fecha = 3
        Lista = 4
        Bit = 5
        Booleano = 5
        FechaHora = 6
        MultiselectTabla = 7
        TextoMultilinea = 7
    End Enum

End Namespace
