Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Globalization
Imports capadatos
Imports samm_web.web
Imports samm_logica
Imports samm_logica.Miscelanea
Imports samm_logica.Aplicacion
Imports System.Web.UI.HtmlControls
Imports System.Web

Partial Class controles_alq_inc_afiliarRepuestos
    Inherits Componente

    ''' <summary>
    ''' Casts the request context's profile to the default profile type, so callers get the typed
    ''' profile of the current request.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    ''' <summary>
    ''' Gives the HttpApplication that serves the current request, taken straight from the control's
    ''' context.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

#Region "propiedades"

    '''' <summary>
    '''' Tabla de equipos preseleccionados para el alquiler
    '''' </summary>    
    Private Property a_dtt_preseleccionados() As DataTable
        Get
            ' Kept in ViewState, so the table survives postbacks as long as it can be serialized.
            ' Reads return Nothing until something assigns a table.
            Return CType(ViewState("a_dtt_preseleccionados"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_preseleccionados") = value
        End Set
    End Property

    ''' <summary>
    ''' Almacena el id catalogo y tarifas asociadas a los repuestos
    ''' </summary>    
    Private Property a_dtt_tarifasRepuestos() As DataTable
        Get
            ' Working table of part rates chosen on screen, one row per id_catalogo and rate item
            ' id. Page_Load gives it its columns. s_seleccionartarifa adds or updates rows,
            ' s_tarifasEliminar removes them, and f_dtt_repuestosAfiliar folds them into the
            ' "id_itemdocumento" field of each selected part. ViewState carries it from one
            ' postback to the next.
            Return CType(ViewState("a_dtt_tarifasRepuestos"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_tarifasRepuestos") = value
        End Set
    End Property

    ''' <summary>
    ''' Bandera si se debe buscar modelos
    ''' </summary>    
    Private Property a_bool_buscarModelos() As Boolean
        Get
            ' Converting the missing ViewState entry gives False, so the flag reads False until it
            ' is first set.
            Return CType(ViewState("a_bool_buscarModelos"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bool_buscarModelos") = value
        End Set
    End Property


    ''' <summary>
    ''' Entry point that loads the control for one rental. The parameter must be an integer string,
    ''' because CInt throws otherwise. For an id above zero the order matters:
    ''' s_inicializarControles fills drp_opcionafiliacion first. s_cargarRepuestos then binds grids
    ''' whose RowDataBound handler reads the dropdown's value, and s_validarconfiguracion reads it
    ''' too. With an id of zero or less nothing is loaded.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        Me.a_int_idRegistro = CInt(p_str)
        If a_int_idRegistro > 0 Then
            Dim ldoc_alquiler As New capadatos.samm_datos.doc_documento_alquiler(a_int_idRegistro, f_int_usuarioActual())
            s_inicializarControles()
            s_cargarRepuestos(ldoc_alquiler)
            s_validarconfiguracion()
        End If
    End Sub

#End Region

#Region "inicializar controles"

    ''' <summary>
    ''' Carga los repuestos tanto afiliados como los que no
    ''' </summary>
    Private Sub s_cargarRepuestos(ByRef p_alquiler As capadatos.samm_datos.doc_documento_alquiler)
        ' Detail rows of this rental that point to a catalog item. The affiliated-parts grid is
        ' built only from these rows.
        Dim ldtt_equipos As DataTable = capadatos.samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler]=" & a_int_idRegistro & " and id_catalogo>0", "", "", f_str_empresaActual())
        Dim ldtt_documentosSalida As New DataTable, ldtt_documentosSalidaAux As New DataTable, ldtt_tarifas As New DataTable
        Dim llbl_documentos As Label
        Dim lstr_documentosAfiliados As String = String.Empty
        ' Everything about the affiliated parts grid is skipped when the rental has no catalog
        ' details, so grv_repuestos keeps whatever it had before.
        If ldtt_equipos.Rows.Count > 0 Then
            Dim ldoc_documentoSalida As capadatos.samm_datos.doc_documento_salida
            ' A header written as "resourceFile,key" is replaced by the text from that resource.
            ' For example, "res_etiquetas,afiliacion" becomes
            ' f_str_textoDesdeArchivoRecurso("res_etiquetas","afiliacion"). Headers with no comma
            ' are left as they are, so a translated header is not translated again unless the new
            ' text itself holds a comma.
            For Each lcol_column As DataControlField In grv_repuestos.Columns
                If lcol_column.HeaderText.Contains(",") Then
                    lcol_column.HeaderText = f_str_textoDesdeArchivoRecurso(lcol_column.HeaderText.Split(CChar(","))(0), lcol_column.HeaderText.Split(CChar(","))(1))
                End If
            Next
            grv_repuestos.DataSource = ldtt_equipos
            grv_repuestos.DataBind()
            For Each lgvr_fila As GridViewRow In grv_repuestos.Rows
                ' For each bound row, finds the item documents of the row's catalog that are
                ' attached to this rental and whose subtype is active and belongs to the rental
                ' document type. Their id_documento values are the exit documents to be listed.
                Dim ldtt_itemdocumento As DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos(" id_catalogo=" & CType(lgvr_fila.FindControl("lbl_idcatalogo"), Label).Text & "  and doc_documento_id_documento=" & a_int_idRegistro & " and doc_documento_id_subtipodocumento in(select id from doc_subtipodocumento where active=1 and id_tipodocumento=" & enu_tipoDocumento.Alquiler & ")", "id,itemdocumento,id_documento,cantidadplaneado,cantidadejecutado", "", f_str_empresaActual())


                ' Turns the id_documento column into a comma list, for example "12,15". The list
                ' feeds an IN clause, so an empty list must not reach the query.
                lstr_documentosAfiliados = samm_logica.Miscelanea.f_str_campoToComas(ldtt_itemdocumento, "id_documento", ",")
                If lstr_documentosAfiliados <> "" Then

                    ' Loads only the id, number and prefix of each exit document in the list.
                    ldtt_documentosSalida = capadatos.samm_datos.doc_documento_salida.f_dttdoc_documento_salidas("id in(" & lstr_documentosAfiliados & ")", "", "id,doc_documento_salida_documento_numero as numero,doc_documento_salida_prefijo as prefijo", f_str_empresaActual())
                Else
                    ' An empty table makes the link loop below add nothing, so the label ends up
                    ' blank.
                    ldtt_documentosSalida = New DataTable
                End If

                ' Rate rows stored for this detail line (lbl_iditem), later bound to the nested
                ' rate grid of the same row.
                ldtt_documentosSalidaAux = capadatos.samm_datos.alq_tarifa.f_dttalq_tarifas("id_detalleAlquiler= " & CType(lgvr_fila.FindControl("lbl_iditem"), Label).Text, "", "", f_str_empresaActual())
                ' The same string variable is reused here to build the HTML links, so it is reset
                ' after serving as the id list.
                lstr_documentosAfiliados = String.Empty
                For Each lrow_documentoSalida As DataRow In ldtt_documentosSalida.Rows
                    ldoc_documentoSalida = New capadatos.samm_datos.doc_documento_salida(CInt(lrow_documentoSalida.Item("id")), f_int_usuarioActual)

                    ' Each exit document becomes a link to its page, with the text prefix-number
                    ' followed by a line break. For example, prefix P and number 40 give the link
                    ' text P-40.
                    lstr_documentosAfiliados &= "<a href='../doc/doc_documento_salida.aspx?id=" & ldoc_documentoSalida.a_int_id & "'>" & ldoc_documentoSalida.a_str_prefijo & "-" & ldoc_documentoSalida.a_int_documento_numero & "</a></br>"
                Next
                llbl_documentos = CType(lgvr_fila.FindControl("lbl_documentos"), Label)
                llbl_documentos.Text = lstr_documentosAfiliados

                ' The nested rate grid is bound only when the detail has stored rates. Otherwise
                ' it stays unbound.
                If ldtt_documentosSalidaAux.Rows.Count > 0 Then

                    For Each lcol_column As DataControlField In CType(lgvr_fila.FindControl("grv_tarifas"), GridView).Columns
                        If lcol_column.HeaderText.Contains(",") Then
                            lcol_column.HeaderText = f_str_textoDesdeArchivoRecurso(lcol_column.HeaderText.Split(CChar(","))(0), lcol_column.HeaderText.Split(CChar(","))(1))
                        End If
                    Next
                    CType(lgvr_fila.FindControl("grv_tarifas"), GridView).DataSource = ldtt_documentosSalidaAux
                    CType(lgvr_fila.FindControl("grv_tarifas"), GridView).DataBind()

                End If
            Next
            ' The affiliated-parts panel stays hidden. The lbl_repuestosAfiliados link set up in
            ' s_inicializarControles calls the client-side visualizar function on this div to show
            ' it.
            div_repuestos.Attributes("style") = "display:none;overflow:auto; width: 1000px; white-space: nowrap  "
        End If
        ' Loads the rental's source document to learn its type. Only a quotation source fills the
        ' grid of parts that can still be affiliated.
        Dim ldoc_documentoAlq As New capadatos.samm_datos.doc_documento(p_alquiler.a_int_id_documento, f_int_usuarioActual)
        If ldoc_documentoAlq.a_int_id_tipodocumento = enu_tipoDocumento.Cotizacion Then
            Dim ldoc_cotizacion As New capadatos.samm_datos.doc_documento_cotizacion(p_alquiler.a_int_id_documento, f_str_empresaActual())
            ' Items of the quotation, with their catalog subtype, used to find which quoted items
            ' are parts.
            Dim ldtt_itemDocumentos As DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & ldoc_cotizacion.a_int_id, "", "id,id_catalogo,id_documento,id_itemDocumento_superior,cat_catalogo_id_subTipoCatalogo as id_subtipoCatalogo", f_str_empresaActual())
            Dim lstr_itemDocumento As String = String.Empty
            Dim ldtt_repuestos As New DataTable, ldtt_tarifa As New DataTable


            ' Helper tables with a single untyped column. The column lets f_str_campoToComas build
            ' a comma list of the ids.
            ldtt_repuestos.Columns.Add("id_repuestos")
            ldtt_tarifa.Columns.Add("id_tarifa")

            For Each lrow_itemDocumento As DataRow In ldtt_itemDocumentos.Rows
                ' Keeps only items whose catalog subtype is Repuesto. The comparison is late-bound
                ' on the row value.
                If lrow_itemDocumento.Item("id_subtipoCatalogo") = enu_subTipoCatalogo.Repuesto Then
                    ldtt_repuestos.Rows.Add(lrow_itemDocumento.Item("id_catalogo"))
                End If
            Next
            ' Comma list of the quoted part catalog ids, for example "8,8,21". The same id can
            ' appear more than once if it was quoted more than once.
            lstr_itemDocumento = f_str_campoToComas(ldtt_repuestos, "id_repuestos", ",")

            If lstr_itemDocumento <> String.Empty Then
                ' Warehouse stock rows (cat_catalogo_bodega) of the quoted parts. Each row offered
                ' for affiliation is one part in one warehouse.
                ldtt_repuestos = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo in (" & lstr_itemDocumento & ") ", "id_catalogo", "", f_str_empresaActual())

                For Each lcol_column As DataControlField In grv_repuestonSinalquiler.Columns
                    If lcol_column.HeaderText.Contains(",") Then
                        lcol_column.HeaderText = f_str_textoDesdeArchivoRecurso(lcol_column.HeaderText.Split(CChar(","))(0), lcol_column.HeaderText.Split(CChar(","))(1))
                    End If
                Next
                ' Binding fires grv_equiposSinAlquiler_RowDataBound for each row, which sets up
                ' the branch, rate and quantity controls.
                grv_repuestonSinalquiler.DataSource = ldtt_repuestos
                grv_repuestonSinalquiler.DataBind()
                div_repuestosSinAlquiler.Attributes("style") = "overflow:auto; width: 1000px; white-space: nowrap  "
            End If
            lstr_itemDocumento = f_str_campoToComas(ldtt_tarifa, "id_tarifa", ",")
            ' Binds each row's rate search control once the grid rows exist.
            For Each lgvr_fila As GridViewRow In grv_repuestonSinalquiler.Rows
                Dim lbus As samm_controles.controles_busquedaAvanzada = CType(lgvr_fila.FindControl("bus_tarifas"), samm_controles.controles_busquedaAvanzada)
                lbus.s_enlazar()


                ' The header "select all" box gets the current row count, so the client-side
                ' s_checkTodo(this,N,'1') knows how many row checkboxes to toggle. It is also
                ' reset to unchecked. This runs once per row with the same result each time.
                If grv_repuestonSinalquiler.Rows.Count > 0 Then
                    CType(grv_repuestonSinalquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodo(this," & grv_repuestonSinalquiler.Rows.Count & ",'1');"
                    CType(grv_repuestonSinalquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False

                End If
            Next

        Else

            ' When the source is not a quotation, an empty table is bound so that no leftover rows
            ' from an earlier binding stay in the grid.
            ldtt_equipos = New DataTable
            grv_repuestonSinalquiler.DataSource = ldtt_equipos
            grv_repuestonSinalquiler.DataBind()

        End If
    End Sub

    ''' <summary>
    ''' Shortens long labels in a grid row and keeps the full text in the tooltip. The id and name
    ''' are cut to 30 characters and the serial to 15. For example, a 42-character part name shows
    ''' its first 30 characters, and the whole name appears on hover. Labels at or under the limit
    ''' are left untouched.
    ''' </summary>
    Protected Sub s_formatoFilaGrilla(ByVal p_gvr As GridViewRow)
        Dim llbl As Label
        Dim lint_largo As Integer = 30
        llbl = CType(p_gvr.FindControl("lbl_idRepuesto"), Label)
        If llbl.Text.Length > lint_largo Then
            llbl.ToolTip = llbl.Text
            llbl.Text = Left(llbl.Text, lint_largo)
        End If

        llbl = CType(p_gvr.FindControl("lbl_repuesto"), Label)
        If llbl.Text.Length > lint_largo Then
            llbl.ToolTip = llbl.Text
            llbl.Text = Left(llbl.Text, lint_largo)
        End If

        llbl = CType(p_gvr.FindControl("lbl_serial"), Label)
        If llbl.Text.Length > 15 Then
            llbl.ToolTip = llbl.Text
            llbl.Text = Left(llbl.Text, 15)
        End If
    End Sub

    ''' <summary>
    ''' Construye una nueva fila de familia cotizada
    ''' </summary>
    Private Sub s_agregarNuevaFilaFamilia(ByRef p_dtt_source As DataTable, ByRef p_dtr_new As DataRow, ByVal p_familia As Integer, ByRef p_alquiler As capadatos.samm_datos.equ_alquiler, ByVal p_int_idUsuario As Integer)
        ' Creates a row marked as a family (not a model) with the family's name, the rental's
        ' commitment date and the family id, then appends it to the table. The table must already
        ' have the equipo, esFamilia, esModelo, fecha, mHorometro and id_equipo columns. The new
        ' row is also handed back through the ByRef parameter.
        p_dtr_new = p_dtt_source.NewRow
        p_dtr_new("equipo") = New capadatos.samm_datos.gen_familia(p_familia, p_int_idUsuario).a_str_familia
        p_dtr_new("esFamilia") = True
        p_dtr_new("esModelo") = False
        p_dtr_new("fecha") = p_alquiler.a_dat_fechaCompromiso_ff
        p_dtr_new("mHorometro") = False
        p_dtr_new("id_equipo") = p_familia
        p_dtt_source.Rows.Add(p_dtr_new)
    End Sub

    Private Sub s_agregarNuevaFilaModelo(ByRef p_dtt_source As DataTable, ByRef p_dtr_new As DataRow, ByVal p_modelo As Integer, ByRef p_alquiler As capadatos.samm_datos.equ_alquiler, ByVal p_int_idUsuario As Integer, ByVal p_int_modelosCotizados As Integer)
        p_dtr_new = p_dtt_source.NewRow
        ' The model's catalog name is shown with the number of quoted units in parentheses. For
        ' example, a model with 3 quoted units reads "Name (3)". The rest of the row mirrors the
        ' family row, with the flags swapped.
        p_dtr_new("equipo") = New capadatos.samm_datos.cat_catalogo(p_modelo, p_int_idUsuario).a_str_catalogo & " (" & p_int_modelosCotizados & ")"
        p_dtr_new("esModelo") = True
        p_dtr_new("esFamilia") = False
        p_dtr_new("mHorometro") = False
        p_dtr_new("fecha") = p_alquiler.a_dat_fechaCompromiso_ff
        p_dtr_new("id_equipo") = p_modelo
        p_dtt_source.Rows.Add(p_dtr_new)
    End Sub


    ''' <summary>
    ''' Carga las busquedas avanzadas de sucursal y tarifas de acuerdo a cada repuesto
    ''' </summary>    
    Protected Sub grv_equiposSinAlquiler_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grv_repuestonSinalquiler.RowDataBound
        ' Runs for each row bound to the grid of parts that can be affiliated. Header and footer
        ' rows are skipped.
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim ldoc_alquiler As New capadatos.samm_datos.doc_documento_alquiler(a_int_idRegistro, f_int_usuarioActual())
            Dim lbus As samm_controles.busquedaAvanzada
            ' Only the first branch of the rental's client is fetched. It becomes the default
            ' branch below, so the client needs at least one branch: Rows(0) throws on an empty
            ' result.
            Dim ldtt_sucursal As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero=" & ldoc_alquiler.a_int_id_tercero_cliente, "", "top 1 id", f_str_empresaActual())
            Dim ldtt_tarifa As DataTable

            Dim llbl_id_catalogoAux As Label = CType(e.Row.FindControl("lbl_id_catalogo"), Label)
            ' Rates configured for this part's catalog item. The result is used only to decide
            ' whether to narrow the rate search.
            ldtt_tarifa = capadatos.samm_datos.cat_tarifaCatalogo.f_dttcat_tarifaCatalogos(" id_catalogo_elemento=" & llbl_id_catalogoAux.Text, "", "", "")
            lbus = CType(e.Row.FindControl("bus_sucursal"), samm_controles.busquedaAvanzada)

            ' The branch is required and limited to the client's branches, with the client's first
            ' branch preselected.
            lbus.a_bln_obligatorio = True
            lbus.a_str_filtros = "id_tercero=" & ldoc_alquiler.a_int_id_tercero_cliente
            lbus.ValorSeleccionado = CInt(ldtt_sucursal.Rows(0).Item("id"))
            lbus.s_enlazar()
            ' Rate controls are shown only for the afiliarCotizacion and afiliarSalida options.
            ' For afiliarAlquiler they are hidden, and f_str_guardar then records no rates.
            If CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarCotizacion Or CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarSalida Then

                lbus = CType(e.Row.FindControl("bus_tarifas"), samm_controles.busquedaAvanzada)
                ' The rate search lists items of this rental whose catalog item is active with an
                ' alquiler period above zero.
                lbus.a_str_filtros = "id_documento=" & a_int_idRegistro
                lbus.a_str_filtroTemporal = " id>0 and id_catalogo>0 and id_catalogo in (select  id from [cat_catalogo.otro] where active=1 and periodoalquiler>0)"
                ' When the part has configured rates, the search is further narrowed to those rate
                ' catalog items. Otherwise every rental-period item of the document may be chosen.
                If ldtt_tarifa.Rows.Count > 0 Then
                    lbus.a_str_filtroTemporal &= "and id_catalogo in( select id_catalogo_tarifa from cat_tarifacatalogo where active=1 and id_catalogo_elemento=" & llbl_id_catalogoAux.Text & " )"
                End If
                lbus.Visible = True
                lbus.s_enlazar()
                lbus = CType(e.Row.FindControl("bus_tipotarifa"), samm_controles.busquedaAvanzada)
                ' The rate type defaults to Arriendo.
                lbus.ValorSeleccionado = CInt(enu_tipoTarifa.Arriendo)
                lbus.Visible = True
                lbus.s_enlazar()

                ' The same label variable is reused for the rates caption, which is loaded from
                ' the rental resource file and made visible.
                llbl_id_catalogoAux = CType(e.Row.FindControl("lbl_tarifas"), Label)
                llbl_id_catalogoAux.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "tarifas")
                llbl_id_catalogoAux.Visible = True

                CType(e.Row.FindControl("lbl_tipotarifa"), Label).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "tipotarifa")
                CType(e.Row.FindControl("lbl_tipotarifa"), Label).Visible = True

            Else
                ' For the afiliarAlquiler option, the rate search, the rate type search and their
                ' captions are all hidden.
                lbus = CType(e.Row.FindControl("bus_tarifas"), samm_controles.busquedaAvanzada)
                lbus.Visible = False
                lbus = CType(e.Row.FindControl("bus_tipotarifa"), samm_controles.busquedaAvanzada)
                lbus.Visible = False
                llbl_id_catalogoAux = CType(e.Row.FindControl("lbl_tarifas"), Label)
                llbl_id_catalogoAux.Visible = False
                llbl_id_catalogoAux = CType(e.Row.FindControl("lbl_tipotarifa"), Label)
                llbl_id_catalogoAux.Visible = False

            End If
            Dim ltxt_cantidad As TextBox = CType(e.Row.FindControl("txt_cantidad"), TextBox)
            ' The quantity box passes each keypress through the client-side pulsaNumero function,
            ' with the current culture's currency decimal separator (for example "." or ",") as
            ' the allowed decimal mark.
            ltxt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If
    End Sub

    ''' <summary>
    ''' Inicializa controles
    ''' </summary>    
    Private Sub s_inicializarControles()
        ' Company setting afiliarRepAlquiler from the "alq" group. It is an empty string when
        ' unset, and otherwise must be text that CBool accepts.
        Dim lstr_repuestos As String = f_str_parametroGeneral(enu_config.afiliarRepAlquiler.ToString, "alq", f_str_empresaActual)
        Dim ldtt_filtro As DataTable
        Dim lstr_terminoFiltro As String = ""
        ' When the current user is assigned to warehouses, the warehouse search is limited to
        ' those warehouses. A user with no assignments sees every warehouse that passes the branch
        ' filter below.
        ldtt_filtro = capadatos.samm_datos.gen_bodega_usuario.f_dttgen_bodega_usuarios("id_usuario=" & f_int_usuarioActual(), "", "", "")
        If ldtt_filtro.Rows.Count > 0 Then
            lstr_terminoFiltro = " and view_gen_bodega.id in(select id_bodega from gen_bodega_usuario where active=1 and id_usuario=" & f_int_usuarioActual() & " )"
        End If

        ' Warehouses offered must be active and belong to an active branch of a third party that
        ' is either marked for rental or is the company itself.
        CType(bus_bodega, samm_controles.busquedaAvanzada).a_str_filtros = "active=1 and id_sucursal in (select ter_sucursal.id from ter_sucursal inner join ter_tercero on ter_sucursal.id_tercero =ter_tercero.id  where ter_sucursal.active=1 and (paraalquiler=1 or ter_tercero.esempresapropia=1)  " & lstr_terminoFiltro & "  )"

        Me.lbl_bodega.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_bodega")
        Me.lbl_repuesto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_repuesto_catalogo_repuesto")
        Me.chk_repuestosEquipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "repuestosAsociadosEquipos")
        CType(bus_repuesto, samm_controles.busquedaAvanzada).a_str_tabla = "cat_catalogo"
        ' The part search lists only catalog items of the Repuesto type.
        ' chk_repuestosEquipo_CheckedChanged rewrites this filter when the box is ticked.
        CType(bus_repuesto, samm_controles.busquedaAvanzada).a_str_filtroTemporal = "cat_subtipocatalogo_id_tipoCatalogo=" & CInt(enu_tipoCatalogo.Repuesto)
        Dim lstr_mes As String = f_str_textoDesdeArchivoRecurso("res_campogrilla", "mesCalendario")
        Me.lbl_afilacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "afiliacion")
        ' The caption is rendered as a styled link, and its click toggles the hidden div_repuestos
        ' panel on the client without a postback.
        Me.lbl_repuestosAfiliados.Text = "<a class ='lnk' style='color:#28679d'><b>" & f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "repuestos_afiliados") & "</b></a>"
        Me.lbl_repuestosAfiliados.Attributes("onclick") = " javascript:visualizar('" & div_repuestos.ClientID & "');return false;"
        Me.lbl_fechaEntrega.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "fechaEntrega")
        ' The delivery date stays hidden until s_seleccionarRepuesto finds stock to show.
        fec_entrega.Visible = False
        lbl_fechaEntrega.Visible = False
        div_repuestos.Attributes("style") = "display:none"


        ' The dropdown is filled only when empty. Its items persist in ViewState, so running this
        ' method again on a postback does not duplicate them. Only the afiliarAlquiler and
        ' afiliarCotizacion options are added here.
        If Me.drp_opcionafiliacion.Items.Count = 0 Then

            Me.drp_opcionafiliacion.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", enu_opcionafiliacionALQ.afiliarAlquiler.ToString()), CInt(enu_opcionafiliacionALQ.afiliarAlquiler)))
            Me.drp_opcionafiliacion.Items.Add(New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas", enu_opcionafiliacionALQ.afiliarCotizacion.ToString), CInt(enu_opcionafiliacionALQ.afiliarCotizacion)))

        End If
        ' When the setting is present and true, afiliarCotizacion is preselected. A false or empty
        ' setting leaves the first item, afiliarAlquiler, selected.
        If lstr_repuestos <> "" Then
            If CBool(lstr_repuestos) Then
                Me.drp_opcionafiliacion.SelectedValue = CInt(enu_opcionafiliacionALQ.afiliarCotizacion)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Valida si hay documento de salida activos y con la relacion del alquiler
    ''' </summary>
    Private Function f_str_guardar() As String

        Dim lstr_mensaje As String = String.Empty

        Dim ldoc_doumentoSalida As New capadatos.samm_datos.doc_documento_salida(f_int_usuarioActual)
        Dim ldoc_alquiler As New capadatos.samm_datos.doc_documento_alquiler(a_int_idRegistro, f_str_empresaActual())
        Dim ldoc_documento As capadatos.samm_datos.doc_documento
        Dim litd As New capadatos.samm_datos.doc_itemDocumento(f_int_usuarioActual())
        Dim ldtt_repuestos As New DataTable, ldtt_estadosAnalizar As DataTable
        Dim lalq_tarifaRespuesta As New capadatos.samm_datos.alq_tarifa(f_int_usuarioActual)
        Dim ldtl_detallealquiler As New capadatos.samm_datos.equ_detalleAlquiler(f_int_usuarioActual)
        Dim ldat_fechaMaxima As DateTime


        ' Rows the user checked in the grid of parts, already carrying quantity, warehouse,
        ' branch, date and the packed rate list.
        ldtt_repuestos = f_dtt_repuestosAfiliar()

        ' States with codes CER and CAN of the rental document type. Exit documents in these
        ' states are not reused, and the CER row is the state exit documents are moved to. Without
        ' these states nothing is saved.
        ldtt_estadosAnalizar = capadatos.samm_datos.doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("id_tipodocumento=" & enu_tipoDocumento.Alquiler & " and estadoTipoDocumento_codigo in ('CER','CAN')", "", "id,estadoTipoDocumento_codigo", f_str_empresaActual())
        Dim ldtt_prioridad As DataTable = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipodocumento=" & enu_tipoDocumento.Alquiler & "and prioridadDocumento_codigo='BAJA'", "", "id", f_str_empresaActual())

        Dim ldtt_repuestosEspera As New DataTable, ldtt_subtipo_destino As DataTable
        ' Destination subtype for a new exit document. It is 7 unless the document flow below
        ' yields another value.
        Dim lint_subtipoDestino As Integer = 7

        ' saca el subtipo siguiente del flujo del documento
        If CType(ldoc_alquiler, capadatos.samm_datos.doc_documento).a_int_id_subtipoDocumento > 0 Then
            ' Looks up the flow from the rental's current subtype to a subtype of the rental
            ' document type. The first matching row supplies the destination subtype.
            ldtt_subtipo_destino = capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & CType(ldoc_alquiler, capadatos.samm_datos.doc_documento).a_int_id_subtipoDocumento & " and doc_subtipodocumento_destino_id_tipodocumento=" & enu_tipoDocumento.Alquiler, "", "", f_str_empresaActual)
            If ldtt_subtipo_destino.Rows.Count > 0 Then
                lint_subtipoDestino = CType(ldtt_subtipo_destino.Rows(0).Item("id_subtipoDocumento_destino"), Integer)
            End If
        End If

        ' Buffer of rate assignments, one row per rate item per part, handed to
        ' f_dtt_registrartarifas after the loop. That call's result is scanned for a non-empty
        ' "error" column.
        ldtt_repuestosEspera.Columns.Add("id_itemdocumento")
        ldtt_repuestosEspera.Columns.Add("id_detallealquiler")
        ldtt_repuestosEspera.Columns.Add("id_tipotarifa")
        ldtt_repuestosEspera.Columns.Add("horasincluida")
        ldtt_repuestosEspera.Columns.Add("error")

        If ldtt_estadosAnalizar.Rows.Count > 0 Then
            ' A selected part whose date equals Date.MinValue stops the whole save. That is the
            ' value fec_entrega holds after bti_guardar_Click clears it. The filter is a DataTable
            ' date literal, here #01/01/0001 00:00:00#.
            If ldtt_repuestos.Select("fechaDespacho=#" & Date.MinValue.ToString("MM/dd/yyyy HH:mm:ss") & "#").Length = 0 Then

                ' A zero quantity on any selected row also stops the save. An empty quantity box
                ' is stored as 0 by f_dtt_repuestosAfiliar.
                If Not ldtt_repuestos.Select("cantidad=0.0").Length > 0 Then

                    For Each lrow_repuesto As DataRow In ldtt_repuestos.Rows

                        ' Rental detail lines for this part's catalog item, used either to add
                        ' quantity or to decide whether a new detail must be inserted.
                        Dim ldtt_detalleAlquiler As DataTable = capadatos.samm_datos.equ_detalleAlquiler.f_dttequ_detalleAlquileres("[id_documento.alquiler]=" & a_int_idRegistro & " and id_catalogo=" & lrow_repuesto.Item("id_catalogo"), "", "", f_str_empresaActual())
                        ' Looks for an RS exit item of the same client, catalog item, warehouse
                        ' and rental whose document is not in the CER or CAN states. A match means
                        ' the part is already on an open exit document.
                        Dim ldtt_itemDocumento As DataTable = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("doc_documento_id_tercero_cliente=" & CType(ldoc_alquiler, capadatos.samm_datos.doc_documento).a_int_id_tercero_cliente & " and id_catalogo=" & lrow_repuesto.Item("id_catalogo") & " and id_bodega=" & lrow_repuesto.Item("id_bodega") & " and doc_documento_id_documento=" & a_int_idRegistro & " and doc_documento_id_subtipodocumento=" & enu_subTipoDocumento.RS & " and doc_documento_id_estadoTipoDocumento not in(" & f_str_campoToComas(ldtt_estadosAnalizar, "id", ",") & " )", "id,itemdocumento,id_documento,cantidadplaneado,cantidadejecutado", "", f_str_empresaActual())
                        ' The part is already on an open exit document, so both quantities grow by
                        ' the new amount instead of adding rows. For example, a planned amount of
                        ' 5 plus a new 3 gives 8. This path reads the first rental detail row, so
                        ' it expects the part to already have a detail line.
                        If ldtt_itemDocumento.Rows.Count > 0 Then
                            ldoc_doumentoSalida = New capadatos.samm_datos.doc_documento_salida(CInt(ldtt_itemDocumento.Rows(0).Item("id_documento")), f_int_usuarioActual())
                            ldtl_detallealquiler = New capadatos.samm_datos.equ_detalleAlquiler(CInt(ldtt_detalleAlquiler.Rows(0).Item("id")), f_int_usuarioActual())

                            litd = New capadatos.samm_datos.doc_itemDocumento(CInt(ldtt_itemDocumento.Rows(0).Item("id")), f_int_usuarioActual)
                            With litd
                                .a_dbl_cantidadPlaneado += lrow_repuesto.Item("cantidad")
                            End With
                            litd.f_strActualizar(Nothing)

                            With ldtl_detallealquiler
                                .a_int_cantidadSolicitada += lrow_repuesto.Item("cantidad")
                            End With
                            ldtl_detallealquiler.f_strActualizar(Nothing)

                            ' For these two options the exit document is moved to the state in the
                            ' first row of ldtt_estadosAnalizar, using the detail's dispatch date.
                            ' The returned message replaces whatever lstr_mensaje held.
                            If CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarCotizacion Or CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarSalida Then
                                ldoc_documento = New capadatos.samm_datos.doc_documento(CInt(ldtt_itemDocumento.Rows(0).Item("id_documento")), f_int_usuarioActual())
                                lstr_mensaje = New samm_logica.Documento().f_str_cambiarEstadoDocumento(ldoc_documento, CInt(ldtt_estadosAnalizar.Rows(0).Item("id")), f_str_empresaActual("doc_documento"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), False, "", ldtl_detallealquiler.a_dat_fechaDespacho_ff, True, Nothing, Nothing, Nothing, True, "")
                            End If
                            If CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarCotizacion Or CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarSalida Then


                                ' The packed rate string holds entries "itemId|rateTypeId|hours"
                                ' joined by "-". For example, "31|2|0-44|1|0" yields two buffer
                                ' rows: (31, type 2, 0 hours) and (44, type 1, 0 hours). All of
                                ' them are tied to the current detail line.
                                If lrow_repuesto.Item("id_itemdocumento").ToString <> "" Then
                                    For Each lstr_tarifa As String In lrow_repuesto.Item("id_itemdocumento").ToString.Split(CChar("-"))
                                        ldtt_repuestosEspera.Rows.Add(ldtt_repuestosEspera.NewRow)
                                        ldtt_repuestosEspera.Rows(ldtt_repuestosEspera.Rows.Count - 1).Item("id_itemdocumento") = lstr_tarifa.Split(CChar("|"))(0)
                                        ldtt_repuestosEspera.Rows(ldtt_repuestosEspera.Rows.Count - 1).Item("id_detallealquiler") = ldtl_detallealquiler.a_int_id
                                        ldtt_repuestosEspera.Rows(ldtt_repuestosEspera.Rows.Count - 1).Item("id_tipotarifa") = lstr_tarifa.Split(CChar("|"))(1)
                                        ldtt_repuestosEspera.Rows(ldtt_repuestosEspera.Rows.Count - 1).Item("horasincluida") = CDbl(lstr_tarifa.Split(CChar("|"))(2))
                                    Next
                                End If
                            End If
                        Else
                            ' No open exit document holds this part yet. Any of the three options
                            ' continues. Another value only sets the no-selection message.
                            If CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarCotizacion Or CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarSalida Or CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarAlquiler Then

                                ' An exit document is created only while ldoc_doumentoSalida has
                                ' id 0, with the part's branch and the destination subtype. Once
                                ' an earlier row has set this object, later rows put their items
                                ' on that same document.
                                If ldoc_doumentoSalida.a_int_id = 0 Then
                                    samm_logica.doc_Alquiler.f_str_crearRS(ldoc_doumentoSalida, a_int_idRegistro, New capadatos.samm_datos.doc_documento_alquiler(a_int_idRegistro, f_int_usuarioActual()), CInt(lrow_repuesto.Item("id_sucursal")), lint_subtipoDestino, "salida de repuestos-alquiler: " & CType(ldoc_alquiler, capadatos.samm_datos.doc_documento).a_str_prefijo & "-" & CType(ldoc_alquiler, capadatos.samm_datos.doc_documento).a_int_documento_numero, f_str_empresaActual, f_str_licencia(True))
                                End If
                                ' With no detail line for this catalog item, a new one is inserted
                                ' with the part's name, quantity, branch and dispatch date. Insert
                                ' messages are added to lstr_mensaje.
                                If ldtt_detalleAlquiler.Rows.Count = 0 Then
                                    ldtl_detallealquiler = New capadatos.samm_datos.equ_detalleAlquiler(CInt(f_str_empresaActual))
                                    With ldtl_detallealquiler
                                        .a_int_id_documento_alquiler = a_int_idRegistro
                                        .a_int_id_catalogo = lrow_repuesto.Item("id_catalogo")
                                        .a_str_detalleAlquiler = lrow_repuesto.Item("repuesto")
                                        .a_int_cantidadSolicitada += lrow_repuesto.Item("cantidad")
                                        .a_dat_fechaDespacho_ff = lrow_repuesto.Item("fechaDespacho")
                                        .a_int_id_sucursal = lrow_repuesto.Item("id_sucursal")
                                        lstr_mensaje &= .f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                                    End With
                                Else

                                    ' An existing detail line only has its requested quantity
                                    ' increased by the amount selected now.
                                    ldtl_detallealquiler = New capadatos.samm_datos.equ_detalleAlquiler(CInt(ldtt_detalleAlquiler.Rows(0).Item("id")), f_int_usuarioActual)

                                    With ldtl_detallealquiler
                                        .a_int_cantidadSolicitada += lrow_repuesto.Item("cantidad")
                                    End With

                                    lstr_mensaje &= ldtl_detallealquiler.f_strActualizar(Nothing)
                                End If


                                ' A new exit item is placed on the current exit document, with the
                                ' part's warehouse and the selected amount as its planned
                                ' quantity.
                                litd = New capadatos.samm_datos.doc_itemDocumento(f_int_usuarioActual)
                                With litd
                                    .a_int_id_documento = ldoc_doumentoSalida.a_int_id
                                    .a_str_itemDocumento = lrow_repuesto.Item("repuesto")
                                    .a_int_id_catalogo = lrow_repuesto.Item("id_catalogo")
                                    .a_int_id_bodega = lrow_repuesto.Item("id_bodega")
                                    .a_dbl_cantidadPlaneado = lrow_repuesto.Item("cantidad")
                                    .a_int_id_documento = ldoc_doumentoSalida.a_int_id
                                    lstr_mensaje &= .f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                                End With

                                ' Same rate buffering as in the branch above, now tied to the
                                ' detail line that was just inserted or updated.
                                If CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarCotizacion Or CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarSalida Then

                                    If lrow_repuesto.Item("id_itemdocumento").ToString <> "" Then
                                        For Each lstr_tarifa As String In lrow_repuesto.Item("id_itemdocumento").ToString.Split(CChar("-"))
                                            ldtt_repuestosEspera.Rows.Add(ldtt_repuestosEspera.NewRow)
                                            ldtt_repuestosEspera.Rows(ldtt_repuestosEspera.Rows.Count - 1).Item("id_itemdocumento") = lstr_tarifa.Split(CChar("|"))(0)
                                            ldtt_repuestosEspera.Rows(ldtt_repuestosEspera.Rows.Count - 1).Item("id_detallealquiler") = ldtl_detallealquiler.a_int_id
                                            ldtt_repuestosEspera.Rows(ldtt_repuestosEspera.Rows.Count - 1).Item("id_tipotarifa") = lstr_tarifa.Split(CChar("|"))(1)
                                            ldtt_repuestosEspera.Rows(ldtt_repuestosEspera.Rows.Count - 1).Item("horasincluida") = CDbl(lstr_tarifa.Split(CChar("|"))(2))
                                        Next
                                    End If
                                End If
                            Else
                                lstr_mensaje = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "alq_noSeleccionRepuestos")
                            End If
                        End If
                        ' Tracks the latest dispatch date among the selected parts, which later
                        ' becomes the state-change date. All rows take their date from the single
                        ' fec_entrega control, so in practice this is that date.
                        If ldat_fechaMaxima = Date.MinValue Or CDate(lrow_repuesto.Item("fechaDespacho")) > ldat_fechaMaxima Then
                            ldat_fechaMaxima = lrow_repuesto.Item("fechaDespacho")
                        End If

                    Next
                    ' After every part has been processed, the exit document in
                    ' ldoc_doumentoSalida is moved to the CER state with the latest dispatch date.
                    ' The loop runs once per row of ldtt_estadosAnalizar, each time targeting CER,
                    ' and each run overwrites lstr_mensaje.
                    If CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarCotizacion Or CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarSalida Then

                        ldoc_documento = New capadatos.samm_datos.doc_documento(CType(ldoc_doumentoSalida, capadatos.samm_datos.doc_documento).a_int_id, f_int_usuarioActual)
                        If ldtt_estadosAnalizar.Rows.Count > 0 Then
                            For Each lrow_estado As DataRow In ldtt_estadosAnalizar.Rows
                                lstr_mensaje = New samm_logica.Documento().f_str_cambiarEstadoDocumento(ldoc_documento, CInt(ldtt_estadosAnalizar.Select("estadoTipoDocumento_codigo='CER'")(0).Item("id")), f_str_empresaActual("doc_documento"), f_str_licencia(True), f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), False, "", ldat_fechaMaxima, True, Nothing, Nothing, Nothing, True, "")
                                ' Reloads the last exit item handled, by its id, so litd reflects
                                ' what was stored.
                                litd = New capadatos.samm_datos.doc_itemDocumento(litd.a_int_id, f_int_usuarioActual)
                            Next
                        End If
                    End If

                Else
                    ' Shown when at least one selected part has a quantity of zero.
                    lstr_mensaje = f_str_textoDesdeArchivoRecurso("res_mensajes", "repuestosSincantidad")
                End If
            Else
                ' Shown when at least one selected part has no delivery date.
                lstr_mensaje = f_str_textoDesdeArchivoRecurso("res_mensajes", "repuestosSinfechaentrega")
            End If
            If CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarCotizacion Or CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarSalida Then
                ' Registers the buffered rates for the rental. Each returned row with an error
                ' text is added to the message, together with the inventory code of its detail
                ' line's catalog item, one per line.
                ldtt_repuestosEspera = samm_logica.doc_Alquiler.f_dtt_registrartarifas(ldtt_repuestosEspera, ldoc_alquiler.a_int_id, f_int_usuarioActual, f_str_empresaActual, f_str_licencia(True))
                For Each lrow_error As DataRow In ldtt_repuestosEspera.Select("error<>''")
                    lstr_mensaje &= lrow_error.Item("error") & " " & New capadatos.samm_datos.cat_catalogo(New capadatos.samm_datos.equ_detalleAlquiler(CInt(lrow_error.Item("id_detallealquiler")), -1).a_int_id_catalogo, -1).a_str_codigoInventario & " </br>"
                Next
            End If
        Else
            ' Shown when the CER and CAN states are not set up for the rental type.
            lstr_mensaje = "no hay estado cerrado en salida"
        End If

        Return lstr_mensaje
    End Function


    ''' <summary>
    ''' Clears the message, then saves. Any message is shown and leaves the screen as it is. On
    ''' success the warehouse and part searches are cleared, the date is hidden and reset to
    ''' Date.MinValue, and both grids are rebuilt. With the searches now empty,
    ''' s_seleccionarRepuesto binds Nothing and leaves the grid of parts to affiliate empty.
    ''' </summary>
    Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        lbl_mensaje.Text = ""
        Dim ldoc_alquiler As capadatos.samm_datos.doc_documento_alquiler
        Dim lstr_mensaje As String = ""
        ldoc_alquiler = New capadatos.samm_datos.doc_documento_alquiler(a_int_idRegistro, f_str_empresaActual)
        lstr_mensaje = f_str_guardar()
        If lstr_mensaje <> "" Then
            lbl_mensaje.Text = lstr_mensaje
        Else
            bus_bodega.s_limpiar()
            bus_repuesto.s_limpiar()
            lbl_fechaEntrega.Visible = False
            fec_entrega.Visible = False
            CType(fec_entrega, samm_controles.fechaAvanzada).FechaSeleccionada = Date.MinValue
            s_cargarRepuestos(ldoc_alquiler)
            s_seleccionarRepuesto()
        End If
    End Sub

#End Region

#Region "eventos adicionar repuestos "
    ''' <summary>
    ''' Builds one row per checked, visible part in the grid of parts to affiliate. The columns are
    ''' typed so the DataTable filters in f_str_guardar can compare dates and numbers.
    ''' </summary>
    Private Function f_dtt_repuestosAfiliar() As DataTable
        Dim ldtt_repuestos As New DataTable, ldtt_repuestosAfil As New DataTable
        Dim lrow_equipo As DataRow
        Dim lchb_seleccionar As CheckBox
        ldtt_repuestos.Columns.Add(New DataColumn("id", GetType(Integer)))
        ldtt_repuestos.Columns.Add(New DataColumn("id_catalogo", GetType(Integer)))
        ldtt_repuestos.Columns.Add(New DataColumn("id_bodega", GetType(Integer)))
        ldtt_repuestos.Columns.Add(New DataColumn("cantidad", GetType(Double)))
        ldtt_repuestos.Columns.Add(New DataColumn("repuesto", GetType(String)))
        ldtt_repuestos.Columns.Add(New DataColumn("id_itemdocumento", GetType(String)))

        ldtt_repuestos.Columns.Add(New DataColumn("id_sucursal", GetType(String)))
        ldtt_repuestos.Columns.Add(New DataColumn("fechaDespacho", GetType(Date)))

        For Each lgvr_fila As GridViewRow In grv_repuestonSinalquiler.Rows
            lchb_seleccionar = CType(lgvr_fila.FindControl("chb_seleccionar"), CheckBox)

            ' A row is taken only when its checkbox is checked and is neither hidden by the inline
            ' style display:none nor by the css class "invisible".
            If lchb_seleccionar.Attributes("style") <> "display:none" AndAlso (lchb_seleccionar.Checked And lchb_seleccionar.CssClass <> "invisible") Then

                lrow_equipo = ldtt_repuestos.NewRow
                lrow_equipo("id") = CType(lgvr_fila.FindControl("lbl_id"), Label).Text


                ' An empty quantity is stored as 0 so the save step can reject it. A non-numeric
                ' value would make CDbl throw, which is why the keypress filter limits the box to
                ' digits and the decimal separator.
                If CType(lgvr_fila.FindControl("txt_cantidad"), TextBox).Text = String.Empty Then
                    lrow_equipo("cantidad") = 0
                Else
                    lrow_equipo("cantidad") = CDbl(CType(lgvr_fila.FindControl("txt_cantidad"), TextBox).Text)
                End If

                lrow_equipo("id_catalogo") = CType(lgvr_fila.FindControl("lbl_id_catalogo"), Label).Text
                lrow_equipo("id_bodega") = CType(lgvr_fila.FindControl("lbl_id_bodega"), Label).Text
                lrow_equipo("repuesto") = CType(lgvr_fila.FindControl("lbl_repuesto"), Label).Text
                lrow_equipo("id_itemdocumento") = ""

                ' Packs every rate chosen for this catalog item as "-id|type|hours". For example,
                ' two rates give "-31|2|0-44|1|0", and the leading dash is removed below to leave
                ' "31|2|0-44|1|0".
                For Each lrow_tarifarepuesto As DataRow In a_dtt_tarifasRepuestos.Select("id_catalogo=" & lrow_equipo("id_catalogo"))
                    lrow_equipo("id_itemdocumento") &= "-" & lrow_tarifarepuesto.Item("id") & "|" & lrow_tarifarepuesto.Item("idtipotarifa") & "|" & lrow_tarifarepuesto.Item("horasincluida")
                Next
                If lrow_equipo("id_itemdocumento") <> "" Then

                    lrow_equipo("id_itemdocumento") = lrow_equipo("id_itemdocumento").ToString.Remove(0, 1)
                End If
                ' The branch chosen in the row's branch search, which is required and preselected
                ' during binding.
                lrow_equipo("id_sucursal") = CType(lgvr_fila.FindControl("bus_sucursal"), samm_controles.busquedaAvanzada).ValorSeleccionado


                ' Every selected row gets the same dispatch date from the single fec_entrega
                ' control.
                lrow_equipo("fechaDespacho") = CType(fec_entrega, samm_controles.fechaAvanzada).FechaSeleccionada

                ldtt_repuestos.Rows.Add(lrow_equipo)
            End If
        Next

        ldtt_repuestosAfil = ldtt_repuestos
        Return ldtt_repuestosAfil
    End Function

    ''' <summary>
    ''' Reloads the whole control for the current rental by passing its id back through
    ''' s_establecerParametro. The integer is converted to the string parameter implicitly.
    ''' </summary>
    Private Sub s_aplicarFiltro()
        s_establecerParametro(a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' On first load a fresh rate table is created. Afterwards ViewState supplies the same table,
    ''' with its rows, on each postback.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then
            a_dtt_tarifasRepuestos = New DataTable
        End If

        ' Columns are added only to a table without columns. Being created with no type, they hold
        ' strings, which is why the filters on this table quote their values.
        If a_dtt_tarifasRepuestos.Columns.Count = 0 Then
            a_dtt_tarifasRepuestos.Columns.Add("id_catalogo")
            a_dtt_tarifasRepuestos.Columns.Add("id")
            a_dtt_tarifasRepuestos.Columns.Add("itemdocumento")
            a_dtt_tarifasRepuestos.Columns.Add("valorunitarioplaneado")
            a_dtt_tarifasRepuestos.Columns.Add("idtipotarifa")
            a_dtt_tarifasRepuestos.Columns.Add("tipotarifa")
            a_dtt_tarifasRepuestos.Columns.Add("horasincluida")
        End If

        ' A control not yet given a rental reads it from the "alq" query string value. The page
        ' must carry that value, since ToString is called on it directly.
        If a_int_idRegistro = 0 Then
            s_establecerParametro(Request.QueryString("alq").ToString())
        End If
    End Sub


    ''' <summary>
    ''' Valida que los equipos esten en una sucursal propia para alquiler
    ''' </summary>
    Private Function f_bol_validarEstadoActualEquipos(ByVal p_dtt_equipos As DataTable, ByVal p_int_idUsuarioModifico As Integer, ByVal p_bol_efectuarAlquiler As Boolean, ByVal p_eid As String) As Boolean
        ' Checks that every equipment item in the table sits in a branch marked for rental,
        ' returning False at the first one that does not. It returns True when the flag is off or
        ' the table is empty.
        If p_bol_efectuarAlquiler Then
            Dim lequ_equipo As capadatos.samm_datos.equ_equipo
            Dim ldtt_sucursalesPropias As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("paraAlquiler=1", "", "id", p_eid)
            Dim lbol_esSucursalPropia As Boolean = False
            For Each lrow_EquipoAfiliar As DataRow In p_dtt_equipos.Rows
                lbol_esSucursalPropia = False
                lequ_equipo = New capadatos.samm_datos.equ_equipo(lrow_EquipoAfiliar.Item("id_equipo"), p_int_idUsuarioModifico)

                For Each lrow_sucursal As DataRow In ldtt_sucursalesPropias.Rows

                    If lequ_equipo.a_int_id_sucursal = lrow_sucursal.Item("id") Then
                        lbol_esSucursalPropia = True
                        Exit For
                    End If
                Next

                If Not lbol_esSucursalPropia Then
                    Return False
                End If

            Next

            Return True
        Else
            Return True
        End If
    End Function

#End Region

    'Insertar tarifas
    Public Sub s_seleccionartarifa(ByVal p_obj_sender As Object, ByVal p_obj_arg As EventArgs)
        'SE REALIZA SELECCION DE TARIFAS ASOCIADAS AL DOCUMENTO MEDIANTE BUSQUEDA AVANZADA A CADA REPUESTO
        lbl_mensaje.Text = ""
        ' Runs when a row's rate search picks a value. The search control's naming container is
        ' the grid row, which supplies the part's catalog id and the nested rate grid.
        Dim lbus As samm_controles.controles_busquedaAvanzada = CType(p_obj_sender, samm_controles.controles_busquedaAvanzada)
        Dim lgrv_repuestos As GridViewRow = CType(lbus.NamingContainer, GridViewRow)
        Dim lint_id_catalogo As Integer = CInt(CType(lgrv_repuestos.FindControl("lbl_id_catalogo"), Label).Text)

        Dim lbus_tipotarifa As samm_controles.busquedaAvanzada
        Dim lgrv_tarifas As GridView

        lgrv_tarifas = CType(lgrv_repuestos.FindControl("grv_tarifas"), GridView)
        If CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarCotizacion Or CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarSalida Then

            lbus_tipotarifa = CType(lgrv_repuestos.FindControl("bus_tipotarifa"), samm_controles.busquedaAvanzada)
            ' Loads the rate item chosen in the search. Its id, name and planned unit value are
            ' copied into the working rate table.
            Dim litd As New capadatos.samm_datos.doc_itemDocumento(lbus.ValorSeleccionado, -1)
            Dim lcat_catalogotarifa As New capadatos.samm_datos.cat_catalogo_otro(litd.a_int_id_catalogo, -1)

            For Each lcol_column As DataControlField In lgrv_tarifas.Columns
                If lcol_column.HeaderText.Contains(",") Then
                    lcol_column.HeaderText = f_str_textoDesdeArchivoRecurso(lcol_column.HeaderText.Split(CChar(","))(0), lcol_column.HeaderText.Split(CChar(","))(1))
                End If
            Next
            ' A rate and a rate type must both be chosen. Otherwise only the message is set, and
            ' the grid is still rebound below.
            If lbus.ValorSeleccionado > 0 And lbus_tipotarifa.ValorSeleccionado > 0 Then

                ' Upserts on the pair (id_catalogo, id). An existing row has its name and rate
                ' type refreshed, and a new pair is appended with its planned unit value. For
                ' example, choosing rate 31 twice for part 8 keeps a single row.
                If a_dtt_tarifasRepuestos.Select("id_catalogo='" & lint_id_catalogo & "' and id= '" & lbus.ValorSeleccionado & "'").Length > 0 Then
                    a_dtt_tarifasRepuestos.Select("id_catalogo='" & lint_id_catalogo & "' and id= '" & lbus.ValorSeleccionado & "'")(0).Item("id_catalogo") = lint_id_catalogo
                    a_dtt_tarifasRepuestos.Select("id_catalogo='" & lint_id_catalogo & "' and id= '" & lbus.ValorSeleccionado & "'")(0).Item("id") = litd.a_int_id

                    a_dtt_tarifasRepuestos.Select("id_catalogo='" & lint_id_catalogo & "' and id= '" & lbus.ValorSeleccionado & "'")(0).Item("itemdocumento") = litd.a_str_itemDocumento
                    a_dtt_tarifasRepuestos.Select("id_catalogo='" & lint_id_catalogo & "' and id= '" & lbus.ValorSeleccionado & "'")(0).Item("idtipotarifa") = lbus_tipotarifa.ValorSeleccionado
                    a_dtt_tarifasRepuestos.Select("id_catalogo='" & lint_id_catalogo & "' and id= '" & lbus.ValorSeleccionado & "'")(0).Item("tipotarifa") = CType(lbus_tipotarifa.ValorSeleccionado, enu_tipoTarifa).ToString
                Else

                    a_dtt_tarifasRepuestos.Rows.Add(a_dtt_tarifasRepuestos.NewRow)
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1).Item("id_catalogo") = lint_id_catalogo
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1).Item("valorunitarioplaneado") = litd.a_dbl_valorUnitarioPlaneado
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1).Item("id") = litd.a_int_id
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1).Item("itemdocumento") = litd.a_str_itemDocumento
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1).Item("idtipotarifa") = lbus_tipotarifa.ValorSeleccionado
                    a_dtt_tarifasRepuestos.Rows(a_dtt_tarifasRepuestos.Rows.Count - 1).Item("tipotarifa") = CType(lbus_tipotarifa.ValorSeleccionado, enu_tipoTarifa).ToString

                End If

                ' The hours included are set to 0 for the chosen pair, so the packed rate string
                ' always carries 0 in its third field.
                a_dtt_tarifasRepuestos.Select("id_catalogo='" & lint_id_catalogo & "' and id= '" & lbus.ValorSeleccionado & "'")(0).Item("horasincluida") = 0

            Else
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionTipoTarifas")
            End If

        End If

        ' Filters the working table to this part and binds a copy. For example, part 8 shows only
        ' rows with id_catalogo '8', even when other parts have rates.
        a_dtt_tarifasRepuestos.DefaultView.RowFilter = "id_catalogo='" & lint_id_catalogo & "'"

        lgrv_tarifas.DataSource = a_dtt_tarifasRepuestos.DefaultView.ToTable()
        lgrv_tarifas.DataBind()
        ' The message label is shown only when a message was set.
        lbl_mensaje.Visible = Not lbl_mensaje.Text = ""

    End Sub

    ''' <summary>
    ''' Picking a warehouse reruns the stock search with the current part and warehouse selections.
    ''' </summary>
    Protected Sub bus_bodega_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_bodega.seleccionar


        s_seleccionarRepuesto()
    End Sub


    ''' <summary>
    ''' Handles deleting a rate from a part's nested rate grid. The part's catalog id comes from the
    ''' outer row and the rate id from the row being deleted. Exactly one matching working row is
    ''' expected, since Select(...)(0) throws when there is none.
    ''' </summary>
    Public Sub s_tarifasEliminar(ByVal sender As Object, ByVal e As GridViewDeleteEventArgs)
        Dim lstr_catalogo As String
        Dim lstr_idTarifa As String
        lstr_catalogo = CType(CType(CType(sender, GridView).NamingContainer, GridViewRow).FindControl("lbl_id_catalogo"), Label).Text
        lstr_idTarifa = CType(CType(sender, GridView).Rows(e.RowIndex).FindControl("lbl_id"), Label).Text

        a_dtt_tarifasRepuestos.Rows.Remove(a_dtt_tarifasRepuestos.Select("id_catalogo='" & lstr_catalogo & "' and id='" & lstr_idTarifa & "'")(0))


        ' Rebinds the nested grid with the remaining rates of the same part, so the deleted row
        ' disappears at once.
        a_dtt_tarifasRepuestos.DefaultView.RowFilter = "id_catalogo='" & CType(CType(CType(sender, GridView).NamingContainer, GridViewRow).FindControl("lbl_id_catalogo"), Label).Text & "'"

        CType(sender, GridView).DataSource = a_dtt_tarifasRepuestos.DefaultView.ToTable()
        CType(sender, GridView).DataBind()



    End Sub

    ''' <summary>
    ''' Fills the grid of parts to affiliate from warehouse stock. It needs both a part and a
    ''' warehouse selection, and the selected values are placed inside IN clauses. Only rows with
    ''' stock above zero are shown.
    ''' </summary>
    Private Sub s_seleccionarRepuesto()

        lbl_mensaje.Text = ""
        Dim ldoc_alquiler As New capadatos.samm_datos.doc_documento_alquiler(a_int_idRegistro, f_int_usuarioActual())
        Dim ldtt_repuestoSinAlquiler As DataTable = Nothing
        If Me.bus_repuesto.ValorSeleccionado <> "" AndAlso Me.bus_bodega.ValorSeleccionado <> "" Then
            ldtt_repuestoSinAlquiler = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo in (" & Me.bus_repuesto.ValorSeleccionado & ") and id_bodega in(" & Me.bus_bodega.ValorSeleccionado & ") and existencia >0", "", "", f_str_empresaActual())


            If ldtt_repuestoSinAlquiler.Rows.Count > 0 Then
                For Each lcol_column As DataControlField In CType(Me.grv_repuestonSinalquiler, GridView).Columns
                    If lcol_column.HeaderText.Contains(",") Then
                        lcol_column.HeaderText = f_str_textoDesdeArchivoRecurso(lcol_column.HeaderText.Split(CChar(","))(0), lcol_column.HeaderText.Split(CChar(","))(1))
                    End If
                Next
                CType(Me.grv_repuestonSinalquiler, GridView).DataSource = ldtt_repuestoSinAlquiler
                CType(Me.grv_repuestonSinalquiler, GridView).DataBind()
                Me.div_repuestosSinAlquiler.Attributes("style") = "overflow:auto; width: 1000px; white-space: nowrap  "
                Me.lbl_repuesto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "alq_repuestosAlquiler")

                If CType(Me.grv_repuestonSinalquiler, GridView).Rows.Count > 0 Then
                    CType(CType(Me.grv_repuestonSinalquiler, GridView).HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodo(this," & CType(Me.grv_repuestonSinalquiler, GridView).Rows.Count & ",'1');"
                    CType(CType(Me.grv_repuestonSinalquiler, GridView).HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
                End If
            Else
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noExistencias")

            End If

        Else
            ' Without both selections, Nothing is bound, which empties the grid.
            CType(Me.grv_repuestonSinalquiler, GridView).DataSource = ldtt_repuestoSinAlquiler
            CType(Me.grv_repuestonSinalquiler, GridView).DataBind()
        End If
        ' The delivery date defaults to the rental's suggested date. It is shown only when the
        ' search returned rows and set no message.
        CType(Me.fec_entrega, samm_controles.fechaAvanzada).FechaSeleccionada = ldoc_alquiler.a_dat_fechaSugerida_fh
        Me.fec_entrega.Visible = lbl_mensaje.Text = "" And (Not ldtt_repuestoSinAlquiler Is Nothing AndAlso ldtt_repuestoSinAlquiler.Rows.Count > 0)
        lbl_fechaEntrega.Visible = lbl_mensaje.Text = "" And (Not ldtt_repuestoSinAlquiler Is Nothing AndAlso ldtt_repuestoSinAlquiler.Rows.Count > 0)
    End Sub

    Protected Sub chk_repuestosEquipo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_repuestosEquipo.CheckedChanged
        ' The part filter is first reset to all Repuesto items. When the box is ticked, it is
        ' narrowed to parts in the tempario of the catalog models of equipment on this rental's
        ' active detail lines, and the search is rebound. Unticking leaves the reset filter
        ' without rebinding.
        CType(bus_repuesto, samm_controles.busquedaAvanzada).a_str_filtroTemporal = "cat_subtipocatalogo_id_tipoCatalogo=" & CInt(enu_tipoCatalogo.Repuesto)
        If Me.chk_repuestosEquipo.Checked Then
            CType(bus_repuesto, samm_controles.busquedaAvanzada).a_str_filtroTemporal = " cat_subtipocatalogo_id_tipoCatalogo=" & CInt(enu_tipoCatalogo.Repuesto) & "  and id in (select rep.id from [cat_catalogo.equipo_catalogo.tempario]  equtem inner join cat_detalleTempario detalle on detalle.[id_catalogo.tempario] =equtem .[id_catalogo.tempario] and detalle.active =1 and equtem.active=1 inner join [cat_catalogo.repuesto] rep on rep.id =detalle.id_catalogo and rep.active =1 inner join equ_equipo equipo on equipo .[id_catalogo.equipo] =equtem.[id_catalogo.equipo] inner join equ_detalleAlquiler detal on detal .id_equipo =equipo .id  and detal .active=1 and detal.[id_documento.alquiler]=" & a_int_idRegistro & ")"
            bus_repuesto.s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' Changing the option reruns the stock search. Rebinding the grid reruns RowDataBound, so the
    ''' rate controls follow the new option. The save confirmation is then set up again for it.
    ''' </summary>
    Protected Sub drp_opcionafiliacion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_opcionafiliacion.SelectedIndexChanged
        s_seleccionarRepuesto()
        s_validarconfiguracion()
    End Sub

    ''' <summary>
    ''' When the company setting is true and afiliarAlquiler is selected, the save button asks the
    ''' user to confirm before posting back. Cancelling the dialog stops the click.
    ''' </summary>
    Private Sub s_validarconfiguracion()
        Dim lstr_repuestos As String = f_str_parametroGeneral(enu_config.afiliarRepAlquiler.ToString, "alq", f_str_empresaActual)
        If Not lstr_repuestos.Equals("") AndAlso (CDbl(Me.drp_opcionafiliacion.SelectedValue) = enu_opcionafiliacionALQ.afiliarAlquiler And CBool(lstr_repuestos)) Then

            bti_guardar.Attributes("onclick") = "javascript:if(!confirm('" & f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarreservaalquiler") & "')){return false};"

        End If
    End Sub
End Class
