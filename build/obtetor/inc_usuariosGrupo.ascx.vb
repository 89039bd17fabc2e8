' Lets an operator assign users to a group by checking them in a list. The list shows users
' filtered by position and by access state, and users whose id_grupo equals the current record
' start checked. Saving writes the checkbox state back to each listed user. A change in the radio
' list or the position finder rebinds through s_enlazar, which fills the checkbox list before it
' marks the members.
Imports capadatos.samm_datos
Imports System.Web.Security
Partial Class controles_seguridad_inc_usuariosGrupo
    Inherits Componente
    Protected Sub rbl_activo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_activo.SelectedIndexChanged
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub btn_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_guardar.Click
        s_guardar()
    End Sub

    Protected Sub bus_cargo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_cargo.seleccionar
        s_enlazar(a_int_idRegistro)
    End Sub

#Region "Metodos"
    Public Overrides Sub s_enlazar(ByVal p_int_idGrupo As Integer)
        MyBase.s_enlazar(p_int_idGrupo)
        ' Ids of zero or below bind nothing, so the list keeps whatever it showed before.
        If p_int_idGrupo > 0 Then
            ' When the finder holds a value above zero, only that position is listed. Otherwise
            ' the subquery limits users to positions flagged active=1 and estecnico=1. The text
            ' column joins the user's name and position with " - ".
            Dim t_dtt_usuarios As DataTable = seg_usuario.f_dttseg_usuarios("id_cargo in(" & IIf(bus_cargo.ValorSeleccionado > 0, bus_cargo.ValorSeleccionado, "select id from seg_cargo where active=1 and estecnico=1") & ") and accesoactivo=" & rbl_activo.SelectedValue, "nombre", "id,nombre+' - '+seg_cargo_cargo as nombrecargo,id_grupo,active", samm_web.web.f_str_empresaActual)
            f_actualizarCBL(t_dtt_usuarios)
            ' This must run after f_actualizarCBL, because it looks up items that the previous
            ' call just bound.
            f_selecionarPertenecientesGrupo(t_dtt_usuarios)
        End If

    End Sub

    Private Sub s_guardar()
        Dim t_obj_usuGrupo As seg_usuario
        For Each t_lsi_itme As ListItem In cbl_usuarios.Items
            t_obj_usuGrupo = New seg_usuario(t_lsi_itme.Value, samm_web.web.f_int_usuarioActual)
            ' Checked users are given this group. Unchecked users lose it only if they belong to
            ' it now, so members of other groups are left alone. Users hidden by the current
            ' filter are never visited.
            If t_lsi_itme.Selected Then
                t_obj_usuGrupo.a_int_id_grupo = a_int_idRegistro
                t_obj_usuGrupo.f_strActualizar()
            Else
                If t_obj_usuGrupo.a_int_id_grupo = a_int_idRegistro Then
                    t_obj_usuGrupo.a_int_id_grupo = 0
                    t_obj_usuGrupo.f_strActualizar()
                End If
            End If
        Next
    End Sub

    Private Sub f_actualizarCBL(ByVal t_dtt_usuarios As DataTable)
        cbl_usuarios.DataSource = t_dtt_usuarios
        cbl_usuarios.DataTextField = "nombreCargo"
        cbl_usuarios.DataValueField = "id"
        cbl_usuarios.DataBind()
    End Sub

    Private Sub f_selecionarPertenecientesGrupo(ByVal p_dtt_usuarios As DataTable)
        For Each t_row_fila As DataRow In p_dtt_usuarios.Rows
            ' Members are pre-checked whether or not their user is active.
            If t_row_fila("id_grupo") = a_int_idRegistro Then
                ' FindByValue finds the item because the list was bound from this same table.
                cbl_usuarios.Items.FindByValue(t_row_fila("id")).Selected = True
            End If
        Next
    End Sub
#End Region
End Class
