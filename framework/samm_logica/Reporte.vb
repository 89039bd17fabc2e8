Imports capadatos

Namespace samm_logica

    Partial Public Class Reporte

        ''' <summary>Formato (rep_reporte) con que se imprime firmado el reporte técnico: formatos/reporteTecnico de la empresa.</summary>
        Public Shared Function f_int_idFormatoFirmado(ByVal p_int_idReporteTecnico As Integer, ByVal p_str_eid As String) As Integer
            Return reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/reporteTecnico", p_str_eid)
        End Function
    End Class

End Namespace

Namespace reportes.samm_logica

    Partial Public Class RFI

        ''' <summary>Id del informe activo cuyo código es la ruta del RDLC (p. ej. "formatos/reporteTecnico"); 0 si no hay.</summary>
        Public Shared Function f_int_idReporteXRDL(ByVal p_str_rdl As String, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from rep_reporte where reporte_codigo = @p0 and active = 1 and (@p1 = '' or eid = @p1) order by id limit 1", If(p_str_rdl, ""), If(p_str_eid, ""))
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function
    End Class

End Namespace
