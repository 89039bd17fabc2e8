' Parses the parameter as the origin id for uni_unificar, then binds that control.
Imports etiquetas = Resources.res_etiquetas
Imports web = samm_web.web
Imports System.Web.UI.WebControls
Partial Class controles_cat_pop_unificarProductos
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        uni_unificar.a_int_idOrigen = Integer.Parse(p_str)
        uni_unificar.s_enlazar()
    End Sub
End Class
