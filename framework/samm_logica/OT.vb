Namespace samm_logica

    ''' <summary>Reglas de las órdenes de trabajo.</summary>
    Partial Public Class OT

        ''' <summary>
        ''' Texto de la orden (documento.ot) armado con el equipo, su serial, la sucursal y el cliente:
        ''' "equipo (serial) - sucursal - cliente", sin las partes vacías.
        ''' </summary>
        Public Shared Function f_str_CMMOT(ByVal p_str_serial As String, ByVal p_str_equipo As String, ByVal p_str_sucursal As String, ByVal p_str_tercero As String) As String
            Dim l_str_equipo As String = If(p_str_equipo, "").Trim
            If If(p_str_serial, "").Trim <> "" Then l_str_equipo = (l_str_equipo & " (" & p_str_serial.Trim & ")").Trim
            Return String.Join(" - ", {l_str_equipo, If(p_str_sucursal, "").Trim, If(p_str_tercero, "").Trim}.Where(Function(s) s <> ""))
        End Function
    End Class

End Namespace
