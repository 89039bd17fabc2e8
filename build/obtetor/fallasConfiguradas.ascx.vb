' Lists in grd_fallas the faults, with code and procedure, configured for the family id passed to
' s_enlazar. The columns are passed through f_colV_nombreColumnas, and results are filtered by the
' current company only when gen_familia is a multi-company table.
Partial Class controles_gen_inc_fallasConfiguradas
    Inherits Componente

    Public Overrides Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        MyBase.s_enlazar(p_int_idRegistro)

        Dim l_dtt_fallas = capadatos.samm_datos.equ_familia_falla.f_dttequ_familia_fallas("id_familia=" & p_int_idRegistro, "", "equ_falla_falla, equ_falla_falla_codigo, equ_falla_procedimiento", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), samm_web.web.f_str_empresaActual, ""))
        samm_web.web.f_colV_nombreColumnas(l_dtt_fallas.Columns, "gen_familia")
        grd_fallas.DataSource = l_dtt_fallas
        grd_fallas.DataBind()
    End Sub


End Class
