' Lists the option records of one report in a grid and opens a popup to create, edit or delete
' them, gated by the current role's permissions. s_enlazar stores the report id, sets the buttons
' from the permissions and translates the column headers, then binds the grid. Render turns every
' cell into a postback of the grid's Select command. The RowCommand handler saves the row key in
' ViewState and enables edit and delete according to separate permissions. The button handlers
' pass the popup an action letter, the selected key and the report id, and paging and refreshing
' rebind the grid with the same report id.
Imports System.Web.UI.WebControls
Imports samm_web

Namespace obtetor
Partial Public Class controles_rep_inc_opcionReporte
    Inherits Componente

    ''' <summary>
    ''' Obtiene o establece el registro seleccionado en la grilla.
    ''' </summary>
    ''' <value>Llave primaria del registro.</value>
    ''' <returns>Llave primaria del registro.</returns>
    Public Property a_str_registroSeleccionado() As String
        Get
            ' Kept in ViewState so the chosen key survives postbacks; returns Nothing before any
            ' row is selected.
            Return CType(ViewState("a_str_registroSeleccionado"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_registroSeleccionado") = value
        End Set
    End Property

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id
        s_inicializarControles()
        s_enlazarOrigen(a_int_idRegistro.ToString())
    End Sub

    Public Sub s_enlazarOrigen(ByVal p_id As String)
        gri_opcion.SelectedIndex = -1
        ' The filter is built by concatenation, so p_id "7" gives "id_reporte=7", scoped to the
        ' current company.
        Dim a_dta_datos As DataTable = capadatos.samm_datos.rep_opcionReporte.f_dttrep_opcionReportes("id_reporte=" + p_id, "", " id,opcionReporte,opcionReporte_codigo,defecto", samm_web.web.f_str_empresaActual)
        gri_opcion.DataSource = a_dta_datos
        gri_opcion.DataBind()
    End Sub

    Private Sub s_mostrarPopup(ByVal p_str_registro As String)
        Dim forma As FormularioASPX
        forma = CType(Page, FormularioASPX) 'Realizamos el casteo
        forma.popup.a_str_control = "/rep/pop_opcionReporte.ascx" 'Asignamos el control
        forma.popup.a_str_titulo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloOpcion") 'Asignamos el titulo
        forma.popup.a_str_parametro = p_str_registro 'Asignamos el parámetro
        forma.popup.a_bol_abreDesdeTab = True
        forma.popup.a_bol_mostrarSAMM = True
        forma.popup.a_bol_visible = True
        forma = Nothing
    End Sub

    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        Dim a, b As Int32
        For a = 0 To gri_opcion.Rows.Count - 1
            For b = 0 To gri_opcion.Columns.Count - 1
                ' Clicking any cell of row 3 posts back "Select$3", which arrives in
                ' gri_opcion_RowCommand with CommandArgument 3.
                gri_opcion.Rows(a).Cells(b).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_opcion, "Select$" & CStr(a), True)
            Next
        Next

        MyBase.Render(writer)
    End Sub


    Private Sub s_inicializarControles()
        Dim a_seg_seguridad As New samm_logica.Seguridad
        ' Permissions are loaded for the current role, whose text value is converted to an integer
        ' first.
        a_seg_seguridad.s_setPermisos(CInt(web.f_str_rolActual))

        ' This check can only turn the button on; without the Crear permission, Enabled keeps the
        ' value it already had.
        If a_seg_seguridad.f_bln_tienePermiso("inc_opcionreporte", "Crear") Then
            bti_nuevo.Enabled = True
        End If

        bti_editar.Enabled = False
        bti_eliminar.Enabled = False
        bti_editar.Visible = True
        bti_eliminar.Visible = True
        bti_nuevo.Visible = True
        bti_actualizar.Visible = True
        ' Headers written as "A,B" become the resource text for file A and key B; the loop stops
        ' at the first non-empty header without a comma.
        For Each a_templ_columna As TemplateField In gri_opcion.Columns
            If a_templ_columna.HeaderText <> "" Then
                If a_templ_columna.HeaderText.Contains(",") Then
                    a_templ_columna.HeaderText = web.f_str_textoDesdeArchivoRecurso(a_templ_columna.HeaderText.Split(","c)(0), a_templ_columna.HeaderText.Split(","c)(1))
                Else : Exit For
                End If
            End If
        Next
    End Sub

    Protected Sub bti_editar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        ' With key "15" and report 7 this sends "n|15|7", the same action letter that new uses
        ' with key 0.
        s_mostrarPopup("n|" + a_str_registroSeleccionado + "|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' Only the leading "e" separates delete from edit.
        s_mostrarPopup("e|" + a_str_registroSeleccionado + "|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        s_mostrarPopup("n|0|" & a_int_idRegistro)
    End Sub

    Protected Sub gri_opcion_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles gri_opcion.PageIndexChanging
        ' PageIndex is set before rebinding so the grid shows the requested page. The stored key
        ' and the button states are left as they were.
        gri_opcion.PageIndex = e.NewPageIndex
        s_enlazarOrigen(a_int_idRegistro.ToString)
    End Sub

    Protected Sub gri_opcion_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gri_opcion.RowCommand
        Dim a_seg_seguridad As New samm_logica.Seguridad
        ' Permissions are re-read on each row command, so a change to the role is reflected at the
        ' next selection.
        a_seg_seguridad.s_setPermisos(CInt(web.f_str_rolActual))

        If e.CommandName = "Select" Then
            a_str_registroSeleccionado = CType(gri_opcion.Rows(CInt(e.CommandArgument)).FindControl("lbl_id"), Label).Text
            ' Each button follows its own permission, so a role holding editar but not eliminar
            ' can select a row and only edit it.
            If Not a_seg_seguridad.f_bln_tienePermiso("inc_opcionreporte", "eliminar") Then
                bti_eliminar.Enabled = False
            Else
                bti_eliminar.Enabled = True
            End If
            If Not a_seg_seguridad.f_bln_tienePermiso("inc_opcionreporte", "editar") Then
                bti_editar.Enabled = False
            Else
                bti_editar.Enabled = True
            End If

        End If
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Refreshing disables edit and delete because the rebind clears the selection, so a row
        ' must be chosen again before acting.
        bti_editar.Enabled = False
        bti_eliminar.Enabled = False

        s_enlazarOrigen(CStr(a_int_idRegistro))
    End Sub

End Class
End Namespace
