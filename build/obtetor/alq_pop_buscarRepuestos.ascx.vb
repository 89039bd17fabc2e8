' User control whose search image button reports the item chosen in bus_Repuestos to its base
' Componente through OnAceptar, tagged with the command name agregar_Repuesto.
Partial Class controles_alq_pop_buscarRepuestos
    Inherits Componente

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    Protected Sub btn_busqRepuestos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_busqRepuestos.Click
        ' The selection is read at click time and sent as the CommandArgument, next to the command
        ' name.
        MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("agregar_Repuesto", bus_Repuestos.ValorSeleccionado))
    End Sub
End Class
