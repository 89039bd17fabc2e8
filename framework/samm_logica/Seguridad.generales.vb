Namespace samm_logica

    ''' <summary>Política de contraseñas de la empresa.</summary>
    Partial Public Class Seguridad

        ''' <summary>
        ''' Expresión que exige la política de gen_config (módulo seguridad): claveLongitudMinima (8 si no está) y, si
        ''' valen más de "0", claveExigeMayusculas (mayúscula y minúscula), claveExigeNumeros y claveExigeSimbolos.
        ''' </summary>
        Public Shared Function f_str_expresionRegularClaveSegura(ByVal p_str_eid As String) As String
            Dim l_int_largo As Integer
            If Not Integer.TryParse(Aplicacion.f_str_parametroGeneral("claveLongitudMinima", "seguridad", p_str_eid), l_int_largo) OrElse l_int_largo <= 0 Then l_int_largo = 8
            Dim l_str As String = "^(?=.{" & l_int_largo & ",}$)"
            If Aplicacion.f_str_parametroGeneral("claveExigeMayusculas", "seguridad", p_str_eid) > "0" Then l_str &= "(?=.*[A-Z])(?=.*[a-z])"
            If Aplicacion.f_str_parametroGeneral("claveExigeNumeros", "seguridad", p_str_eid) > "0" Then l_str &= "(?=.*\d)"
            If Aplicacion.f_str_parametroGeneral("claveExigeSimbolos", "seguridad", p_str_eid) > "0" Then l_str &= "(?=.*[^A-Za-z0-9])"
            Return l_str & ".*$"
        End Function
    End Class

End Namespace
