' Loads the activity summary for the given record id and binds it to the grid; the base class
' binds first, then the id is stored again locally.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_web
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Class controles_cat_inc_resumenActividad
    Inherits Componente

    'Evento enlazar
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Dim equ_unidadFuncional As equ_equipo
        Dim dtt_actividades As DataTable = New DataTable
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id
        equ_unidadFuncional = New equ_equipo(a_int_idRegistro, web.f_int_usuarioActual)
        ' An empty second argument is passed, so no extra filter is applied.
        dtt_actividades = cat_catalogo_actividad.f_dtt_resumenActividad(a_int_idRegistro, "")
        grd.DataSource = dtt_actividades
        grd.DataBind()
    End Sub

End Class
