' Lists the maintenance task templates linked to an equipment catalog record and lets the user
' link more, open one for editing, or unlink one. Calling s_enlazar with the record id resets the
' edit and delete buttons and reloads the grid with the active links. Picking a grid row sets up
' both buttons for that link. Adding through the search control or deleting a row writes to the
' data layer and then calls s_enlazar again, so the grid always shows stored state.
Imports System.Web.UI.WebControls

Imports capadatos.samm_datos
Imports samm_controles
Imports samm_logica
Imports samm_web.web
Partial Class controles_cat_inc_planMantenimiento
    Inherits Componente
    Protected Sub gri_opcionAtributo_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_temparios.Seleccionar
        ' The grid's selected value is the link record's id; the link is loaded only to read which
        ' task template it points to, with -1 passed where the other handlers pass the current
        ' user.
        Dim v_cat_catalogo_equipo_catalogo_tempario As New cat_catalogo_equipo_catalogo_tempario(Me.gri_temparios.a_int_valorSeleccionado, -1)
        ' The button opens the template form in a new browser window, and "return false" stops the
        ' image button from posting back.
        Me.bti_editar.OnClientClick = "window.open('" & f_str_sitioWeb() & "/forms/cat/cat_catalogo_tempario.aspx?id=" & v_cat_catalogo_equipo_catalogo_tempario.a_int_id_catalogo_tempario & "','_blank','');return false;"
        Me.bti_editar.Visible = True
        Me.bti_eliminar.Visible = True
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' Does nothing when no row is selected, since the selected value is below zero then.
        If Me.gri_temparios.a_int_valorSeleccionado > -1 Then
            Dim v_cat_catalogo_equipo_catalogo_tempario As New cat_catalogo_equipo_catalogo_tempario(Me.gri_temparios.a_int_valorSeleccionado, f_int_usuarioActual)
            ' Unlinking deactivates the link rather than removing it; the grid query only shows
            ' rows with active=1, so the row drops out after rebinding.
            v_cat_catalogo_equipo_catalogo_tempario.a_bol_active = False
            v_cat_catalogo_equipo_catalogo_tempario.f_strActivar(Nothing)
            Me.s_enlazar(Me.a_int_idRegistro)
        End If
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_idModeloEquipo As Integer)
        MyBase.s_enlazar(p_idModeloEquipo)
        If p_idModeloEquipo > 0 Then
            Me.gri_temparios.Visible = True
            ' Both buttons stay hidden until a row is picked; the permission checks only decide
            ' whether they are enabled once shown.
            Me.bti_eliminar.Visible = False
            Me.bti_editar.Visible = False
            Me.bti_editar.Enabled = Me.f_bln_validarPermiso("cat_catalogo_tempario", "editar", False)
            Me.bti_eliminar.Enabled = Me.f_bln_validarPermiso("cat_catalogo.tempario", "eliminar", True)
            Me.s_enlazarGrilla()
        Else
            ' A zero or negative id means no record is loaded, so the grid is hidden and not
            ' queried.
            Me.gri_temparios.Visible = False
        End If
    End Sub

    Private Sub s_enlazarGrilla()
        With Me.gri_temparios
            .s_enlazar(cat_catalogo_equipo_catalogo_tempario.f_dttcat_catalogo_equipo_catalogo_temparios("active=1 and [id_catalogo.equipo]=" & Me.a_int_idRegistro, "", "id,[cat_catalogo.tempario_catalogo.tempario],[cat_catalogo.tempario_duracionEstimada],  [cat_catalogo.tempario_esCiclico],[cat_catalogo.tempario_detieneEquipos],[cat_catalogo.tempario_horasDetencion],[cat_catalogo.tempario_periodoHoras],[cat_catalogo.tempario_facturaTodo],[cat_catalogo.tempario_periodoDias],[cat_catalogo.tempario_porcGarantia],[cat_catalogo.tempario_porcTropicalizacion]", f_str_empresaActual("cat_catalogo.tempario")), False)
        End With
    End Sub


    Protected Sub bumTemparios_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bumTemparios.seleccionar
        ' ValorSeleccionado holds the chosen templates as one string, which f_intV_crearLista
        ' turns into an id list; all of them are linked in one call against the current record,
        ' and the returned string is not used.
        If Not Me.bumTemparios.ValorSeleccionado = "" Then
            Dim v_cat_catalogo_equipo_catalogo_tempario As cat_catalogo_equipo_catalogo_tempario = New cat_catalogo_equipo_catalogo_tempario(0, f_int_usuarioActual)
            Dim v_str As String = v_cat_catalogo_equipo_catalogo_tempario.f_str_actualizarXcatalogo_equipo(f_intV_crearLista(Me.bumTemparios.ValorSeleccionado), Me.a_int_idRegistro, f_str_empresaActual("cat_catalogo.tempario"), f_str_licencia(True))
            Me.s_enlazar(Me.a_int_idRegistro)
        End If
    End Sub

End Class
