Imports capadatos.samm_datos
Partial Class controles_equ_inc_resumenEquipo
    Inherits Componente

#Region "Metodos"

    ''' <summary>
    ''' Binds the grid to an equipment summary for the given id by running the base binding, storing
    ''' the id, loading the equipment as the current user and binding the returned summary table.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Dim dtt As DataTable
        Dim equ_equipoActual As equ_equipo
        dtt = New DataTable
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id
        ' The equipment is loaded first because the summary query needs its Eid.
        equ_equipoActual = New equ_equipo(a_int_idRegistro, samm_web.web.f_int_usuarioActual())
        dtt = equ_equipo.f_dtt_resumenEquipo(a_int_idRegistro, equ_equipoActual.f_str_getEid())
        grd.DataSource = dtt
        grd.DataBind()
    End Sub
#End Region
End Class
