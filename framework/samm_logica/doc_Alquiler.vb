Imports capadatos

Namespace samm_logica

    ''' <summary>Alquileres de equipos (doc_documento_alquiler y sus líneas equ_detalleAlquiler).</summary>
    Public Class doc_Alquiler

        ''' <summary>El alquiler activo más reciente que tiene el equipo en una de sus líneas activas; 0 si no tiene.</summary>
        Public Function f_int_obtenerAlquilerActualEquipo(ByVal p_int_idEquipo As Integer) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select coalesce(max(a.id), 0) from equ_detalleAlquiler l join doc_documento a on a.id = l.[id_documento.alquiler] and a.active = 1 where l.id_equipo = @p0 and l.active = 1", p_int_idEquipo)
            Return CInt(l_dtt.Rows(0)(0))
        End Function
    End Class

End Namespace
