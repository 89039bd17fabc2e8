' Lists the fields of one report in a grid and lets the user add, edit or delete them through a
' shared popup. s_enlazar receives the report id, reloads the grid and stores the id, which the
' later handlers reuse for reloads and popup parameters. Clicking any cell posts back a Select
' command, which keeps the row's id in ViewState and enables edit and delete according to the
' current role's permissions. The toolbar buttons then open the popup with a pipe-separated
' parameter built from a mode letter, the selected id and the report id.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica
Namespace obtetor
Public Class controles_rep_inc_campoReporte
    Inherits Componente


#Region "Atributos"
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Kept in ViewState so that the id chosen in one postback is still there when a toolbar button
    ''' is clicked in a later one; it is Nothing until a row is selected.
    ''' </summary>
    Public Property a_str_registroSeleccionado() As String
        Get
            Return ViewState("a_str_registroSeleccionado")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_registroSeleccionado") = value
        End Set
    End Property

#End Region

#Region "Métodos"
    ''' <summary>
    ''' The id is stored here because the refresh, paging and button handlers read it back instead
    ''' of taking a parameter.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_id As Integer)
        s_cargarCampoReporte(p_id)
        a_int_idRegistro = p_id
    End Sub

    Private Sub s_cargarCampoReporte(p_id As Integer)
        s_inicializarControles()
        s_cargarcampos(p_id)
    End Sub

    Private Sub s_cargarcampos(p_id As Integer)
        ' Clears the grid's highlighted row before rebinding, in line with the callers leaving
        ' edit and delete disabled.
        gri_campos.SelectedIndex = -1
        ' Filters on id_reporte, with no sort, and aliases the type column to tipoCampoReporte for
        ' the grid's bindings; the current company is passed as the last argument.
        Dim l_dtt_campos As DataTable = samm_datos.rep_campoReporte.f_dttrep_campoReportes("id_reporte=" & p_id, "", "id,campoReporte,rep_tipoCampoReporte_tipoCampoReporte as tipoCampoReporte,tabla ,campoReporte_codigo,esParametro,esSerie,parametroTotal", samm_web.web.f_str_empresaActual)
        gri_campos.DataSource = l_dtt_campos
        gri_campos.DataBind()
    End Sub

    Private Sub s_inicializarControles()
        Dim l_seg_seguridad As New Seguridad
        l_seg_seguridad.s_setPermisos(samm_web.web.f_str_rolActual)

        'Si no tiene permiso de crear deshabilitar el boton nuevo
        If Not l_seg_seguridad.f_bln_tienePermiso("inc_camporeporte", "Crear") Then
            bti_nuevo.Enabled = False
        End If
        ' Edit and delete start disabled on every load and are enabled only once a row is selected
        ' in gri_campos_RowCommand.
        bti_eliminar.Enabled = False
        bti_editar.Enabled = False
        bti_editar.Visible = True
        bti_eliminar.Visible = True
        bti_nuevo.Visible = True
        bti_actualizar.Visible = True

        'Si la llave texto tiene un parametro, obtener texto segun el idioma del usuario.
        Dim l_tfl_columna As System.Web.UI.WebControls.TemplateField
        ' Every column must be a TemplateField for this cast to succeed. Headers written as
        ' "file,key" are replaced by the resource text. Empty headers are skipped, and the pass
        ' stops at the first non-empty header without a comma, so headers already translated on an
        ' earlier load end it.
        For Each l_tfl_columna In gri_campos.Columns
            If l_tfl_columna.HeaderText <> "" Then
                If l_tfl_columna.HeaderText.Contains(",") Then
                    l_tfl_columna.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso(l_tfl_columna.HeaderText.Split(",")(0), l_tfl_columna.HeaderText.Split(",")(1))
                Else
                    Exit For
                End If
            End If
        Next
    End Sub

    Private Sub s_mostrarPopup(p_str_registro As String)
        ' The hosting page must be a samm_web.FormularioASPX; the parameter reaches the popup
        ' unchanged.
        With CType(Page, samm_web.FormularioASPX)
            .popup.a_str_control = "/rep/pop_campoReporte.ascx"
            .popup.a_str_titulo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloCampo")
            .popup.a_str_parametro = p_str_registro
            .popup.a_bol_abreDesdeTab = True
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
        End With
    End Sub

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        Dim l_int_fila, l_int_columna As Integer

        For l_int_fila = 0 To gri_campos.Rows.Count - 1
            For l_int_columna = 0 To gri_campos.Columns.Count - 1
                ' Makes each cell post back "Select$<row>", e.g. a cell in the third row sends
                ' Select$2, which the grid raises as the Select command. It is done in Render
                ' because the True argument registers the reference for event validation.
                gri_campos.Rows(l_int_fila).Cells(l_int_columna).Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_campos, "Select$" & l_int_fila, True)
            Next
        Next

        MyBase.Render(writer)
    End Sub
#End Region

    Protected Sub gri_campos_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gri_campos.RowCommand
        Dim l_seg_seguridad As New Seguridad
        l_seg_seguridad.s_setPermisos(samm_web.web.f_str_rolActual)

        If e.CommandName = "Select" Then
            ' CommandArgument is the row index within the current page, so the id is read from
            ' that row's lbl_id label.
            a_str_registroSeleccionado = CType(gri_campos.Rows(e.CommandArgument).FindControl("lbl_id"), Label).Text

            ' Permissions are checked again on each selection, so a role without the right keeps
            ' the button disabled.
            If Not l_seg_seguridad.f_bln_tienePermiso("inc_camporeporte", "eliminar") Then
                bti_eliminar.Enabled = False
            Else
                bti_eliminar.Enabled = True
            End If
            If Not l_seg_seguridad.f_bln_tienePermiso("inc_camporeporte", "editar") Then
                bti_editar.Enabled = False
            Else
                bti_editar.Enabled = True
            End If
        End If
    End Sub

    Protected Sub bti_editar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        ' Parameter format is mode|selected field id|report id.
        s_mostrarPopup("n|" & a_str_registroSeleccionado & "|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        s_mostrarPopup("e|" & a_str_registroSeleccionado & "|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_nuevo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        ' Passes 0 in place of a selected field id, since a new field has none yet.
        s_mostrarPopup("n|0|" & a_int_idRegistro)
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Reloading clears the grid selection, so the buttons that depend on it are disabled too.
        bti_editar.Enabled = False
        bti_eliminar.Enabled = False

        s_cargarCampoReporte(a_int_idRegistro)
    End Sub

    Protected Sub gri_campos_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles gri_campos.PageIndexChanging
        bti_editar.Enabled = False
        bti_eliminar.Enabled = False

        ' The new page index must be set before the reload, which binds the grid at whatever
        ' PageIndex it holds.
        gri_campos.PageIndex = e.NewPageIndex
        s_cargarCampoReporte(a_int_idRegistro)
    End Sub
End Class
End Namespace
