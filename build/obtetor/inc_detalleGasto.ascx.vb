' Shows the detail lines of one expense record in a grid and handles adding, editing and
' deactivating them. s_enlazar is the entry point. It clears the selected detail and sets the
' action buttons from the expense's saved state, its document state and the user's permissions. It
' then fills the grid through s_cargarGrilla. Selecting a row stores its detail id in ViewState
' and points the edit popup at it. Deleting deactivates that detail and its links to work-order
' documents, then rebinds.
Imports System.Web
Imports System.Web.UI.WebControls

Partial Class controles_gas_inc_detalleGasto
    Inherits Componente


    ''' <summary>
    ''' Id of the grid row the user selected, kept in ViewState so it survives postbacks. 0 means no
    ''' selection: s_enlazar resets it to 0, and bti_eliminar_Click does nothing while it is 0.
    ''' </summary>
    Public Property a_int_idDetalle() As Integer
        Get
            Return ViewState("a_int_idDetalle")
        End Get
        Set(ByVal Value As Integer)
            ViewState("a_int_idDetalle") = Value
        End Set
    End Property

#Region "Eventos"

    ''' <summary>
    ''' Runs when a grid row is selected. It remembers the row's id and rewrites the edit button's
    ''' client script so the popup opens for that detail, e.g. id 42 gives '&amp;id=42'.
    ''' </summary>
    Protected Sub gri_detalle_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_detalle.Seleccionar
        Me.a_int_idDetalle = CType(gri_detalle, samm_controles.Grilla).a_int_valorSeleccionado
        CType(bti_editar, ImageButton).OnClientClick = "popup_ventanaNuevo('gas_detalleGasto','' ,'' ,'' ,'&id=" & a_int_idDetalle & "');return false;"
    End Sub

    ''' <summary>
    ''' Rebinds the whole control for the current expense so changes made in the add or edit popups
    ''' appear.
    ''' </summary>
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(Me.a_int_idRegistro)
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' Records are deactivated (active = False) rather than removed. The links to work-order
        ' documents go first, then the detail itself, and the rebind also clears the selection.
        If Me.a_int_idDetalle > 0 Then
            Dim gas_detalleGasto As New samm_datos.gas_detalleGasto(a_int_idDetalle, f_int_usuarioActual())
            Dim dt_detallesDoc = samm_datos.gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("id_detalleGasto=" & a_int_idDetalle)

            For Each fila As DataRow In dt_detallesDoc.Rows
                Dim doc_ot_detGasto As New samm_datos.gas_documento_ot_detalleGasto(fila("id"), f_int_usuarioActual())
                doc_ot_detGasto.a_bol_active = False
                doc_ot_detGasto.f_strActivar()
            Next

            gas_detalleGasto.a_bol_active = False
            gas_detalleGasto.f_strActivar()
            s_enlazar(a_int_idRegistro)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Everything below reads a_int_idRegistro after the base call rather than using p_id directly.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' Any rebind drops the current selection, so edit and delete need a new row choice.
        Me.a_int_idDetalle = 0
        ' Si el registro está guardado
        If Me.a_int_idRegistro > 0 Then
            ' Clears the grid's highlighted row to match the reset selection.
            gri_detalle.a_int_indiceSeleccionado = -1
            ' Validar los permisos del usuario
            Dim gas_gasto = New samm_datos.gas_gasto(a_int_idRegistro, f_int_usuarioActual())
            ' When the expense is in the document state looked up for code "CER" for this company,
            ' all three buttons are disabled regardless of permissions. Otherwise each button is
            ' enabled by its own permission.
            If gas_gasto.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoDocumento("CER", 0, f_str_empresaActual("gas_gasto")) Then
                s_ocultarControles()
            Else
                s_mostrarControles()
                CType(bti_editar, ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("gas_detalleGasto", "editar")
                CType(bti_agregar, ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("gas_detalleGasto", "crear")
                CType(bti_eliminar, ImageButton).Enabled = a_obj_seg.f_bln_tienePermiso("gas_detalleGasto", "eliminar")
                ' The add popup gets the parent expense id ('&gas=' plus the id) so new details
                ' attach to this expense.
                CType(bti_agregar, ImageButton).OnClientClick = "popup_ventanaNuevo('gas_detalleGasto','' ,'' ,'' ,'&gas=" & a_int_idRegistro & "');return false;"
                ' Edit stays inert until a row is selected and gri_detalle_Seleccionar replaces
                ' this script.
                CType(bti_editar, ImageButton).OnClientClick = "return false;"
            End If
            s_cargarGrilla()
        Else
            ' An unsaved expense (id 0 or less) has no details, so the buttons are disabled and
            ' the grid is not loaded.
            s_ocultarControles()
        End If

        ' Modificacion ETR-150
        ' Se necesita mostrar las Ot afectadas por el gasto , si ea el caso y en que equipo se encuentra
    End Sub

    ''' <summary>
    ''' Loads the active details of the expense and adds a text column listing the work-order
    ''' documents each detail is linked to, as 'prefix-number' labels.
    ''' </summary>
    Private Sub s_cargarGrilla()
        Dim dtt_detalles As DataTable = samm_datos.gas_detalleGasto.f_dttgas_detalleGastos( _
            "active = 1 and id_gasto=" & a_int_idRegistro, , "id,cat_catalogo_codigoInventario,detalleGasto,fecha_ff,valor,cantidad", f_str_empresaActual("gas_detalleGasto"))

        dtt_detalles.Columns.Add("doc_documento_ot_documento_ot")


        ' The filter string closes the WHERE clause and adds a GROUP BY, so each detail/work-order
        ' pair comes back once with its label, work-order id and equipment id.
        Dim dtt_detalleGastoLegalizacion As DataTable = samm_datos.gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos( _
         "active = 1 and gas_detallegasto_id_gasto=" & Me.a_int_idRegistro & ") group by([id_detallegasto]),([doc_documento_ot_documento_numero]),([doc_documento_ot_prefijo]),([id_documento.ot]),([doc_documento.ot_id_equipo]", " id_detallegasto desc ", _
         "[id_detallegasto],doc_documento_ot_prefijo +'-'+ cast (doc_documento_ot_documento_numero as varchar (45)) as prefijo,[id_documento.ot] as id_ot,[doc_documento.ot_id_equipo] as id_equipo", f_str_empresaActual("gas_detallegasto"))
        Dim dtt_dt As New DataTable

        ' One view is reused and re-filtered for each detail row.
        Dim dtw_doc As New DataView(dtt_detalleGastoLegalizacion, "", "", DataViewRowState.CurrentRows)
        Dim str_Resultanteprefijo As String = String.Empty
        Dim str_equipoNombre As String = String.Empty

        For Each drw_gastos As DataRow In dtt_detalles.Rows
            dtw_doc.RowFilter = "id_detallegasto=" & drw_gastos("id")
            If dtw_doc.Count > 0 Then
                ' When a detail has several linked work orders, f_str_campoToComas joins their
                ' labels into one string for the column.
                str_Resultanteprefijo = samm_logica.Miscelanea.f_str_campoToComas(dtw_doc.ToTable, "prefijo")
                drw_gastos("doc_documento_ot_documento_ot") = str_Resultanteprefijo

                Dim str_Equipo = samm_logica.Miscelanea.f_str_campoToComas(dtw_doc.ToTable, "id_equipo")
                ' The equipment ids of the linked work orders become an IN list used to fetch the
                ' equipment names.
                dtt_dt = samm_datos.equ_equipo.f_dttequ_equipos("id in (" & str_Equipo & ")", , "id,equipo", f_str_empresaActual())

                If dtt_dt.Rows.Count > 0 Then
                    str_equipoNombre = samm_logica.Miscelanea.f_str_campoToComas(dtt_dt, "equipo")
                Else
                    str_equipoNombre = ""
                End If

            Else
                ' Details without linked work orders show 0 in the column.
                drw_gastos("doc_documento_ot_documento_ot") = 0
            End If
        Next


        'Carga Grilla
        gri_detalle.s_enlazar(dtt_detalles, False)

        ' Asignar mensaje de ToolTip

        Dim gri_detall As GridView
        ' The inner GridView is found by its id "grvLista" inside the custom grid control. This
        ' happens after binding so its rows exist.
        gri_detall = DirectCast(gri_detalle.FindControl("grvLista"), GridView)

        For Each row As GridViewRow In gri_detall.Rows

            row.Cells(row.Cells.Count - 1).ToolTip = str_equipoNombre

        Next

        gri_detall = Nothing

    End Sub

    ''' <summary>
    ''' Enables all three buttons; s_enlazar then narrows them by permission.
    ''' </summary>
    Private Sub s_mostrarControles()
        CType(bti_agregar, ImageButton).Enabled = True
        CType(bti_editar, ImageButton).Enabled = True
        CType(bti_eliminar, ImageButton).Enabled = True
    End Sub

    ''' <summary>
    ''' Disables all three buttons for expenses that are unsaved or in the "CER" state.
    ''' </summary>
    Private Sub s_ocultarControles()
        CType(bti_agregar, ImageButton).Enabled = False
        CType(bti_editar, ImageButton).Enabled = False
        CType(bti_eliminar, ImageButton).Enabled = False
    End Sub

    ''' <summary>
    ''' Registers on every load the client script that hides popup bubbles.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Borrar ventanas popup
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "borrado", "javascript:ocultar_bocadillo();", True)
    End Sub
End Class
