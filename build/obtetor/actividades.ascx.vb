' Lets a user pick a tercero and tick which catalogue activities are configured for it under the
' service type given to s_enlazar, storing the ticks as gen_configuracionServicio records.
' s_inicializarControles loads the whole activity catalogue into a view-state table and binds
' grd_items. s_colocarCheck then marks each row's checkbox and configuration-id label from the
' tercero's existing records. bti_aceptar_Click walks the same rows and uses those two values to
' activate, deactivate or insert records.
Imports capadatos
Imports capadatos.samm_datos
Imports controles
Imports samm_web

Partial Class controles_gen_inc_actividades
    Inherits obtetor.Componente

    Private Property m_int_paginacionActual() As Integer
        Get
            Return ViewState("m_int_paginacionActual")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_paginacionActual") = value
        End Set
    End Property
    ''' <summary>
    ''' Service-type id from s_enlazar, kept in view state so that postback handlers such as
    ''' s_colocarCheck can filter by it. It reads as 0 before the first set.
    ''' </summary>
    Private Property m_int_id() As Integer
        Get
            Return ViewState("m_int_id")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_id") = value
        End Set
    End Property
    ''' <summary>
    ''' The catalogue is kept in view state so the grid can be rebound on later postbacks without
    ''' querying again. The table travels to the browser and back with the page.
    ''' </summary>
    Private Property m_dtt_actividades() As DataTable
        Get
            Return ViewState("m_dtt_actividades")
        End Get
        Set(ByVal value As DataTable)
            ViewState("m_dtt_actividades") = value
        End Set
    End Property

    Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)
        m_int_id = p_int_id
        s_inicializarControles()
    End Sub

    ''' <summary>
    ''' Accept stays disabled here; only s_colocarCheck enables it. The grid and count label are
    ''' shown only if the search control reports a positive selection after binding.
    ''' </summary>
    Sub s_inicializarControles()
        bus_tercero.ValorSeleccionado = -1
        bus_tercero.s_enlazar()

        lbl_id_tercero.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_tercero")
        bus_tercero.s_enlazar()


        m_dtt_actividades = capadatos.samm_datos.cat_catalogo_actividad.f_dttcat_catalogo_actividades("", "cat_catalogo_actividad_gen_familia_familia,[catalogo.actividad] ", "id,[catalogo.actividad] as catalogoActividad,cat_catalogo_actividad_catalogo_codigo,cat_catalogo_actividad_codigoInventario,cat_catalogo_actividad_gen_familia_familia", "")
        grd_items.DataSource = m_dtt_actividades
        grd_items.DataBind()

        bti_aceptar.Enabled = False

        If bus_tercero.ValorSeleccionado > 0 Then
            grd_items.Visible = True
            lbl_numeroREG.Visible = True
            s_colocarCheck()
        Else
            grd_items.Visible = False
            lbl_numeroREG.Visible = False
        End If

        Dim l_int_cantidadRegistros As Integer = 0
        ' Counts rows with a non-null id. For example, 3 catalogue rows give the resource text
        ' followed by ":3". An empty table skips Compute and shows 0.
        If m_dtt_actividades.Rows.Count > 0 Then l_int_cantidadRegistros = m_dtt_actividades.Compute("count(id)", "1=1")

        lbl_numeroREG.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "numeroresultados") & ":" & l_int_cantidadRegistros
    End Sub

    Protected Sub bus_tercero_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero.seleccionar
        s_colocarCheck()
    End Sub
    ''' <summary>
    ''' Does nothing unless the selected tercero is positive. For each grid row it copies the
    ''' matching record's active flag into the checkbox and its id into the label, or sets the row
    ''' to unchecked and "0".
    ''' </summary>
    Sub s_colocarCheck()

        If bus_tercero.ValorSeleccionado > 0 Then
            grd_items.Visible = True
            lbl_numeroREG.Visible = True
            Dim l_int_id_tercero As Integer = bus_tercero.ValorSeleccionado
            Dim l_chb_seleccionar As CheckBox
            Dim l_dtt_actividad_tercero As DataTable = Nothing
            Dim l_lbl_id_actividad As Label
            Dim l_lbl_id_configuracionServicio As Label
            bti_aceptar.Enabled = True

            l_dtt_actividad_tercero = gen_configuracionServicio.f_dttgen_configuracionServicios("id_tercero = " & l_int_id_tercero & " and id_tipoServicio=" & m_int_id, "", "active ,id , id_catalogo", "")
            Dim dv As DataView
            If l_dtt_actividad_tercero.Rows.Count > 0 Then
                For Each gvr As GridViewRow In grd_items.Rows
                    ' A fresh view per row means each RowFilter starts from the full table. A row
                    ' whose activity label reads 7 keeps only records with id_catalogo 7, and the
                    ' first one found is used.
                    dv = New DataView(l_dtt_actividad_tercero)

                    l_lbl_id_actividad = gvr.FindControl("lbl_id_actividad")
                    l_lbl_id_configuracionServicio = gvr.FindControl("lbl_id_configuracionServicio")
                    l_chb_seleccionar = gvr.FindControl("chb_seleccionar")
                    dv.RowFilter = "id_catalogo=" & l_lbl_id_actividad.Text
                    If dv.ToTable.Rows.Count > 0 Then
                        l_chb_seleccionar.Checked = dv.ToTable.Rows(0).Item("active")
                        l_lbl_id_configuracionServicio.Text = dv.ToTable.Rows(0).Item("id")
                    Else
                        l_lbl_id_configuracionServicio.Text = "0"
                        l_chb_seleccionar.Checked = False
                    End If

                Next
            Else
                ' When the tercero has no configurations, the grid is rebound from the stored
                ' catalogue so that marks left by a previous tercero are dropped.
                grd_items.DataSource = m_dtt_actividades
                grd_items.DataBind()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Copies the header checkbox state to every row checkbox. Nothing is saved until accept is
    ''' clicked.
    ''' </summary>
    Protected Sub chbl_todasActividades_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim gr As GridViewRow
        Dim chb_checkbox As CheckBox
        Dim chb = grd_items.HeaderRow.FindControl("chb_seleccionar")
        If CType(chb, CheckBox).Checked = True Then
            For Each gr In grd_items.Rows
                chb_checkbox = gr.FindControl("chb_seleccionar")
                chb_checkbox.Checked = True
            Next
        Else
            For Each gr In grd_items.Rows
                chb_checkbox = gr.FindControl("chb_seleccionar")
                chb_checkbox.Checked = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' A row is handled only if it has a configuration id or is ticked, so an unticked row reading
    ''' 0 is skipped. For example, label 12 unticked deactivates record 12. A ticked row reading 0
    ''' is looked up again and inserted only if no record is found; otherwise the found record is
    ''' activated.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click

        Dim l_chk_actividad As CheckBox
        Dim l_str_error As String = ""
        Dim l_str_errores As String = ""
        For Each gvr As GridViewRow In grd_items.Rows
            Dim l_lbl_id_actividad As Label = gvr.FindControl("lbl_id_actividad")
            Dim l_lbl_id_configuracionServicio As Label = gvr.FindControl("lbl_id_configuracionServicio")
            l_chk_actividad = gvr.FindControl("chb_seleccionar")
            If CType(l_lbl_id_configuracionServicio.Text, Integer) > 0 Or l_chk_actividad.Checked Then
                If CType(l_lbl_id_configuracionServicio.Text, Integer) > 0 Then
                    Dim l_gen_configuracionServicio As New gen_configuracionServicio(CType(l_lbl_id_configuracionServicio.Text, Integer), samm_web.web.f_int_usuarioActual)
                    l_gen_configuracionServicio.a_bol_active = l_chk_actividad.Checked
                    l_str_error = l_gen_configuracionServicio.f_strActivar(Nothing)
                Else

                    Dim l_dtt_datos As DataTable = Nothing
                    ' Prevents a second record for the same tercero, service type and activity
                    ' when the row label reads 0.
                    l_dtt_datos = gen_configuracionServicio.f_dttgen_configuracionServicios("id_tercero = " & bus_tercero.ValorSeleccionado & " and id_tipoServicio=" & Me.a_int_idRegistro & " and id_catalogo = " & CType(l_lbl_id_actividad.Text, Integer), "", "active ,id , id_catalogo", "")
                    If l_dtt_datos.Rows.Count = 0 Then
                        Dim l_gen_configuracionServicio As New gen_configuracionServicio(samm_web.web.f_int_usuarioActual)
                        l_gen_configuracionServicio.a_int_id_catalogo = CType(l_lbl_id_actividad.Text, Integer)
                        l_gen_configuracionServicio.a_int_id_tercero = bus_tercero.ValorSeleccionado
                        l_gen_configuracionServicio.a_int_id_tipoServicio = Me.a_int_idRegistro
                        l_str_error = l_gen_configuracionServicio.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
                    Else
                        Dim l_gen_configuracionServicio As New gen_configuracionServicio(CType(l_dtt_datos.Rows(0).Item("id"), Integer), samm_web.web.f_int_usuarioActual)
                        l_gen_configuracionServicio.a_bol_active = l_chk_actividad.Checked
                        l_str_error = l_gen_configuracionServicio.f_strActivar(Nothing)
                    End If

                End If
                ' Errors from all rows are joined with spaces and shown in one alert. With True,
                ' JavaScriptStringEncode escapes the text and wraps it in quotes.
                If l_str_error <> "" Then l_str_errores &= l_str_error & " "
                l_str_error = ""
            End If
        Next
        If l_str_errores <> "" Then ScriptManager.RegisterStartupScript(Me, Me.GetType(), "errores_configuracionServicio", "alert(" & System.Web.HttpUtility.JavaScriptStringEncode(l_str_errores, True) & ");", True)
    End Sub
End Class
