' Popup control whose image button raises OnAceptar with the command "agregarEquipo" and the value
' selected in bus_Equipos; it ignores any parameter.
Partial Public Class controles_alq_pop_buscarequipos
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
    End Sub

    Protected Sub btn_busqEquipos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_busqEquipos.Click
        OnAceptar(Me, New CommandEventArgs("agregarEquipo", bus_Equipos.ValorSeleccionado))
    End Sub
End Class
