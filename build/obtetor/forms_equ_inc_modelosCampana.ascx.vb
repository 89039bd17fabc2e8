' Loads the campaign for the given id and binds the tempario models subcontrol to the campaign's
' tempario catalog id.
Imports samm_logica
Imports capadatos.samm_datos
Imports samm_web
Partial Class forms_equ_inc_modelosCampana
    Inherits Componente

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        Dim camp As New equ_campana(p_id, -1)
        inc_modelosTempario.s_enlazar(camp.a_int_id_catalogo_tempario)
    End Sub

End Class
