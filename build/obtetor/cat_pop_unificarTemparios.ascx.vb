' Parses the popup parameter as the unification control's origin record id, then binds that
' control with it.
Imports samm_web.general
Imports capadatos
Imports samcore.Aplicacion
Partial Class controles_cat_pop_unificarTemparios
    Inherits Componente
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        uni_unificar.a_int_idOrigen = Integer.Parse(p_str)
        uni_unificar.s_enlazar()
    End Sub
End Class
