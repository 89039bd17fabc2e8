Imports System.Data
Imports capadatos.samm_datos

Namespace samcore

    ''' <summary>Despacho de equipos de alquiler: si un equipo está despachado en un alquiler o comprometido en otro.</summary>
    Public Interface IDespacho
        ''' <summary>
        ''' True when any other rental has this equipment dispatched or rented, reservations not
        ''' counted.
        ''' </summary>
        Function f_bol_equipoalquilado(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer) As Boolean
        ''' <summary>
        ''' Returns the distinct "prefix-number" codes of the other rentals, comma-joined, or ""
        ''' when none match.
        ''' </summary>
        Function f_str_equipoAlquiladoOtroAlquiler(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_dat_fecha As Date) As String
    End Interface

    ''' <summary>
    ''' Hands out the interface so callers never construct Despacho directly.
    ''' </summary>
    Public Class FabricaDespacho
        Public Shared Function f_obj_despacho() As IDespacho
            Return New Despacho()
        End Function
    End Class

    Public Class Despacho
        Implements IDespacho

        ''' <summary>El equipo está despachado o alquilado en otro alquiler.</summary>
        Public Function f_bol_equipoalquilado(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer) As Boolean Implements IDespacho.f_bol_equipoalquilado
            ' Passes Date.MinValue, which f_dtt_otros raises to 1900-01-01. Every line without a
            ' return date, or with one on or after that date, therefore counts, so in practice
            ' only the state and the rental matter.
            Return f_dtt_otros(p_int_idEquipo, p_int_idAlquiler, Date.MinValue, False).Rows.Count > 0
        End Function

        ''' <summary>Los otros alquileres ("prefijo-número,…") que tienen el equipo reservado, despachado o alquilado hasta después de la fecha.</summary>
        Public Function f_str_equipoAlquiladoOtroAlquiler(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_dat_fecha As Date) As String Implements IDespacho.f_str_equipoAlquiladoOtroAlquiler
            ' The same rental can hold the equipment on several detail lines, so Distinct keeps
            ' each document once. For example, two lines of rental "AL-12" and one of "AL-15" give
            ' "AL-12,AL-15".
            Return String.Join(",", f_dtt_otros(p_int_idEquipo, p_int_idAlquiler, p_dat_fecha, True).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("documento"))).Distinct)
        End Function

        Private Function f_dtt_otros(ByVal p_int_idEquipo As Integer, ByVal p_int_idAlquiler As Integer, ByVal p_dat_fecha As Date, ByVal p_bol_conReservas As Boolean) As DataTable
            ' Excludes the caller's own rental (@p1). @p4 switches the Reservado branch on, so
            ' Reservado lines only match when p_bol_conReservas is True. Any date before
            ' 1900-01-01, Date.MinValue included, is sent as 1900-01-01.
            Return Idae.f_dtt_consultar("select concat(a.prefijo, '-', a.documento_numero) as documento from equ_detalleAlquiler d join doc_documento a on a.id = d.[id_documento.alquiler] " &
                                        "where d.active = 1 and d.id_equipo = @p0 and d.[id_documento.alquiler] <> @p1 and (d.estadoalquiler in (@p2, @p3) or (@p4 = 1 and d.estadoalquiler = @p5)) " &
                                        "and (d.fechaDevolucion_ff is null or d.fechaDevolucion_ff >= @p6)", p_int_idEquipo, p_int_idAlquiler,
                                        CInt(samm_logica.enu_estadosAlquiler.Despachado), CInt(samm_logica.enu_estadosAlquiler.Alquilado), If(p_bol_conReservas, 1, 0), CInt(samm_logica.enu_estadosAlquiler.Reservado), If(p_dat_fecha < New Date(1900, 1, 1), New Date(1900, 1, 1), p_dat_fecha))
        End Function
    End Class

End Namespace
