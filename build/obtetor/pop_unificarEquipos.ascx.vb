' Passes the parameter to the embedded unify control as the origin equipment id and then binds it;
' Integer.Parse throws on text that is not numeric.
Imports capadatos
Imports samm_web
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports samm_controles

Partial Class controles_cat_pop_unificarEquipos
    Inherits Componente

    'Sobrecarga de establecer parámetros
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        uni_unificar.a_int_idOrigen = Integer.Parse(p_str)
        uni_unificar.s_enlazar()
    End Sub
End Class
