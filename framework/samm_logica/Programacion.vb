Imports capadatos

Namespace samm_logica

    ''' <summary>Reglas de la programación de los técnicos (ort_programacion).</summary>
    Partial Public Class Programacion

        ''' <summary>Fecha del reporte técnico: el primer inicio de sus tiempos; hoy si no tiene.</summary>
        Public Shared Function f_dat_fechaReporte(ByVal p_int_idReporte As Integer) As Date
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select min(desde_fh) from ort_programacion where id_reporteTecnico = @p0 and active = 1", p_int_idReporte)
            Return If(l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)), Date.Today, CDate(l_dtt.Rows(0)(0)))
        End Function
    End Class

End Namespace
