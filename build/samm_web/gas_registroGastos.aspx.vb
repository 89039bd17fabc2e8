' Records expense lines against an expense document. Choosing an expense type fills a grid with
' that type's catalog items. When an expense, a date and a type are all chosen, the grid is
' overlaid with the detail lines already saved for that date, and their linked work orders are
' selected. Accepting gathers the filled rows and either updates or adds detail lines on the
' selected expense, or creates a new expense from them, then rebinds the grid. The expense id is
' kept in view state across postbacks, while the grid table is rebuilt on each bind. For
' technician users the work-order and expense pickers are narrowed to that user's own records.
Imports System.Threading
Imports System.Resources
Imports System.Reflection
Imports capadatos
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.SessionState
Imports samm_logica
Imports System.Web.UI.WebControls


Public Partial Class forms_gas_gas_registroGastos
    Inherits FormularioASPX
    Implements IRequiresSessionState


#Region "Propiedades"

    ''' <summary>
    ''' Grid source built by s_enlazarGrilla. It is a plain field, so it exists only in the request
    ''' that builds it and is not available on later postbacks.
    ''' </summary>
    Private m_dtv_gastos As DataTable
    ''' <summary>
    ''' Obtiene o establece el identificador único del registro
    ''' </summary>
    Private Property m_int_idGasto() As Integer
        Get
            ' Reading before any set finds Nothing in ViewState, which converts to 0 for the
            ' Integer return.
            Return ViewState("m_int_idGasto")
        End Get

        Set(ByVal value As Integer)
            ViewState("m_int_idGasto") = value
        End Set
    End Property

#End Region

#Region "Eventos_Pagina"
    ''' <summary>
    ''' Scripts are registered only on the first request. The popup reference is handed to the base
    ''' class on every request so that s_accionBarra can use it during postbacks.
    ''' </summary>
    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If IsPostBack = False Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "arbol", "../../js/interfaz/arbol.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "habilitarCheck", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version)
        End If
        MyBase.popup = popup1
    End Sub

    ''' <summary>
    ''' Setup runs once; on postbacks the controls keep their state through view state.
    ''' </summary>
    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack = False Then
            s_inicializarControles()
        End If
    End Sub
#End Region

#Region "Eventos_Controles"

    Protected Sub bti_legalizar_registroGastos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_legalizar_registroGastos.Click
        ' Opens the legalize popup and hides its button until the popup's accept handler or a
        ' later rebind decides again.
        s_accionBarra("legalizar|pop_legalizar")
        bti_legalizar_registroGastos.Visible = False
    End Sub

    ''' <summary>
    ''' p_str_comando has the form "command|key". The key is both the resource name for the popup
    ''' title and the user control file name. Example: for a URL ending
    ''' ".../gas/gas_registroGastos.aspx" the segment before the page is "gas/", so the resource set
    ''' is res_etiquetas_gas and the control is "gas/pop_legalizar.ascx".
    ''' </summary>
    Private Sub s_accionBarra(ByVal p_str_comando As String)
        ' Takes the first three characters of the folder segment holding the page; a folder name
        ' shorter than three characters makes Substring throw.
        Dim l_str_carpeta As String = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        Dim rm As New ResourceManager("Resources.res_etiquetas_" & l_str_carpeta, Assembly.Load("App_GlobalResources"))

        ' Only "importarGastos" works without a "|" part; any other command needs the key after
        ' the bar, or index 1 throws.
        Select Case p_str_comando.Split("|"c)(0)
            Case "importarGastos"
                ScriptManager.RegisterStartupScript(Page, GetType(Page), "importar", "javascript: popup_ventanaNuevo('gas_detalleGasto','gas')", True)
            Case Else
                popup.a_str_titulo = rm.GetString(p_str_comando.Split("|"c)(1))
                popup.a_str_control = l_str_carpeta & "/" & p_str_comando.Split("|"c)(1) & ".ascx"
                ' This is the id of the expense currently selected, which a save on this page
                ' also sets.
                popup.a_str_parametro = bus_gasto.ValorSeleccionado
                popup.a_bol_visible = True
        End Select
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_gastos()
    End Sub

    Protected Sub bus_tipoGasto_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tipoGasto.seleccionar
        ' Rebinds with the new type, keeping the selected expense, so saved details for that type
        ' and date are reloaded.
        s_enlazarGrilla(bus_tipoGasto.ValorSeleccionado, bus_gasto.ValorSeleccionado)
    End Sub

    Protected Sub grd_gastos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_gastos.RowDataBound
        ' Decimal places for every currency text in the grid come from the current thread culture.
        Dim l_int_numeroCifras As Integer = Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits

        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim l_txt_cantidad As TextBox = e.Row.FindControl("txt_cantidad")
            ' The client-side key check receives the culture's currency decimal separator; CDbl
            ' later parses the same text using the current culture.
            l_txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & _
            System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            Dim l_txt_valor As TextBox = e.Row.FindControl("txt_valor")
            l_txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & _
            System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            Dim l_lbl_total As Label = e.Row.FindControl("lbl_total")
            ' Each row starts at a formatted zero total, replaced below when both quantity and
            ' value were bound.
            l_lbl_total.Text = FormatCurrency(0, l_int_numeroCifras)

            l_lbl_total.Text = FormatCurrency(0, l_int_numeroCifras)
            Dim l_dbl_cantidad As Double = 0
            If Not l_txt_cantidad.Text = "" And Not l_txt_valor.Text = "" Then
                ' The total is the product of the two boxes, e.g. cantidad "2" and valor "1500"
                ' give 3000.
                l_lbl_total.Text = CDbl(l_txt_cantidad.Text) * CDbl(l_txt_valor.Text)
            End If
        ElseIf e.Row.RowType = DataControlRowType.Footer Then
            Dim l_lbl_valorTotal As Label = e.Row.FindControl("lbl_valorTotal")
            ' The footer starts at zero; s_enlazarGrilla and s_gastos overwrite it with the real
            ' sum after binding.
            l_lbl_valorTotal.Text = FormatCurrency(0, l_int_numeroCifras)
        End If
    End Sub

    Protected Sub calendario_seleccionarFecha(ByVal sender As Object, ByVal e As System.EventArgs) Handles calendario.seleccionarFecha
        ' Copies the calendar's chosen date into the text box inside the fecFecha control.
        CType(fecFecha.FindControl("txt_fecha"), TextBox).Text = calendario.a_dat_fechaSeleccionada
    End Sub
#End Region

    Private Sub s_inicializarControles()

        ' The seg_cargo record is loaded from the current user's a_int_id_cargo; its
        ' a_bol_esTecnico flag decides whether the filter fragments below are added.
        Dim l_ssegc As New capadatos.samm_datos.seg_cargo(New capadatos.samm_datos.seg_usuario(f_int_usuarioActual, -1).a_int_id_cargo, -1)
        Dim l_str_filtroOt As String = ""
        Dim l_str_filtroGas As String = ""

        If l_ssegc.a_bol_esTecnico Then
            ' Limits work orders to those with an active programming row of id_tipoprogramacion 6
            ' assigned to this user and a positive order id.
            l_str_filtroOt = " and id in (select pro.[id_documento.ot] from  ort_programacion pro where pro.active=1 and pro.id_tipoprogramacion in(6) and pro.id_usuario in(" & f_int_usuarioActual() & ")and pro.[id_documento.ot]>0 )"
            ' Limits the expense picker to expenses whose requester is this user.
            l_str_filtroGas = "  and id_usuario_solicitante in (" & f_int_usuarioActual() & ")"

        End If

        lblTitulo.Text = f_str_textoDesdeArchivoRecurso("res_titulopagina", "forms_gas_registroGastos")
        lbl_gasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_id_gasto")
        lbl_tipoGasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_subtipocatalogo_subtipocatalogo")
        lbl_detalleGasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_detallegasto")
        lbl_OTs.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ot_documento_ot")
        lbl_fecha.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_detallegasto_fecha_ff")
        lbl_concepto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_concepto") & ": "
        lnk_importar.Text = f_str_textoDesdeArchivoRecurso("res_controles", "importar")


        ' The expense-type picker lists only subtypes of catalog type 6.
        bus_tipoGasto.a_str_filtros = "id_tipoCatalogo=" & 6

        ' Hides orders whose state code is CER or CAN, with the technician restriction appended
        ' when set.
        bus_OTs.a_str_filtros = "doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <>'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN'" & l_str_filtroOt


        bus_tipoGasto.s_enlazar()
        bus_OTs.s_enlazar()

        ' The action buttons start hidden; s_enlazarGrilla shows them once saved details for the
        ' chosen date are found.
        lnk_gasto.Visible = False
        bti_legalizar_registroGastos.Visible = False
        bti_legalizar_registroGastos.ToolTip = "Legalizar Gastos"
        bti_imprimirReporteGasto.Visible = False
        bti_aceptar.Visible = False


        ' Default print action opens the detail window in 'imp' mode. A save or an expense
        ' selection later replaces it with an id-specific print link.
        If IsPostBack = False Then bti_imprimirReporteGasto.OnClientClick = "javascript: popup_ventanaNuevo('gas_detalleGasto','imp');return false;"

        Dim l_int_idEstado As Integer = 0
        ' Finds the id of the CER state for tipoDocumento 0. If no such row exists the id stays 0,
        ' and the expense filter then excludes only state 0.
        Dim l_dtt_estados As DataTable = samm_datos.doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("estadoTipoDocumento_codigo='CER' and id_tipoDocumento=0", "", "id", f_str_empresaActual)
        If l_dtt_estados.Rows.Count > 0 Then
            l_int_idEstado = CInt(l_dtt_estados.Rows(0)("id"))
        End If

        bus_gasto.a_bln_obligatorio = False
        ' Expenses already in that state are left out of the picker.
        bus_gasto.a_str_filtros = "id_estadoTipoDocumento <> " & l_int_idEstado & l_str_filtroGas

        bus_tipoGasto.a_bln_obligatorio = False

        bus_OTs.a_bln_obligatorio = False

        Dim l_dcf_columna As DataControlField
        ' Visible column headers hold resource keys that are swapped for localized text; hidden
        ' columns keep their raw keys.
        For Each l_dcf_columna In grd_gastos.Columns
            If l_dcf_columna.Visible Then
                l_dcf_columna.HeaderText = f_str_textoDesdeArchivoRecurso("res_metadata", l_dcf_columna.HeaderText)
            End If
        Next
        ' Returning false keeps the link from navigating, so only the import window opens.
        lnk_importar.Attributes("onclick") = "javascript: popup_ventanaNuevo('gas_detalleGasto','gas');return false;"
        lnk_importar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "importar")

    End Sub

    ''' <summary>
    ''' Builds one grid row per catalog item of the chosen subtype, with the item's sale price as
    ''' the default value. It then fills in the saved quantity, value, description and detail id for
    ''' items already recorded on the expense for the selected date.
    ''' </summary>
    Private Sub s_enlazarGrilla(ByVal p_int_idtipoGasto As Integer, ByVal p_int_idGasto As Integer)
        Dim l_str_idsGastos As String = ""
        Dim l_dbl_valTotal As Double = 0
        Dim l_int_idEstado As Integer = 0


        'Carga de detalle de gastos
        Dim l_gas_gasto As New samm_datos.gas_gasto(p_int_idGasto, -1)

        ' Column aliases give the table the id_catalogo, detalle and valor names that the grid and
        ' the matching loop below expect.
        m_dtv_gastos = samm_datos.cat_catalogo.f_dttcat_catalogos("id_subTipoCatalogo=" & p_int_idtipoGasto, "", "id as id_catalogo, catalogo as detalle, precioVenta as valor", f_str_empresaActual)
        m_dtv_gastos.Columns.Add("cantidad", GetType(Double))
        m_dtv_gastos.Columns.Add("id_detalleGasto", GetType(Integer))
        m_dtv_gastos.Columns.Add("detalleGasto", GetType(String))

        ' The overlay needs an expense, a real date (the picker reports "00:00" when none is set)
        ' and a selected type. Otherwise the grid shows only catalog defaults.
        If p_int_idGasto <> 0 And fecFecha.FechaSeleccionada <> "00:00" And bus_tipoGasto.ValorSeleccionado <> 0 Then

            ' Saved detail lines of this expense for this exact date, aliased so id_catalogo lines
            ' up with the catalog rows.
            Dim l_dt_detalle As DataTable = samm_datos.gas_detalleGasto.f_dttgas_detalleGastos("fecha_ff=" & samm_datos.Quavavan.f_str_fechaBD(fecFecha.FechaSeleccionada) & " and id_gasto=" & p_int_idGasto, "", "id_catalogo, id as id_detalleGasto, detalleGasto as detalle, cantidad, valor", f_str_empresaActual)

            If l_dt_detalle.Rows.Count > 0 Then

                ' Each catalog row is compared with every saved line by catalog id. Each match
                ' reloads the detail record, copies its values in and adds cantidad × valor to the
                ' total: 2 × 1500 plus 1 × 800 gives 3800. If two saved lines share a catalog id,
                ' the later one's values stay in the row, but both ids are listed and both amounts
                ' are added.
                For Each _row_Gastos As DataRow In m_dtv_gastos.Rows
                    For Each _row_detalleGasto As DataRow In l_dt_detalle.Rows
                        If _row_Gastos.Item("id_catalogo") = _row_detalleGasto.Item("id_catalogo") Then

                            Dim l_det_detalleGasto As New samm_datos.gas_detalleGasto(_row_detalleGasto.Item("id_detalleGasto"), f_int_usuarioActual)
                            _row_Gastos.Item("id_detalleGasto") = l_det_detalleGasto.a_int_id
                            _row_Gastos.Item("cantidad") = l_det_detalleGasto.a_dbl_cantidad
                            _row_Gastos.Item("valor") = l_det_detalleGasto.a_dbl_valor
                            _row_Gastos.Item("detalleGasto") = l_det_detalleGasto.a_str_detalleGasto
                            l_dbl_valTotal += (l_det_detalleGasto.a_dbl_cantidad * l_det_detalleGasto.a_dbl_valor)

                            If l_str_idsGastos <> "" Then
                                l_str_idsGastos = l_str_idsGastos & ","
                            End If

                            l_str_idsGastos = l_str_idsGastos & CStr(_row_Gastos.Item("id_detalleGasto"))

                        End If
                    Next
                Next

                ' Only when at least one saved line matched are its linked work orders looked up.
                If l_str_idsGastos <> "" Then

                    ' Busca las OT's relacionadas con el gasto
                    Dim l_dt_OT As DataTable = samm_datos.gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("active=1 and id_detallegasto in (" & l_str_idsGastos & ")", "ot", "[id_documento.ot] as ot", f_str_empresaActual("gas_detallegasto"))
                    Dim l_str_numerosOT As String = ""
                    Dim l_str_numeroOT As String = ""
                    ' Repeats are dropped only when adjacent to the previous value. Rows in ot
                    ' order therefore yield each order once: 5, 5, 9 become "5,9".
                    For Each _row_OT As DataRow In l_dt_OT.Rows
                        If l_str_numeroOT <> CStr(_row_OT.Item("ot")) Then
                            If l_str_numerosOT <> "" Then
                                l_str_numerosOT = l_str_numerosOT & ","
                            End If

                            l_str_numerosOT = l_str_numerosOT & CStr(_row_OT.Item("ot"))
                            l_str_numeroOT = _row_OT.Item("ot")

                        End If
                    Next
                    ' The picker takes the comma-separated list. With no linked orders the
                    ' previous selection is left as it was.
                    bus_OTs.ValorSeleccionado = l_str_numerosOT
                End If

                txt_detalleGasto.Text = l_gas_gasto.a_str_gasto

                lnk_gasto.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "ver") & "+"
                ' Links to the full expense page for the selected expense id.
                lnk_gasto.NavigateUrl = "../../forms/gas/gas_gasto.aspx?id=" & bus_gasto.ValorSeleccionado
                lnk_gasto.Visible = True

                Dim l_doc_estado As New capadatos.samm_datos.doc_estadoTipoDocumento(l_gas_gasto.a_int_id_estadoTipoDocumento, f_str_empresaActual("gas_detallegasto"))
                ' Legalizing is offered unless the expense is already in the CER state.
                If l_doc_estado.a_str_estadoTipoDocumento_codigo = "CER" Then
                    bti_legalizar_registroGastos.Visible = False
                Else
                    bti_legalizar_registroGastos.Visible = True

                End If
                ' Print is shown only after saved details for the date were found. With an expense
                ' but no details on that date, these controls keep their earlier state.
                bti_imprimirReporteGasto.Visible = True


            End If

        End If

        ' The grid is bound whenever the type has catalog items, even with no saved details. The
        ' footer gets the sum computed above, overwriting the zero set during row binding. With no
        ' items, Accept is hidden and the grid is not rebound.
        If m_dtv_gastos.Rows.Count > 0 Then
            bti_aceptar.Visible = True
            grd_gastos.DataSource = m_dtv_gastos
            grd_gastos.DataBind()
            Dim l_int_numeroCifras As Integer = Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits
            Dim l_lbl_valTotal As Label = grd_gastos.FooterRow.FindControl("lbl_valorTotal")
            l_lbl_valTotal.Text = FormatCurrency(l_dbl_valTotal, l_int_numeroCifras)
        Else
            bti_aceptar.Visible = False
        End If


    End Sub


    ''' <summary>
    ''' Collects every grid row whose quantity and value are both filled. Rows missing either are
    ''' skipped, leaving any saved detail for them untouched.
    ''' </summary>
    Private Sub s_gastos()
        Dim l_int_idGasto As Integer = bus_gasto.ValorSeleccionado
        Dim l_dtt_detalles As New DataTable
        l_dtt_detalles.Columns.Add("cantidad", GetType(Double))
        l_dtt_detalles.Columns.Add("valor", GetType(Double))
        l_dtt_detalles.Columns.Add("idCatalogo", GetType(Integer))
        l_dtt_detalles.Columns.Add("id_detalleGasto", GetType(Integer))
        l_dtt_detalles.Columns.Add("detalleGasto", GetType(String))


        For Each l_grv_fila As GridViewRow In grd_gastos.Rows
            If Not CType(l_grv_fila.FindControl("txt_cantidad"), TextBox).Text = "" And Not CType(l_grv_fila.FindControl("txt_valor"), TextBox).Text = "" Then
                Dim l_dtr_detalle As DataRow = l_dtt_detalles.NewRow
                l_dtr_detalle("cantidad") = CDbl(CType(l_grv_fila.FindControl("txt_cantidad"), TextBox).Text)
                l_dtr_detalle("valor") = CDbl(CType(l_grv_fila.FindControl("txt_valor"), TextBox).Text)
                l_dtr_detalle("idCatalogo") = CInt(CType(l_grv_fila.FindControl("lbl_idCatalogo"), Label).Text)

                ' When no description was typed, the catalog item's name label is used as the
                ' description.
                If CType(l_grv_fila.FindControl("txt_detalle"), TextBox).Text <> "" Then

                    l_dtr_detalle("detalleGasto") = CType(l_grv_fila.FindControl("txt_detalle"), TextBox).Text
                Else
                    l_dtr_detalle("detalleGasto") = CType(l_grv_fila.FindControl("lbl_gasto"), Label).Text
                End If
                ' An empty id label marks a row with no saved detail; 0 tells the loop below to
                ' create it.
                If CType(l_grv_fila.FindControl("lbl_id"), Label).Text <> "" Then

                    l_dtr_detalle("id_detalleGasto") = CInt(CType(l_grv_fila.FindControl("lbl_id"), Label).Text)
                Else
                    l_dtr_detalle("id_detalleGasto") = 0
                End If

                l_dtt_detalles.Rows.Add(l_dtr_detalle)
            End If

        Next

        ' With an expense selected, rows marked 0 become new detail lines carrying the current
        ' date and selected orders. Existing lines are updated in place and have their order links
        ' reset to the picker's current selection.
        If l_int_idGasto > 0 Then
            m_int_idGasto = l_int_idGasto

            For Each l_dtr_fila As DataRow In l_dtt_detalles.Rows

                If l_dtr_fila.Item("id_detalleGasto") = 0 Then

                    Gasto.s_crearDetalleGasto(l_int_idGasto, l_dtr_fila.Item("cantidad"), l_dtr_fila.Item("valor"), l_dtr_fila.Item("idcatalogo"), fecFecha.FechaSeleccionada, bus_OTs.ValorSeleccionado, l_dtr_fila.Item("detalleGasto"), f_int_usuarioActual, f_str_empresaUsuario, f_str_empresaActual)
                Else

                    Dim l_sam_detalleGasto As New capadatos.samm_datos.gas_detalleGasto(CInt(l_dtr_fila.Item("id_detalleGasto")), CInt(f_str_empresaActual))
                    l_sam_detalleGasto.a_dbl_cantidad = l_dtr_fila.Item("cantidad")
                    l_sam_detalleGasto.a_dbl_valor = l_dtr_fila.Item("valor")
                    l_sam_detalleGasto.a_str_detalleGasto = l_dtr_fila.Item("detalleGasto")
                    l_sam_detalleGasto.f_strActualizar(Nothing)
                    Dim l_sam_gas_documento_ot_detalleGasto As New capadatos.samm_datos.gas_documento_ot_detalleGasto(f_int_usuarioActual)
                    ' The picker's comma-separated order ids are turned into a list and applied to
                    ' this detail line's order links.
                    Dim l_str_resultado As String = New capadatos.samm_datos.gas_documento_ot_detalleGasto(f_int_usuarioActual).f_str_actualizarXdetalleGasto(Miscelanea.f_intV_crearLista(bus_OTs.ValorSeleccionado), l_sam_detalleGasto.a_int_id, f_str_empresaActual("gas_detalleGasto"), f_str_licencia(True))

                End If

            Next
        Else

            ' Without a selected expense, a new one is created from all collected rows and the
            ' description box, and its id is returned. A result of 0 or less skips the refresh
            ' below.
            l_int_idGasto = Gasto.s_crearGasto(l_dtt_detalles, txt_detalleGasto.Text, fecFecha.FechaSeleccionada, bus_OTs.ValorSeleccionado, f_int_usuarioActual, f_str_licencia(True), f_str_empresaActual)
        End If

        If l_int_idGasto > 0 Then
            m_int_idGasto = l_int_idGasto

            Dim l_dbl_valTotal As Double = 0

            ' The print button now targets the expense just saved.
            bti_imprimirReporteGasto.OnClientClick = "javascript: popup_ventanaNuevo('gas_gasto','imp',null,null,'&id=" & m_int_idGasto & "');return false;"
            ' Selecting the saved id and rebinding reloads the grid from storage, so it shows the
            ' detail lines now saved for this date.
            bus_gasto.ValorSeleccionado = l_int_idGasto
            s_enlazarGrilla(bus_tipoGasto.ValorSeleccionado, bus_gasto.ValorSeleccionado)

            For Each l_grv_fila As GridViewRow In grd_gastos.Rows
                If Not CType(l_grv_fila.FindControl("txt_cantidad"), TextBox).Text = "" And Not CType(l_grv_fila.FindControl("txt_valor"), TextBox).Text = "" Then
                    ' Recomputes each row total and the footer sum from the bound text boxes.
                    ' Multiplying the two strings converts each to Double, e.g. "3" * "250" gives
                    ' 750.
                    CType(l_grv_fila.FindControl("lbl_total"), Label).Text = CType(l_grv_fila.FindControl("txt_cantidad"), TextBox).Text * CType(l_grv_fila.FindControl("txt_valor"), TextBox).Text
                    l_dbl_valTotal += CType(l_grv_fila.FindControl("txt_cantidad"), TextBox).Text * CType(l_grv_fila.FindControl("txt_valor"), TextBox).Text
                End If
            Next
            Dim l_int_numeroCifras As Integer = Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits
            Dim l_lbl_valorTotal As Label = grd_gastos.FooterRow.FindControl("lbl_valorTotal")
            l_lbl_valorTotal.Text = FormatCurrency(l_dbl_valTotal, l_int_numeroCifras)

        End If
    End Sub

    ''' <summary>
    ''' Shows the chosen expense's concept and stored value and points the print button at it. With
    ''' no expense chosen the label is cleared and the print action is left unchanged.
    ''' </summary>
    Protected Sub bus_gasto_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_gasto.seleccionar
        lbl_detalle.Text = ""
        If bus_gasto.ValorSeleccionado > 0 Then
            Dim l_gas_gasto As New capadatos.samm_datos.gas_gasto(bus_gasto.ValorSeleccionado, -1)
            lbl_detalle.Text = l_gas_gasto.a_str_concepto & " " & Aplicacion.f_str_textoRecurso("res_metadata", "gas_gasto_valor") & ": " & l_gas_gasto.a_dbl_valor
            bti_imprimirReporteGasto.OnClientClick = "javascript: popup_ventanaNuevo('gas_gasto','imp',null,null,'&id=" & bus_gasto.ValorSeleccionado & "');return false;"


        End If

    End Sub


    ''' <summary>
    ''' Only the "legalizar" command is handled. An empty argument keeps the legalize button hidden;
    ''' any other argument leaves its visibility unchanged, and a Nothing event argument is ignored.
    ''' </summary>
    Protected Sub popup1_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popup1.aceptar
        If Not e Is Nothing Then
            Dim l_str_comando As String = CType(e, CommandEventArgs).CommandName
            Dim l_str_argumento As String

            Select Case l_str_comando
                Case "legalizar"
                    l_str_argumento = CType(e, CommandEventArgs).CommandArgument
                    If l_str_argumento = "" Then
                        bti_legalizar_registroGastos.Visible = False
                    End If

            End Select
        End If

    End Sub

End Class
