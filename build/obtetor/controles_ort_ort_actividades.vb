''' <summary>
''' El bloqueo de la selección de actividades que pide la pestaña de tiempos (021 inc_tiempos, Ort_actividades2):
''' la clase de 010 no lo declara; aquí sólo habilita o inhabilita sus controles.
''' </summary>
Partial Class controles_ort_ort_actividades

    Public Sub s_establecerBloqueo(ByVal p_bol_editar As Boolean)
        For Each l_obj As Control In Controls
            If TypeOf l_obj Is WebControl Then CType(l_obj, WebControl).Enabled = p_bol_editar
        Next
    End Sub
End Class
