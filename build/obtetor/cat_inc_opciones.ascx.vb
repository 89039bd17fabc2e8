' Manages the options of one attribute: a grid of its options with new, edit and delete buttons,
' each enabled by a permission check. s_enlazar is the entry point, and refresh and delete call it
' again with the stored id. The grid appears only for attribute type ids 4, 5, 9 and 10. New and
' edit open a popup through client script that carries the attribute id and, for edit, the
' selected option id.
Partial Class controles_cat_inc_opciones
    Inherits Componente

#Region "Eventos del formulario"
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub
    ''' <summary>
    ''' The edit script is rebuilt on each selection so the popup opens the row selected last.
    ''' </summary>
    Protected Sub gri_opcionAtributo_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_opcionAtributo.Seleccionar
        bti_editar.OnClientClick = "popup_ventanaNuevo('equ_opcionAtributo','','','','&id=" & gri_opcionAtributo.a_int_valorSeleccionado & "&atr=" & Me.a_int_idRegistro & "');return false;"
    End Sub
    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        Dim m_objTempOpcion As capadatos.samm_datos.equ_opcionAtributo
        ' A selected value of -1 or below skips deletion and leaves the grid unchanged.
        If (gri_opcionAtributo.a_int_valorSeleccionado > -1) Then
            m_objTempOpcion = New capadatos.samm_datos.equ_opcionAtributo(gri_opcionAtributo.a_int_valorSeleccionado, samm_web.web.f_int_usuarioActual)
            ' The option is marked inactive and f_strActivar writes that change. A non-empty
            ' returned message is shown as an alert, encoded with surrounding quotes.
            m_objTempOpcion.a_bol_active = False
            Dim m_strMensaje As String = m_objTempOpcion.f_strActivar()
            If Not String.IsNullOrEmpty(m_strMensaje) Then
                System.Web.UI.ScriptManager.RegisterStartupScript(Me.Page, Me.GetType(), "msgEliminarOpcion", "alert(" & System.Web.HttpUtility.JavaScriptStringEncode(m_strMensaje, True) & ");", True)
            End If
            s_enlazar(Me.a_int_idRegistro)
        End If
    End Sub
#End Region
#Region "Manejo de pantalla"
    Public Overrides Sub s_enlazar(ByVal p_idAtributo As Integer)
        MyBase.s_enlazar(p_idAtributo)

        Me.a_int_idRegistro = p_idAtributo

        ' Permissions are set before the id and type checks, so they apply even when the controls
        ' end up hidden.
        bti_nuevo.Enabled = a_obj_seg.f_bln_tienePermiso("equ_opcionAtributo", "crear")
        bti_editar.Enabled = a_obj_seg.f_bln_tienePermiso("equ_opcionAtributo", "editar")
        bti_eliminar.Enabled = a_obj_seg.f_bln_tienePermiso("equ_opcionAtributo", "eliminar")
        bti_importarOpcionAtributoDependiente.Enabled = a_obj_seg.f_bln_tienePermiso("equ_opcionAtributo", "importarOptAtbDpt")

        bti_importarOpcionAtributoDependiente.OnClientClick = "javascript: popup_ventanaNuevo('equ_opcionAtributoDependiente','com');return false;"

        If p_idAtributo > 0 Then
            Dim mEquAtributo As New capadatos.samm_datos.cat_atributo(p_idAtributo, samm_web.web.f_int_usuarioActual)
            ' Any other type, or an id of zero or less, hides the grid and buttons.
            If mEquAtributo.a_int_id_tipoAtributo = 4 Or mEquAtributo.a_int_id_tipoAtributo = 10 Or mEquAtributo.a_int_id_tipoAtributo = 5 Or mEquAtributo.a_int_id_tipoAtributo = 9 Then
                s_mostrarControles()
                s_enlazarGrilla()
                ' The new-option script is only set when the grid is shown.
                bti_nuevo.OnClientClick = "popup_ventanaNuevo('equ_opcionAtributo','' ,'' ,'' ,'&atr=" & Me.a_int_idRegistro & "');return false;"
            Else
                s_ocultarControles()
            End If
        Else
            s_ocultarControles()
        End If
    End Sub
    Private Sub s_mostrarControles()
        gri_opcionAtributo.Visible = True
        bti_editar.Visible = True
        bti_nuevo.Visible = True
        bti_eliminar.Visible = True
    End Sub
    Private Sub s_ocultarControles()
        gri_opcionAtributo.Visible = False
        bti_editar.Visible = False
        bti_nuevo.Visible = False
        bti_eliminar.Visible = False
    End Sub
    Private Sub s_enlazarGrilla()
        Dim dtt_opciones As System.Data.DataTable

        dtt_opciones = capadatos.samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & Me.a_int_idRegistro, "", "id,opcionatributo,orden", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_atributo"), samm_web.web.f_str_empresaActual, ""))
        gri_opcionAtributo.s_enlazar(dtt_opciones, False)
    End Sub
#End Region

End Class
