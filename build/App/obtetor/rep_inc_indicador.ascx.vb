' Lists the indicators of one report in a grid and opens a popup to add, edit or delete them.
' s_enlazar stores the report id, resets the buttons and the column headers, and then binds the
' grid. Render makes every cell post back the grid's Select command. The RowCommand handler keeps
' that row's key in ViewState and enables edit and delete. Each button handler then sends the
' popup a pipe-separated string made of an action letter, the selected key and the report id.
Imports System.Web.UI.WebControls
Imports samm_web

Namespace obtetor
Partial Public Class controles_rep_inc_indicador
    Inherits Componente

    ''' <summary>
    ''' Obtiene o establece el registro seleccionado en la grilla.
    ''' </summary>
    ''' <value>Llave primaria del registro.</value>
    ''' <returns>Llave primaria del registro.</returns>
    Public Property a_str_registroSeleccionado() As String
        Get
            ' Kept in ViewState so the selection survives the postbacks raised by the buttons;
            ' returns Nothing until a row has been selected.
            Return CType(ViewState("a_str_registroSeleccionado"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_registroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' The report id is stored before binding because s_enlazarOrigen and every button handler read
    ''' a_int_idRegistro.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id
        s_inicializarControles()
        s_enlazarOrigen(a_int_idRegistro.ToString())
    End Sub

    Public Sub s_enlazarOrigen(ByVal p_id As String)
        ' Selection is cleared before rebinding so a highlighted row index is not carried over
        ' onto the freshly loaded rows.
        gri_origen.SelectedIndex = -1
        ' The filter is built by concatenation, so p_id "7" gives "id_reporte=7"; the column list
        ' limits what is fetched, and the query is scoped to the current company.
        Dim a_dta_datos As DataTable = capadatos.samm_datos.rep_indicador.f_dttrep_indicadores("id_reporte=" + p_id, "", " id,indicador,indicador_codigo,titulo,descripcion,cabecera", samm_web.web.f_str_empresaActual)
        gri_origen.DataSource = a_dta_datos
        gri_origen.DataBind()
    End Sub

    Private Sub s_mostrarPopup(ByVal p_str_registro As String)
        Dim forma As FormularioASPX
        forma = CType(Page, FormularioASPX) 'Realizamos el casteo
        forma.popup.a_str_control = "/rep/pop_indicador.ascx" 'Asignamos el control
        forma.popup.a_str_titulo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "TituloIndicador") 'Asignamos el titulo
        forma.popup.a_str_parametro = p_str_registro 'Asignamos el parámetro
        forma.popup.a_bol_abreDesdeTab = True
        forma.popup.a_bol_mostrarSAMM = True
        forma.popup.a_bol_visible = True
        forma = Nothing
    End Sub

    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        Dim a, b As Int32
        For a = 0 To gri_origen.Rows.Count - 1
            For b = 0 To gri_origen.Columns.Count - 1
                ' Each cell gets the same script a GridView select link produces, so a click
                ' anywhere on row 2 posts "Select$2" and reaches gri_origen_RowCommand with
                ' CommandArgument 2; True registers the argument for event validation, which must
                ' happen during rendering.
                gri_origen.Rows(a).Cells(b).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_origen, "Select$" & CStr(a), True)
            Next
        Next

        MyBase.Render(writer)
    End Sub

    Private Sub s_inicializarControles()
        bti_nuevo.Enabled = True
        bti_EditarSP.Visible = False
        bti_EditarSP.Enabled = False
        bti_eliminar.Enabled = False
        bti_editar.Enabled = False
        bti_editar.Visible = True
        bti_eliminar.Visible = True
        bti_nuevo.Visible = True
        bti_EditarSP.Visible = False
        bti_actualizar.Visible = True
        ' Every column must be a TemplateField for this cast. A header written as "A,B" is
        ' replaced by the resource text for file A and key B. Empty headers are skipped, and the
        ' loop stops at the first non-empty header without a comma, leaving later columns as they
        ' are.
        For Each columna As TemplateField In gri_origen.Columns
            If columna.HeaderText <> "" Then
                If columna.HeaderText.Contains(",") Then
                    columna.HeaderText = web.f_str_textoDesdeArchivoRecurso(columna.HeaderText.Split(","c)(0), columna.HeaderText.Split(","c)(1))
                Else : Exit For
                End If
            End If
        Next
    End Sub

    Protected Sub gri_origen_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gri_origen.RowCommand
        Dim a_seg_seguridad As New samm_logica.Seguridad
        If e.CommandName = "Select" Then
            ' CommandArgument is the row index from the Select$ postback, and the key comes from
            ' that row's lbl_id label.
            a_str_registroSeleccionado = CType(gri_origen.Rows(CInt(e.CommandArgument)).FindControl("lbl_id"), Label).Text
            bti_eliminar.Enabled = True
            bti_editar.Enabled = True
            bti_EditarSP.Enabled = False
        End If
    End Sub

    Protected Sub bti_editar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        ' Edit and new share the action letter "n"; with key "15" and report 7 this sends
        ' "n|15|7", while new sends "n|0|7".
        s_mostrarPopup("n|" + a_str_registroSeleccionado + "|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' Delete differs from edit only in its leading "e", for example "e|15|7".
        s_mostrarPopup("e|" + a_str_registroSeleccionado + "|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        s_mostrarPopup("n|0|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Only visibility is restored here; the edit and delete buttons keep whatever Enabled
        ' state they had.
        bti_editar.Visible = True
        bti_eliminar.Visible = True
        s_enlazarOrigen(a_int_idRegistro.ToString)
    End Sub

End Class
End Namespace
