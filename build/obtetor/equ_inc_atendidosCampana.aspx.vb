' Binds the component to a record id, then fills griEquipos with the table
' Equipo.f_dtt_equiposCampana returns for it.
Imports samm_logica
Imports samm_web

Partial Class forms_equ_inc_atendidosCampana
    Inherits obtetor.Componente

    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        
        ' The grid is filled only after the base binding has run.
        s_bindEquipos()
    End Sub

    Public Sub s_bindEquipos()
        With Me.griEquipos
            .s_enlazar(Equipo.f_dtt_equiposCampana(a_int_idRegistro, False, web.f_str_empresaActual("equ_campana"), ""), False)
        End With
    End Sub

End Class
