' Lists the replacement records of one spare part and lets the user add, edit or deactivate them,
' with each button enabled by the current user's permissions on cat_reemplazo. s_enlazar is the
' entry point: it applies the permissions, then either shows and fills the grid or hides it when
' no part id is given. Selecting a grid row points the edit button at that record, and deleting
' deactivates the selected record and reloads the grid.
Imports web = samm_web.web
Imports samm_web.general
Imports samcore.Aplicacion
Imports capadatos.samm_datos
Partial Class controles_cat_inc_reemplazo
    Inherits Componente
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Rebinds with the id already held by the component, which refreshes the permissions and
        ' the grid.
        s_enlazar(Me.a_int_idRegistro)
    End Sub
    Protected Sub gri_opcionAtributo_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_reemplazos.Seleccionar
        ' Rewritten on every selection so the edit button opens the chosen record's form in a new
        ' window; the trailing "return false" stops the button from posting back.
        Me.bti_editar.OnClientClick = "window.open('" & f_str_sitioWeb() & "/forms/cat/cat_reemplazo.aspx?t=r&id=" & gri_reemplazos.a_int_valorSeleccionado & "','_blank','');return false;"
    End Sub
    'Sobrecarga el método que enlaza el control
    Public Overrides Sub s_enlazar(ByVal p_idRepuesto As Integer)
        MyBase.s_enlazar(p_idRepuesto)
        ' Permissions are applied before the id check, so they are set even when the controls end
        ' up hidden.
        Me.bti_nuevo.Enabled = a_obj_seg.f_bln_tienePermiso("cat_reemplazo", "crear")
        Me.bti_editar.Enabled = a_obj_seg.f_bln_tienePermiso("cat_reemplazo", "editar")
        Me.bti_eliminar.Enabled = a_obj_seg.f_bln_tienePermiso("cat_reemplazo", "eliminar")
        ' An id of zero or less means no part is loaded, so the grid and buttons are hidden
        ' instead of queried.
        If p_idRepuesto > 0 Then
            s_mostrarControles()
            s_enlazarGrilla()
            bti_nuevo.OnClientClick = "popup_ventanaNuevo('cat_reemplazo','' ,'' ,'' ,'&t=r&repO=" & Me.a_int_idRegistro & "');return false;"

        Else
            s_ocultarControles()
        End If

    End Sub

    Private Sub s_mostrarControles()
        gri_reemplazos.Visible = True
        bti_editar.Visible = True
        bti_nuevo.Visible = True
    End Sub

    Private Sub s_ocultarControles()
        gri_reemplazos.Visible = False
        bti_editar.Visible = False
        bti_nuevo.Visible = False
    End Sub

    Private Sub s_enlazarGrilla()
        Dim ldt_datos As DataTable
        ' Filters on replacement type 1 where the part appears on either side of the pair, so
        ' replacements are listed in both directions, newest modification first, with columns
        ' aliased for the grid.
        ldt_datos = cat_reemplazo.f_dttcat_reemplazos("id_tipoReemplazo=" & 1 & " and (" & "[id_catalogo.repuesto]=" & Me.a_int_idRegistro & " or [id_catalogo.repuesto_1]=" & Me.a_int_idRegistro & " )", _
        " fechamodificacion desc ", "id,[cat_catalogo.repuesto_catalogo.repuesto],[cat_catalogo_repuesto_codigoInventario] as cat_catalogo_codigoInventario,[cat_catalogo.repuesto_1_catalogo.repuesto] as cat_reemplazo_reemplazo,[cat_catalogo_repuesto_1_codigoInventario] as cat_reemplazo_reemplazo_codigo", web.f_str_empresaActual("cat_catalogo.repuesto"))
        Me.gri_reemplazos.s_enlazar(ldt_datos, False)
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' A selected value of zero or less means no row is chosen, and nothing happens.
        If gri_reemplazos.a_int_valorSeleccionado > 0 Then
            Dim ldt_catalogoReemplazo As New cat_reemplazo(gri_reemplazos.a_int_valorSeleccionado, web.f_int_usuarioActual)
            ldt_catalogoReemplazo.a_bol_active = False
            ' An empty string from f_strActivar means success; only then is the grid reloaded.
            If ldt_catalogoReemplazo.f_strActivar(Nothing) = "" Then
                s_enlazarGrilla()
            End If
        End If
    End Sub
End Class
