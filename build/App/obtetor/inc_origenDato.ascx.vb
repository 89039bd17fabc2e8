' Lists the data origins of one report in a grid and opens popups to create, edit or delete the
' selected origin, or edit its SQL. s_enlazar stores the report id, sets the buttons from the
' current role's permissions and binds the grid. Clicking any cell posts back a Select command.
' The selected row's id is kept in ViewState, and the edit and delete buttons the role allows are
' enabled. The buttons pass a "mode|originId|reportId" string to the popup on the host page, and
' the refresh button rebinds the grid and disables the row buttons until a new selection.
Imports System.Web.UI.WebControls
Imports samm_web

Namespace obtetor
Partial Class controles_rep_inc_origenDato
    Inherits Componente

#Region "Propiedades"
    'Property Bag (Variable de visa a través de los postbacks)
    'Contiene el detalle de los campos que se van a mostrar en el campo dato de la tabla de Registro.
    Public Property a_str_registroSeleccionado() As String
        Get
            ' Kept in ViewState so an id chosen in one postback is still there when a button is
            ' clicked in a later one; it holds the text of the row's lbl_id label, not a number.
            Return ViewState("a_str_registroSeleccionado")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_registroSeleccionado") = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Funcion para obtener el Datatable desde el controlador
    ''' </summary>
    ''' <param name="p_id">Identificador del registro seleccionado</param>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' Stored in the field the button handlers read, so each popup parameter carries this
        ' report id as its third part.
        a_int_idRegistro = p_id

        'Inicializar controles
        s_inicializarControles()

        'Enlazar Campos
        s_enlazarOrigen(a_int_idRegistro.ToString())

    End Sub

    Public Sub s_enlazarOrigen(ByVal p_id As String)
        ' Clears any selection before rebinding, since a row index from the old data may point at
        ' a different row in the new data.
        gri_origen.SelectedIndex = -1

        Dim dtt_origen As DataTable
        ' Filters the origins by report id and asks only for the id, origin, code and duration
        ' columns, scoped to the current company.
        dtt_origen = capadatos.samm_datos.rep_origenDato.f_dttrep_origenDatos("id_reporte=" & p_id, "", " id,origenDato,origenDato_codigo,duracion", web.f_str_empresaActual())
        gri_origen.DataSource = dtt_origen
        gri_origen.DataBind()

    End Sub

    ''' <summary>
    ''' Mostrar el pop que corresponda
    ''' </summary>
    Private Sub s_mostrarPopup(ByVal p_str_registro As String)
        ' The hosting page must be a FormularioASPX, or the cast throws InvalidCastException; the
        ' popup loads the origin editor and receives the mode string unchanged.
        With DirectCast(Page, FormularioASPX)
            .popup.a_str_control = "/rep/pop_origenDato.ascx"
            .popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloOrigen")
            .popup.a_str_parametro = p_str_registro
            .popup.a_bol_abreDesdeTab = True
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' Mostrar el pop que corresponda
    ''' </summary>
    Private Sub s_mostrarPopupSP(ByVal p_str_registro As String)
        With DirectCast(Page, FormularioASPX)
            ' Same setup as s_mostrarPopup but loads the SQL editor, which receives only the bare
            ' origin id, not the mode string.
            .popup.a_str_control = "/rep/pop_origenDatoSP.ascx"
            .popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloOrigenSP")
            .popup.a_str_parametro = p_str_registro
            .popup.a_bol_abreDesdeTab = True
            .popup.a_bol_mostrarSAMM = True
            .popup.a_bol_visible = True
        End With
    End Sub

    ''' <summary>
    ''' Sobrecarga de método Render
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        ' Every cell gets a client onclick that posts back "Select$rowIndex", so clicking anywhere
        ' in row 2 raises RowCommand with CommandName Select and argument 2; registering each
        ' argument with event validation here, during Render, is what lets ASP.NET accept that
        ' postback.
        For int_fila As Integer = 0 To gri_origen.Rows.Count - 1
            For int_celda As Integer = 0 To gri_origen.Columns.Count - 1
                gri_origen.Rows(int_fila).Cells(int_celda).Attributes("onclick") = _
                    Me.Page.ClientScript.GetPostBackClientHyperlink(gri_origen, "Select$" & int_fila, True)
            Next
        Next
        MyBase.Render(writer)
    End Sub

    ''' <summary>
    ''' Inicializar controles
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim _Seguridad As New samm_logica.Seguridad
        _Seguridad.s_setPermisos(web.f_str_rolActual())

        ' Only the Create permission is checked here; edit, delete and SQL edit start disabled
        ' because no row is selected yet, and RowCommand enables them.
        If Not _Seguridad.f_bln_tienePermiso("inc_origendato", "Crear") Then
            bti_nuevo.Enabled = False
        Else
            bti_nuevo.Enabled = True
        End If

        bti_EditarSP.Visible = True
        bti_EditarSP.Enabled = False
        bti_eliminar.Enabled = False
        bti_editar.Enabled = False

        bti_editar.Visible = True
        bti_eliminar.Visible = True
        bti_nuevo.Visible = True
        bti_EditarSP.Visible = True
        bti_actualizar.Visible = True


        'Obtener los encabezados
        For Each colCampo As System.Web.UI.WebControls.TemplateField In gri_origen.Columns
            If colCampo.HeaderText <> "" Then
                If colCampo.HeaderText.Contains(",") Then
                    colCampo.HeaderText = web.f_str_textoDesdeArchivoRecurso(colCampo.HeaderText.Split(",")(0), colCampo.HeaderText.Split(",")(1))
                Else
                    Exit For
                End If
            End If
        Next
        'FIN Obtener los encabezados

    End Sub

#Region "Eventos grilla"


    ''' <summary>
    ''' evento de cambio de fila seleccionada
    ''' </summary>
    Protected Sub gri_origen_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles gri_origen.RowCommand

        ' Permissions are read again on each command, so the enabled buttons follow the current
        ' role.
        Dim _Seguridad As New samm_logica.Seguridad
        _Seguridad.s_setPermisos(web.f_str_rolActual())

        If e.CommandName = "Select" Then
            ' CommandArgument is the row index from the Select$ postback built in Render, and the
            ' id comes from the lbl_id label in that row.
            a_str_registroSeleccionado = _
                DirectCast(gri_origen.Rows(CInt(e.CommandArgument)).FindControl("lbl_id"), Label).Text


            If Not _Seguridad.f_bln_tienePermiso("inc_origendato", "eliminar") Then
                bti_eliminar.Enabled = False
            Else
                bti_eliminar.Enabled = True
            End If

            ' The edit permission governs both the field editor and the SQL editor.
            If Not _Seguridad.f_bln_tienePermiso("inc_origendato", "editar") Then
                bti_editar.Enabled = False
                bti_EditarSP.Enabled = False
            Else
                bti_editar.Enabled = True
                bti_EditarSP.Enabled = True
            End If


        End If


    End Sub
#End Region

#Region "Eventos botones"
    ''' <summary>
    ''' Editar
    ''' </summary>
    Protected Sub bti_editar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_editar.Click
        ' Edit uses mode "n" like new; the popup tells them apart by the origin id, e.g. "n|7|3"
        ' loads origin 7 of report 3, while new sends "n|0|3" and inserts.
        s_mostrarPopup("n|" & a_str_registroSeleccionado & "|" & a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' Eliminar
    ''' </summary>
    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' Mode "e" makes the popup show a delete confirmation, e.g. "e|7|3".
        s_mostrarPopup("e|" & a_str_registroSeleccionado & "|" & a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' Nuevo
    ''' </summary>
    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        s_mostrarPopup("n|" & "0" & "|" & a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' Editar sql
    ''' </summary>
    Protected Sub bti_editarSP_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_EditarSP.Click
        s_mostrarPopupSP(a_str_registroSeleccionado)
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' The rebind clears the selection, so the row buttons stay disabled until the user selects
        ' again; the stored selected id is left as it was.
        bti_editar.Visible = True
        bti_eliminar.Visible = True
        bti_editar.Enabled = False
        bti_eliminar.Enabled = False
        bti_EditarSP.Enabled = False
        s_enlazarOrigen(a_int_idRegistro.ToString())
    End Sub

#End Region

End Class
End Namespace
