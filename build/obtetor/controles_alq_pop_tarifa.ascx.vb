Imports samcore
Imports capadatos
Imports samm_logica
Imports System.Data
Imports System.Web.UI.WebControls
Partial Class controles_alq_pop_tarifa
    Inherits obtetor.Componente
    ''' <summary>
    ''' The configuration object is used only by s_obtenertarifas to read the rates already stored
    ''' for the detail line.
    ''' </summary>
    Private t_obj_alq As IConfiguracion = FabricaConfiguracion.f_obj_obtenerconfiguracion()
    ''' <summary>
    ''' The rate service prices a newly picked rate, deletes a stored rate and saves the whole grid.
    ''' </summary>
    Private t_obj_tarifa As ITarifa = FabricaTarifa.f_obj_obtenerTarifas
    ''' <summary>
    ''' Holds the id of the rental detail line that the popup edits, taken from the first "|" field
    ''' of the parameter. It is kept in ViewState so later postbacks still know it.
    ''' </summary>
    Private Property a_int_iddetalle() As Integer
        Get
            Return ViewState("a_int_iddetalle")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_iddetalle") = value
        End Set
    End Property

    ''' <summary>
    ''' True when the detail line's equipment id is above zero. It decides which of the
    ''' included-hours and included-quantity columns and text boxes are shown.
    ''' </summary>
    Private Property a_bol_esequipo() As Boolean
        Get
            Return ViewState("a_bol_esequipo")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_esequipo") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the rental document id read from the detail record. It scopes the item search and is
    ''' passed when pricing and saving rates.
    ''' </summary>
    Private Property a_int_idalquiler() As Integer
        Get
            Return ViewState("a_int_idalquiler")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idalquiler") = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the catalog id from the second "|" field of the parameter. It is the rate catalog for
    ''' non-equipment lines and is always used to look up rate types when a rate is picked.
    ''' </summary>
    Private Property a_int_catalogo() As Integer
        Get
            Return ViewState("a_int_catalogo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_catalogo") = value
        End Set
    End Property

    ''' <summary>
    ''' Parses a "detalle|catalogo" parameter, for example "15|7" gives detail 15 and catalog 7. It
    ''' then loads the detail, builds both search filters and binds the rate grid. The text must
    ''' contain a "|", because indexing the second part of a split without one throws.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        Me.a_obj_pop.a_str_parametro = p_str
        a_int_iddetalle = p_str.Split("|")(0)
        a_int_catalogo = p_str.Split("|")(1)
        Dim v_obj_det As New samm_datos.equ_detalleAlquiler(a_int_iddetalle, -1)
        a_int_idalquiler = v_obj_det.a_int_id_documento_alquiler()
        a_bol_esequipo = v_obj_det.a_int_id_equipo > 0
        ' Default rate filter: any active catalog entry whose rental period is above 1.
        Dim v_str_filtro As String = " id>0 and  id in (select id from [cat_catalogo.otro] where active=1 and periodoalquiler>1)"
        ' For equipment the rates are looked up by the equipment's own catalog; otherwise the
        ' parameter's catalog is used.
        Dim v_int_catalogoElemento As Integer = IIf(Me.a_bol_esequipo, New samm_datos.equ_equipo(v_obj_det.a_int_id_equipo, -1).a_int_id_catalogo_equipo, a_int_catalogo)
        ' If that catalog has links in cat_tarifacatalogo, the rate search is narrowed to just the
        ' linked rates instead of the default filter.
        If samm_datos.cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("id_catalogo_elemento=" & v_int_catalogoElemento, "", "", "").Rows.Count > 0 Then
            v_str_filtro = " id in(select id_catalogo_tarifa from cat_tarifacatalogo where active=1 and  id_catalogo_elemento=" & v_int_catalogoElemento & ")"
        End If
        Me.lbl_tarifa.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "tarifa")
        Me.lbl_item.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "itemnoasociado")
        ' Page_Load treats a Nothing filter here as a sign that set-up has not run, and then calls
        ' this method again.
        Me.bus_tarifa.a_str_filtroTemporal = v_str_filtro
        Me.bus_tarifa.s_enlazar()
        Me.bus_itemdocumento.s_limpiar()
        ' Lists active items of this rental document whose catalog has a rental period above 0,
        ' excluding item ids returned by the active alq_tarifa subquery.
        Me.bus_itemdocumento.a_str_filtroTemporal = "id_catalogo in (select id from [cat_catalogo.otro] where active=1 and  periodoalquiler>0) and  active=1 and id_documento= " & Me.a_int_idalquiler & " and id not in (select tar.id_itemdocumento from alq_tarifa tar inner join equ_detallealquiler det on tar.active=1 and det.[id_documento.alquiler]=" & Me.a_int_idalquiler & " )"
        Me.bus_itemdocumento.s_enlazar()
        ' Must run after a_int_iddetalle and a_bol_esequipo are set, because it queries by detail
        ' and chooses visible columns from the equipment flag.
        Me.s_obtenertarifas()
    End Sub

    ''' <summary>
    ''' Working copy of the grid's rates, kept in ViewState. Rows picked from the searches are
    ''' appended here and the grid is rebound from it; nothing is stored until the save button reads
    ''' the grid.
    ''' </summary>
    Private Property a_dtt_Tarifas() As DataTable
        Get
            Return ViewState("a_dtt_Tarifas")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_Tarifas") = value
        End Set
    End Property

    Private Sub s_obtenertarifas()
        ' Aliases the query fields to the names used by the grid and the add handlers (iva,
        ' descuento, valor, tarifa). catalogo comes back empty and periodoalq comes back as text,
        ' so it can later hold a label.
        a_dtt_Tarifas = t_obj_alq.f_dtt_consultartarifas(a_int_iddetalle, "id,id_itemdocumento,id_detallealquiler,cantidadincluida,horasincluidas,doc_itemdocumento_porciva as iva,doc_itemdocumento_porcdto as descuento,doc_itemdocumento_valorunitarioplaneado as valor,doc_itemdocumento_id_catalogo as id_catalogo,(select cat.catalogo from cat_catalogo cat where cat.id=doc_itemdocumento_id_catalogo) as tarifa,'' as catalogo,id_tipotarifa,(select cast (cat.periodoalquiler as varchar(100)) from [cat_catalogo.otro] cat where cat.id=doc_itemdocumento_id_catalogo)  as periodoalq  ")
        For Each v_drw_tar As DataRow In a_dtt_Tarifas.Rows
            ' A numeric periodoalq is cast to enu_periodoAlquiler, and the enum name is used as a
            ' resource key, so the column ends up holding a display label. Non-numeric values are
            ' left unchanged.
            If samcore.Miscelanea.f_bol_esnumero(v_drw_tar("periodoalq").ToString) Then
                Dim v_str As String = CType(CInt(v_drw_tar("periodoalq")), samm_logica.enu_periodoAlquiler).ToString
                v_drw_tar("periodoalq") = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", v_str)
            End If
        Next
        ' Headers are translated before binding.
        s_llenarNombreColumna()
        grv_tarifa.DataSource = Me.a_dtt_Tarifas
        grv_tarifa.DataBind()
        ' Relies on column order: with 10 columns, column 7 (included hours) shows only for
        ' equipment and column 8 (included quantity) only for other items.
        If Me.a_bol_esequipo Then
            grv_tarifa.Columns(grv_tarifa.Columns.Count - 3).Visible = True
            grv_tarifa.Columns(grv_tarifa.Columns.Count - 2).Visible = False
        Else
            grv_tarifa.Columns(grv_tarifa.Columns.Count - 3).Visible = False
            grv_tarifa.Columns(grv_tarifa.Columns.Count - 2).Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Adds a grid row for each rate picked in bus_tarifa that is not already in the table, and
    ''' prices it through the rate service. Nothing is saved here.
    ''' </summary>
    Protected Sub bus_tarifa_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tarifa.seleccionar
        Dim v_dbl_valorTarifaLinea As Double = 0
        Dim v_dbl_dcto As Double = 0
        Dim v_dbl_iva As Double = 0
        ' Rate-type links for the parameter's catalog, used to prefill id_tipotarifa. If a picked
        ' rate has no link, its type stays 0.
        Dim v_dtt_tarifasCat As DataTable = samm_datos.cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("active=1 and id_Catalogo_elemento in(" & Me.a_int_catalogo & ")", "", "", "")
        Dim v_drw_fila As DataRow
        Dim v_obj_catotro As samm_datos.cat_catalogo_otro
        Dim v_int_tipotar As Integer = 0

        If Me.bus_tarifa.ValorSeleccionado <> "" Then
            ' ValorSeleccionado holds comma-separated ids, for example "12,40". Ids that already
            ' appear as id_catalogo are skipped, so picking the same rate twice adds only one row.
            For Each v_str_tarifa As String In Me.bus_tarifa.ValorSeleccionado.Split(",")
                If v_str_tarifa > 0 Then
                    ' Reset for each id so the previous rate's value, discount and type do not
                    ' carry over.
                    v_dbl_valorTarifaLinea = 0
                    v_dbl_dcto = 0
                    v_int_tipotar = 0
                    If Me.a_dtt_Tarifas.Select("id_catalogo=" & v_str_tarifa).Length = 0 Then
                        If v_dtt_tarifasCat.Select("id_catalogo_tarifa=" & v_str_tarifa).Length > 0 Then
                            v_int_tipotar = v_dtt_tarifasCat.Select("id_catalogo_tarifa=" & v_str_tarifa)(0)("id_tipotarifa")
                        End If
                        v_obj_catotro = New samm_datos.cat_catalogo_otro(v_str_tarifa, -1)
                        v_dbl_iva = New samm_datos.gen_impuesto(v_obj_catotro.a_int_id_impuesto, -1).a_dbl_valor
                        v_drw_fila = Me.a_dtt_Tarifas.NewRow
                        ' The catalog sale price is the starting value. The value and discount
                        ' variables are passed into s_calcularValorTarifa, and whatever they hold
                        ' afterwards is written to the row.
                        v_dbl_valorTarifaLinea = v_obj_catotro.a_dbl_precioVenta
                        t_obj_tarifa.s_calcularValorTarifa(Me.a_int_idalquiler, v_obj_catotro.a_int_id, v_obj_catotro.a_int_id_tipoCatalogo, a_int_iddetalle, v_dbl_valorTarifaLinea, v_dbl_dcto)
                        ' An id of 0 means no stored rate exists yet; the delete command ignores
                        ' such rows.
                        v_drw_fila("id") = 0
                        v_drw_fila("id_itemdocumento") = 0
                        v_drw_fila("id_tipotarifa") = v_int_tipotar
                        v_drw_fila("id_detallealquiler") = Me.a_int_iddetalle
                        v_drw_fila("tarifa") = v_obj_catotro.a_str_catalogo
                        v_drw_fila("valor") = v_dbl_valorTarifaLinea
                        v_drw_fila("descuento") = v_dbl_dcto
                        v_drw_fila("iva") = v_dbl_iva
                        v_drw_fila("id_catalogo") = v_obj_catotro.a_int_id
                        v_drw_fila("catalogo") = v_obj_catotro.a_str_catalogo
                        v_drw_fila("periodoalq") = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", [Enum].ToObject(GetType(enu_periodoAlquiler), CInt(v_obj_catotro.a_int_periodoAlquiler)).ToString)
                        ' Included hours and included quantity start at zero for a new row.
                        v_drw_fila("horasincluidas") = "0"
                        v_drw_fila("cantidadincluida") = "0"

                        Me.a_dtt_Tarifas.Rows.Add(v_drw_fila)
                    End If
                End If
            Next
            ' Rebinding shows the new rows; RowDataBound fills the type list again for every row.
            s_llenarNombreColumna()
            grv_tarifa.DataSource = Me.a_dtt_Tarifas
            grv_tarifa.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Headers written as "resourcefile,key" are replaced by that resource text, for example
    ''' "res_etiquetas_alq,valor" becomes the text of key valor. Headers already translated contain
    ''' no comma, so they are skipped on later calls.
    ''' </summary>
    Private Sub s_llenarNombreColumna()
        For Each v_col_campo As DataControlField In grv_tarifa.Columns
            If v_col_campo.HeaderText.Contains(",") Then
                v_col_campo.HeaderText = samcore.Aplicacion.f_str_textoRecurso(v_col_campo.HeaderText.Split(",")(0), v_col_campo.HeaderText.Split(",")(1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the set-up from the stored popup parameter when the rate filter has not been set in
    ''' this request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Me.bus_tarifa.a_str_filtroTemporal Is Nothing Then
            s_establecerParametro(Me.a_obj_pop.a_str_parametro)
        End If
    End Sub

    ''' <summary>
    ''' Deletes a stored rate when its id, sent as the command argument, is above zero. An empty
    ''' result reloads the grid from storage, which also drops any unsaved rows; any other result is
    ''' shown as the message.
    ''' </summary>
    Protected Sub grv_tarifa_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grv_tarifa.RowCommand
        If e.CommandName = "eliminarTarifa" AndAlso (CInt(e.CommandArgument)) > 0 Then
            Dim v_str_res As String = t_obj_tarifa.f_str_eliminarTarifa(CInt(e.CommandArgument), samm_web.web.f_int_usuarioActual)
            If v_str_res = "" Then
                s_obtenertarifas()
            Else
                lbl_mensaje.Text = v_str_res
                lbl_mensaje.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' For each data row, fills the rate-type list with every enu_tipoTarifa value (name as text,
    ''' number as value) and selects the row's id_tipotarifa.
    ''' </summary>
    Protected Sub grv_tarifa_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grv_tarifa.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim v_img_eliminar As ImageButton = e.Row.FindControl("imb_eliminar")
            Dim v_drp_tipoTarifa As DropDownList = e.Row.FindControl("drp_tipotarifa")
            Dim v_txt As TextBox = e.Row.FindControl("txt_horasincluidas")
            For Each v_ejecuta As samm_logica.enu_tipoTarifa In [Enum].GetValues(GetType(enu_tipoTarifa))
                v_drp_tipoTarifa.Items.Add(New ListItem(v_ejecuta.ToString, CInt(v_ejecuta)))
            Next
            ' Reads the row's value through DataItemIndex in the underlying table. The value must
            ' be one of the enum's numbers for the selection to apply.
            v_drp_tipoTarifa.SelectedValue = CType(e.Row.DataItem, System.Data.DataRowView).DataView.Table.Rows(e.Row.DataItemIndex)("id_tipotarifa")

            ' Included hours are shown only for equipment and included quantity only for other
            ' items. The hidden box is set to 0, so the save reads zero for it.
            v_txt.Visible = Me.a_bol_esequipo
            v_txt.Text = IIf(Me.a_bol_esequipo, v_txt.Text, 0)
            ' Passes the current culture's currency decimal separator to the page's pulsaNumero
            ' keypress script.
            v_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            v_txt = e.Row.FindControl("txt_cantidadincluidas")
            v_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            v_txt.Visible = Not Me.a_bol_esequipo
            v_txt.Text = IIf(Not Me.a_bol_esequipo, v_txt.Text, 0)

            v_txt = e.Row.FindControl("txt_descuento")
            v_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            v_txt = e.Row.FindControl("txt_iva")
            v_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            v_txt = e.Row.FindControl("txt_valor")
            v_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If
    End Sub

    ''' <summary>
    ''' Copies each grid row's hidden ids and edited values into a new table. It then hands that
    ''' table, the rental id, the current user and the company to f_str_crearTarifas.
    ''' </summary>
    Protected Sub btn_guardartarifa_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_guardartarifa.Click
        Dim v_str_mensaje As String = ""
        Me.lbl_mensaje.Text = ""
        Dim v_dtt_tarifas As New DataTable()
        v_dtt_tarifas.Columns.Add("id_tarifa")
        v_dtt_tarifas.Columns.Add("id_detalle")
        v_dtt_tarifas.Columns.Add("id_catalogo")
        v_dtt_tarifas.Columns.Add("id_tipotarifa")
        v_dtt_tarifas.Columns.Add("valor")
        v_dtt_tarifas.Columns.Add("descuento")
        v_dtt_tarifas.Columns.Add("iva")
        v_dtt_tarifas.Columns.Add("cincluida")
        v_dtt_tarifas.Columns.Add("hincluida")
        v_dtt_tarifas.Columns.Add("id_itemdocumento")

        Try
        ' Empty text boxes become 0 before CDbl. Non-numeric text raises InvalidCastException,
        ' whose message is shown, and nothing is saved.
        For Each v_grv_fila As GridViewRow In grv_tarifa.Rows
            v_dtt_tarifas.Rows.Add(v_dtt_tarifas.NewRow)
            Dim v_hdd As HiddenField = v_grv_fila.FindControl("hdd_id")
            v_dtt_tarifas.Rows(v_dtt_tarifas.Rows.Count - 1)("id_tarifa") = v_hdd.Value
            v_hdd = v_grv_fila.FindControl("hdd_iditemdocumento")
            v_dtt_tarifas.Rows(v_dtt_tarifas.Rows.Count - 1)("id_itemdocumento") = v_hdd.Value
            v_hdd = v_grv_fila.FindControl("hdd_idtarifa")
            v_dtt_tarifas.Rows(v_dtt_tarifas.Rows.Count - 1)("id_catalogo") = v_hdd.Value
            v_hdd = v_grv_fila.FindControl("hdd_iddetalle")
            v_dtt_tarifas.Rows(v_dtt_tarifas.Rows.Count - 1)("id_detalle") = v_hdd.Value
            Dim v_txt As TextBox = v_grv_fila.FindControl("txt_valor")
            If v_txt.Text = "" Then
                v_txt.Text = 0
            End If
            v_dtt_tarifas.Rows(v_dtt_tarifas.Rows.Count - 1)("valor") = CDbl(v_txt.Text)
            v_txt = v_grv_fila.FindControl("txt_descuento")
            If v_txt.Text = "" Then
                v_txt.Text = 0
            End If
            v_dtt_tarifas.Rows(v_dtt_tarifas.Rows.Count - 1)("descuento") = CDbl(v_txt.Text)
            v_txt = v_grv_fila.FindControl("txt_iva")
            If v_txt.Text = "" Then
                v_txt.Text = 0
            End If
            v_dtt_tarifas.Rows(v_dtt_tarifas.Rows.Count - 1)("iva") = CDbl(v_txt.Text)
            Dim v_drp_tipoTarifa As DropDownList = v_grv_fila.FindControl("drp_tipotarifa")
            ' The rate type comes from the row's drop-down rather than from a_dtt_Tarifas.
            v_dtt_tarifas.Rows(v_dtt_tarifas.Rows.Count - 1)("id_tipotarifa") = v_drp_tipoTarifa.SelectedValue

            v_txt = v_grv_fila.FindControl("txt_horasincluidas")
            If v_txt.Text = "" Then
                v_txt.Text = 0
            End If
            v_dtt_tarifas.Rows(v_dtt_tarifas.Rows.Count - 1)("hincluida") = CDbl(v_txt.Text)
            v_txt = v_grv_fila.FindControl("txt_cantidadincluidas")
            If v_txt.Text = "" Then
                v_txt.Text = 0
            End If
            v_dtt_tarifas.Rows(v_dtt_tarifas.Rows.Count - 1)("cincluida") = CDbl(v_txt.Text)

        Next
        Catch v_ex As InvalidCastException
            lbl_mensaje.Text = v_ex.Message
            lbl_mensaje.Visible = True
            Exit Sub
        End Try
        ' Success is detected when the result contains the name of respuesta.exito. Any other
        ' result must contain a "|", because the text after it is shown: "error|message" shows
        ' "message".
        v_str_mensaje = t_obj_tarifa.f_str_crearTarifas(v_dtt_tarifas, Me.a_int_idalquiler, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
        If v_str_mensaje.Contains(respuesta.exito.ToString) Then
            ' On success the rate search is cleared and reset, and OnAceptar is raised with the
            ' command "consultar".
            Me.bus_tarifa.s_limpiar()
            bus_tarifa.ValorSeleccionado = 0
            bus_tarifa.s_enlazar()
            MyBase.OnAceptar(Me, New CommandEventArgs("consultar", ""))
        Else
            lbl_mensaje.Text = v_str_mensaje.Split("|")(1)
        End If
        ' The label is shown only when a message was set.
        lbl_mensaje.Visible = lbl_mensaje.Text <> ""
    End Sub
    ''' <summary>
    ''' Adds a grid row for each picked document item whose id is not yet in id_itemdocumento. The
    ''' row copies the item's planned unit value, discount and VAT, and its catalog supplies the
    ''' rental period label.
    ''' </summary>
    Protected Sub bus_itemdocumento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_itemdocumento.seleccionar
        Dim v_obj_itemdoc As samm_datos.doc_itemDocumento = Nothing
        Dim v_obj_catotro As samm_datos.cat_catalogo_otro = Nothing
        If Me.bus_itemdocumento.ValorSeleccionado <> "" Then
            Dim v_drw_fila As DataRow
            For Each v_str_tarifa As String In Me.bus_itemdocumento.ValorSeleccionado.Split(",")
                If v_str_tarifa > 0 Then
                    If Me.a_dtt_Tarifas.Select("id_itemdocumento=" & v_str_tarifa).Length = 0 Then
                        v_obj_itemdoc = New samm_datos.doc_itemDocumento(v_str_tarifa, samm_web.web.f_int_usuarioActual)
                        v_obj_catotro = New samm_datos.cat_catalogo_otro(v_obj_itemdoc.a_int_id_catalogo, -1)
                        v_drw_fila = Me.a_dtt_Tarifas.NewRow
                        v_drw_fila("id") = 0
                        v_drw_fila("id_itemdocumento") = v_obj_itemdoc.a_int_id
                        ' Item-based rows start with rate type 0, unlike picked rates, which take
                        ' their type from the catalog links.
                        v_drw_fila("id_tipotarifa") = 0
                        v_drw_fila("id_detallealquiler") = Me.a_int_iddetalle
                        v_drw_fila("tarifa") = v_obj_itemdoc.a_str_itemDocumento
                        v_drw_fila("valor") = v_obj_itemdoc.a_dbl_valorUnitarioPlaneado
                        v_drw_fila("descuento") = v_obj_itemdoc.a_dbl_porcdto
                        v_drw_fila("iva") = v_obj_itemdoc.a_dbl_porciva
                        v_drw_fila("id_catalogo") = v_obj_itemdoc.a_int_id_catalogo
                        v_drw_fila("catalogo") = v_obj_itemdoc.a_str_itemDocumento
                        v_drw_fila("periodoalq") = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", [Enum].ToObject(GetType(enu_periodoAlquiler), CInt(v_obj_catotro.a_int_periodoAlquiler)).ToString)
                        v_drw_fila("horasincluidas") = "0"
                        v_drw_fila("cantidadincluida") = "0"

                        Me.a_dtt_Tarifas.Rows.Add(v_drw_fila)
                    End If
                End If
            Next
            s_llenarNombreColumna()
            grv_tarifa.DataSource = Me.a_dtt_Tarifas
            ' As with picked rates, the rows live only in ViewState until the save button sends
            ' the grid.
            grv_tarifa.DataBind()

        End If

    End Sub
End Class
