Imports capadatos.samm_datos

''' <summary>
''' Pestaña "Visitas" del contrato (forms/cnt/cnt_contrato.aspx): las visitas del contrato, cada una enlazada a su
''' página (cnt_contratoDetalleVisita.aspx?cdv=), y el enlace de una nueva (?c=).
''' </summary>
Public Class controles_cnt_inc_detalleVisita
    Inherits Componente

    Protected WithEvents grd_visitas As GridView
    Protected WithEvents hyp_nueva As HyperLink

    Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)
        hyp_nueva.NavigateUrl = "~/forms/cnt/cnt_contratoDetalleVisita.aspx?c=" & p_int_id
        hyp_nueva.Visible = p_int_id > 0
        grd_visitas.DataSource = cnt_contratoDetalleVisita.f_dttcnt_contratoDetalleVisitas("active=1 and id_contrato=" & p_int_id, "id", "id,contratoDetalleVisita,cat_catalogo_tempario_catalogo as tempario,frecuencia,fechaInicio_ff,fechaFin_ff,equipos", f_str_empresaActual("cnt_contratoDetalleVisita"))
        grd_visitas.DataBind()
    End Sub
End Class
