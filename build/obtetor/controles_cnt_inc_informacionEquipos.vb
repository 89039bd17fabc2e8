Imports capadatos.samm_datos

''' <summary>
''' Tercer paso de la visita del contrato: los equipos de la visita con el número de visitas generadas y la próxima
''' (enlazada a la semana del cronograma). Atrás vuelve a los equipos (atras("atras")).
''' </summary>
Public Class controles_cnt_inc_informacionEquipos
    Inherits Componente

    Public Event atras(ByVal sender As Object, ByVal e As CommandEventArgs)

    Protected WithEvents grd_equipos As GridView
    Protected WithEvents bti_atras As controles.BotonImagen

    Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)
        grd_equipos.DataSource = cnt_contratoEquipo.f_dttcnt_contratoEquipos("active=1 and id_contratoDetalleVisita=" & p_int_id, "equ_equipo_equipo", "id,equ_equipo_equipo as equipo,equ_equipo_equipo_serial as serial,visitas,proximaVisita", f_str_empresaActual("cnt_contratoEquipo"))
        grd_equipos.DataBind()
    End Sub

    Protected Sub bti_atras_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_atras.Click
        RaiseEvent atras(Me, New CommandEventArgs("atras", a_int_idRegistro))
    End Sub
End Class
