' Shows the document types in a grid and opens a popup to edit per-profile states for the selected
' type. Selecting a row turns the profiles button on or off on the client side. Clicking the
' button configures the page's shared popup with a control path and a parameter that combines this
' record id with the chosen document type.
imports capadatos.samm_datos
Imports samm_web
Partial Class controles_seg_inc_estadosPerfil
    Inherits Componente

#Region "Sobrecargas"

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_cargarGrilla()
    End Sub

#End Region

#Region "Metodos"
    Private Sub s_cargarGrilla()

        Dim t_dtt_tipoDocumento As DataTable = doc_tipoDocumento.f_dttdoc_tipoDocumentos("", "", "id,tipoDocumento", web.f_str_empresaActual("doc_tipoDocumento"))
        gri_tipoDocumento.s_enlazar(t_dtt_tipoDocumento, False)


    End Sub

    Protected Sub gri_tipoDocumento_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_tipoDocumento.Seleccionar
        s_seleccionarEnGrilla()
    End Sub

    Private Sub s_seleccionarEnGrilla()
        If gri_tipoDocumento.a_int_valorSeleccionado > 0 Then
            bti_perfiles.OnClientClick = ""
        Else
            ' 'return false;' keeps the button from posting back while no type is selected.
            bti_perfiles.OnClientClick = "return false;"
        End If
    End Sub

    Protected Sub bti_perfiles_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_perfiles.Click
        s_propiedadesPopup()
    End Sub

    Private Sub s_propiedadesPopup()
        Dim objPopUp As samm_controles.controles_general_popup

        ' The hosting page must be a FormularioASPX; on any other page this cast throws.
        a_obj_pop = CType(Page, FormularioASPX).popup

        objPopUp = a_obj_pop
        With objPopUp
            .a_str_control = "doc/pop_estadoPerfiles.ascx"
            ' The parameter is the record id and the type id joined by a pipe, for example 12|4.
            .a_str_parametro = CStr(a_int_idRegistro) & "|" & gri_tipoDocumento.a_int_valorSeleccionado
            .a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_estadoPerfiles")
            .a_bol_visible = True
        End With
        objPopUp = Nothing
    End Sub
#End Region
End Class
