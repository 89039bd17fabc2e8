' Attaches equipment to an alquiler document. The user filters equipment by branch, model and
' equipment id, ticks rows in a grid, sets per-row branch, parent equipment, hour meter and rates,
' then saves. State between postbacks lives in ViewState properties: the rates picked per
' equipment (a_dtt_tarifasEquipos), the equipment still offered (a_dtt_EquiposPreseleccionados)
' and comma lists of branch and item ids. s_establecerParametro must run first with the alquiler
' id, because it builds the option lists and the candidate table that the search handlers and row
' binding read. Saving turns the ticked rows into a table, checks branches and rates, creates or
' reuses OTs when asked, then affiliates or reserves the equipment through doc_Alquiler and
' reloads both grids.
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports samm_web
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_controles
Imports System.Web
Imports System.Web.UI
Imports System
Imports System.Web.UI.WebControls.WebControl

Partial Class controles_alq_inc_afiliarEquipos
    Inherits obtetor.Componente
#Region "Declaraciones"
    ''' <summary>
    ''' Comma-joined client ids of the row checkboxes, kept in ViewState. Each bound data row
    ''' appends "," plus its checkbox ClientID, so after two rows the value reads ",idA,idB" with a
    ''' leading comma.
    ''' </summary>
    Private Property a_atr_check() As String
        Get
            Return ViewState("a_atr_check")
        End Get
        Set(ByVal p_str_atrCheck As String)
            ViewState("a_atr_check") = p_str_atrCheck
        End Set
    End Property
    ''' <summary>
    ''' Equipment offered in grv_equiposSinAlquiler, kept in ViewState across postbacks. It is
    ''' Nothing until s_inicializarControles creates it, so s_cargarEquiposinafiliar, which calls
    ''' Select on it, needs that step to have run first. After a save it holds only the rows the
    ''' user left unticked.
    ''' </summary>
    Private Property a_dtt_EquiposPreseleccionados() As DataTable
        Get
            Return CType(ViewState.Item("a_dtt_EquiposPreseleccionados"), DataTable)
        End Get
        Set(ByVal pDT As DataTable)
            ViewState.Item("a_dtt_EquiposPreseleccionados") = pDT
        End Set
    End Property
    ''' <summary>
    ''' Rates chosen per equipment, one row per (equipment, item) pair. The table is created empty
    ''' on the first request and given its columns in Page_Load. Its columns are untyped, so every
    ''' filter on it compares quoted strings, for example id_equipo='15'.
    ''' </summary>
    Private Property a_dtt_tarifasEquipos() As DataTable
        Get
            Return CType(ViewState.Item("a_dtt_tarifasEquipos"), DataTable)
        End Get
        Set(ByVal pDT As DataTable)
            ViewState.Item("a_dtt_tarifasEquipos") = pDT
        End Set
    End Property
    ''' <summary>
    ''' ViewState flag; an absent entry converts to False through CType.
    ''' </summary>
    Private Property a_bool_buscarModelos() As Boolean
        Get
            Return CType(ViewState.Item("a_bool_buscarModelos"), Boolean)
        End Get
        Set(ByVal pBol As Boolean)
            ViewState.Item("a_bool_buscarModelos") = pBol
        End Set
    End Property
    ''' <summary>
    ''' Comma list of the id_catalogo values of the alquiler's items whose catalog has
    ''' periodoalquiler above zero, set by s_cargarItemsAlquiler. It keeps its earlier value when no
    ''' item matches.
    ''' </summary>
    Private Property a_str_temparioTarifas() As String
        Get
            Return CType(ViewState.Item("a_str_temparioTarifas"), String)
        End Get
        Set(ByVal pstr As String)
            ViewState.Item("a_str_temparioTarifas") = pstr
        End Set
    End Property
    ''' <summary>
    ''' Comma list of the ids of branches flagged paraAlquiler=1, set in s_inicializarControles only
    ''' when at least one such branch exists.
    ''' </summary>
    Private Property a_str_sucursales() As String
        Get
            Return CType(ViewState.Item("a_str_sucursales"), String)
        End Get
        Set(ByVal p_str As String)
            ViewState.Item("a_str_sucursales") = p_str
        End Set
    End Property

#End Region

    '*****************************************************************************
    'Nombre: grv_equiposSinAlquiler_RowDataBound
    'Fecha de Modificación: 
    '*****************************************************************************
    'Descripción: esta funcion se realiza en el evento rowdatabound de la grilla de los equipos que se afiliaran el alquiler, esta dise~ada 
    '    para crear los controles y superescribir su funcionamiento original
    Protected Sub grv_equiposSinAlquiler_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grv_equiposSinAlquiler.RowDataBound
        ' Runs for every grid row, header and footer included, so the document loads below repeat
        ' once per row. Only data rows have their template controls looked up and set.
        Dim lbl_idequipo As Label
        Dim equipoFila As equ_equipo
        Dim ftb_valorUnitarioTarifas As AjaxControlToolkit.FilteredTextBoxExtender
        Dim txt_valorUnitarioTarifas As TextBox

        ' Loaded again for each row from a_int_idRegistro. Its id_tercero_cliente filters the
        ' branch selectors, and its id limits the parent-equipment selector.
        Dim alquiler As New doc_documento_alquiler(a_int_idRegistro, web.f_int_usuarioActual)

        Dim dtt_sucursal As DataTable
        ' Only the first branch id of the client is fetched ("top 1 id"). It becomes the
        ' preselected value of each row's bus_sucursal, so the client needs at least one branch
        ' for Rows(0) to exist.
        dtt_sucursal = ter_sucursal.f_dttter_sucursales("id_tercero=" & alquiler.a_int_id_tercero_cliente, "", _
                                           "top 1 id", web.f_str_empresaActual)

        Dim dt_componentes As DataTable = New DataTable


        Dim cotizacion As doc_documento_cotizacion
        Dim doc As doc_documento
        Dim str_condicionItemDocumento As String = String.Empty
        Dim dtt_itemsDocumento As DataTable

        ' The alquiler's source document is opened by its id_documento. Its id then opens the
        ' cotización and selects that cotización's items.
        doc = New doc_documento(alquiler.a_int_id_documento, web.f_int_usuarioActual)

        cotizacion = New doc_documento_cotizacion(doc.a_int_id, web.f_str_empresaActual)
        'Carga el subproducto seleccionado para la cotizacion 

        dtt_itemsDocumento = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & cotizacion.a_int_id, _
                                                                       "", _
                                                                       "id,id_catalogo,id_documento,id_itemDocumento_superior,cat_catalogo_id_subTipoCatalogo as id_subtipoCatalogo", _
                                                                       web.f_str_empresaActual)

        ' Header and footer rows skip all the setup below.
        If e.Row.RowType = DataControlRowType.DataRow Then

            lbl_idequipo = CType(e.Row.FindControl("lbl_idequipo"), Label)
            ' The equipment comes from the row's hidden id label and is loaded with user -1. Its
            ' catalog decides whether the hour meter is shown, and its id drives the component
            ' check.
            equipoFila = New equ_equipo(CInt(lbl_idequipo.Text), -1)
            a_atr_check = a_atr_check & "," & CType(e.Row.FindControl("chb_seleccionar"), CheckBox).ClientID

            ' Row captions come from resource files on every binding; none of them is stored in
            ' ViewState by this code.
            CType(e.Row.FindControl("lbl_horometro"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "horometro")
            CType(e.Row.FindControl("lbl_idpadre"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equ_equipo_padre")
            CType(e.Row.FindControl("lbl_horas"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "alq_tarifa_horasincluidas")

            'selecciono la sucursal de equipos
            Dim controlBusAvanz As busquedaAvanzada = CType(e.Row.FindControl("bus_sucursal"), busquedaAvanzada)
            ' Branch selector of the row: limited to the client's branches, required, and
            ' preselected with the first branch fetched above.
            controlBusAvanz.a_str_filtros = "id_tercero=" & alquiler.a_int_id_tercero_cliente
            controlBusAvanz.a_bln_obligatorio = True
            controlBusAvanz.ValorSeleccionado = CInt(dtt_sucursal.Rows(0)("id"))
            controlBusAvanz.s_enlazar()

            'seleccion de tipo tarifa y tarifa
            controlBusAvanz = CType(e.Row.FindControl("bus_tipotarifa"), busquedaAvanzada)
            ' With opcion2 or opcion3 a rate can be picked per row. The hours, rate-type and rate
            ' controls are shown and bound, and bus_tarifas is limited to items whose id_documento
            ' is a_int_idRegistro. With any other option those controls are hidden and left
            ' unbound.
            If (drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion3) Then

                CType(e.Row.FindControl("txt_horas"), TextBox).Visible = True
                CType(e.Row.FindControl("lbl_horas"), Label).Visible = True
                CType(e.Row.FindControl("lbl_tipotarifa"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tipotarifa")
                CType(e.Row.FindControl("lbl_tarifas"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "tarifas")
                CType(e.Row.FindControl("lbl_tipotarifa"), Label).Visible = True
                CType(e.Row.FindControl("lbl_tarifas"), Label).Visible = True
                controlBusAvanz.Visible = True
                controlBusAvanz.s_enlazar()
                controlBusAvanz = CType(e.Row.FindControl("bus_tarifas"), busquedaAvanzada)
                controlBusAvanz.a_str_filtros = "id_documento=" & a_int_idRegistro
                controlBusAvanz.Visible = True
                controlBusAvanz.s_enlazar()

            Else

                CType(e.Row.FindControl("txt_horas"), TextBox).Visible = False
                CType(e.Row.FindControl("lbl_horas"), Label).Visible = False
                CType(e.Row.FindControl("lbl_tipotarifa"), Label).Visible = False
                CType(e.Row.FindControl("lbl_tarifas"), Label).Visible = False
                controlBusAvanz.Visible = False


                controlBusAvanz = CType(e.Row.FindControl("bus_tarifas"), busquedaAvanzada)

                controlBusAvanz.Visible = False
            End If

            'valida horometro
            ftb_valorUnitarioTarifas = CType(e.Row.FindControl("ftb_horometro"), AjaxControlToolkit.FilteredTextBoxExtender)
            txt_valorUnitarioTarifas = CType(e.Row.FindControl("txt_horometro"), TextBox)


            ' selecciono equipo padre
            controlBusAvanz = CType(e.Row.FindControl("bus_padreALQ"), busquedaAvanzada)
            ' For a loaded equipment (id above zero) the parent selector becomes required. It
            ' lists only equipment already in equ_detallealquiler for this alquiler, excluding the
            ' row's own equipment. Otherwise it is hidden, optional and reset to 0. Its value is
            ' read back as id_equipoDes in f_dtt_equiposParaAfiliar.
            If equipoFila.a_int_id_equipo > 0 Then
                CType(e.Row.FindControl("lbl_idpadre"), Label).Visible = True
                controlBusAvanz.a_str_filtros = " id not in(" + CType(e.Row.FindControl("lbl_idequipo"), Label).Text + ") and  (id in (select id_equipo from equ_detallealquiler where [id_documento.alquiler]=" & alquiler.a_int_id & ") )"
                controlBusAvanz.a_bln_obligatorio = True
                controlBusAvanz.ValorSeleccionado = 0
                controlBusAvanz.Visible = True

            Else
                CType(e.Row.FindControl("lbl_idpadre"), Label).Visible = False
                controlBusAvanz.a_bln_obligatorio = False
                controlBusAvanz.Visible = False
                controlBusAvanz.ValorSeleccionado = 0
            End If

            ' The hour-meter box is shown only when the equipment's catalog model manages an hour
            ' meter, and it then starts at the current reading. The caption takes the same
            ' visibility as the box.
            txt_valorUnitarioTarifas.Visible = New cat_catalogo_equipo(equipoFila.a_int_id_catalogo_equipo, -1).a_bol_manejaHorometro

            If txt_valorUnitarioTarifas.Visible Then
                txt_valorUnitarioTarifas.Text = equipoFila.a_dbl_horometroActual
            End If

            CType(e.Row.FindControl("lbl_horometro"), Label).Visible = txt_valorUnitarioTarifas.Visible
            ' The parent selector is bound only after its filter, required flag and visibility
            ' were set above.
            controlBusAvanz.s_enlazar()

            ' selecciono la sucursal del equipo sucursal destino o del lugar de trago
            controlBusAvanz = CType(e.Row.FindControl("bus_sucursal"), busquedaAvanzada)
            ' The branch selector is set up again with the same client filter and first-branch
            ' default used at the top of this row.
            controlBusAvanz.a_str_filtros = "id_tercero=" & alquiler.a_int_id_tercero_cliente
            controlBusAvanz.a_bln_obligatorio = True
            controlBusAvanz.ValorSeleccionado = CInt(dtt_sucursal.Rows(0)("id"))
            controlBusAvanz.s_enlazar()

            ' Moving components starts ticked. The box is shown only when the component query for
            ' this equipment returns at least one id other than the equipment's own. For example,
            ' ids 40 and 41 for equipment 40 give one match, so the box shows.
            CType(e.Row.FindControl("chk_movercomponentes"), CheckBox).Checked = True
            CType(e.Row.FindControl("chk_movercomponentes"), CheckBox).Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "moverComponetesalquiler")

            CType(e.Row.FindControl("chk_movercomponentes"), CheckBox).Visible = samm_logica.Equipo.f_dtt_componentesEquipos(equipoFila.a_int_id, 1, "id,id_equipo").Select("id <> " & equipoFila.a_int_id).Length > 0


            ' The extender's valid characters are set to the current culture's currency decimal
            ' separator.
            ftb_valorUnitarioTarifas.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

            'Si existe una coma en las propiedades culturales del usuario se establece una mascara de numeros que solo permita digiar 
            'decimales y enteros positivos, y se ignoran los restantes caracteres
            If ftb_valorUnitarioTarifas.ValidChars = "," Then

                txt_valorUnitarioTarifas.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            End If

        End If

    End Sub

    ''***************************************************************************************
    'Nombre:bti_guardar_Click
    'Fecha de Modificación: 
    '***************************************************************************************
    Protected Sub bti_guardar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        ' An OT id of 0 makes f_str_guardar create or reuse OTs per equipment. -1 makes it write 0
        ' into every row's ot column instead.
        Dim int_idot As Integer = 0 'variable que almacena el id de la ot que cra el componente y es usada cada ves que se realice una trazabilidad
        Dim alquiler As doc_documento_alquiler
        Dim dtt_dataSource As New DataTable
        Dim str_mensaje As String
        lbl_mensaje.Text = ""
        ' Loaded fresh on each click and passed ByRef to f_str_guardar.
        alquiler = New doc_documento_alquiler(a_int_idRegistro, web.f_int_usuarioActual)
        If rbl_crearOT.SelectedValue = enu_RBL_crearOT.crearOT Then
            int_idot = 0
        Else
            int_idot = -1
        End If
        str_mensaje = ""


        ' Reads the ticked rows into a table holding id_equipo, rates, branch, dates and flags. As
        ' a side effect, a_dtt_EquiposPreseleccionados is replaced with the unticked rows.
        dtt_dataSource = f_dtt_equiposParaAfiliar()

        If dtt_dataSource.Rows.Count > 0 Then

            ' The company value passed here is web.f_str_empresaActual("equ_alquiler"), which
            ' f_str_guardar uses for its queries. An empty string back means every step succeeded.
            str_mensaje = f_str_guardar(dtt_dataSource, alquiler, int_idot, web.f_int_usuarioActual, _
                                        web.f_str_empresaActual("equ_alquiler"), web.f_str_licencia(True))

        Else
            ' With no ticked row, only the alq_noSeleccion message is set and nothing is saved.
            str_mensaje = str_mensaje + web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "alq_noSeleccion")

        End If

        ' On success the parent is told through OnAceptar with command "Afiliar".
        ' s_eliminarAlquilados then refreshes the affiliated grid and rebinds the candidates left
        ' unticked, and the equipment search and the delivery date are cleared and hidden. Any
        ' returned text is shown as the error instead.
        If str_mensaje = "" Then

            lbl_mensaje.Text = ""
            MyBase.OnAceptar(New CommandEventArgs("Afiliar", True))
            s_eliminarAlquilados()
            bus_equipo.s_limpiar()
            lbl_fechaEntrega.Visible = False
            fec_fechaEntrega.Visible = False
            fec_fechaEntrega.FechaSeleccionada = Nothing

        Else
            lbl_mensaje.Text = str_mensaje
            lbl_mensaje.Visible = True

        End If

    End Sub

    ''***************************************************************************************
    'Nombre: bus_modelo_seleccionar
    'Fecha de Modificación: 25/02/2014
    '***************************************************************************************
    'Descripción: Evento que carga los equipos a partir de su modelo
    '***************************************************************************************
    Protected Sub bus_modelo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_sucursal.seleccionar, bus_modelo.seleccionar

        ' Handles selection in both the branch search and the model search, building the
        ' equipment-search filter in three cases. A branch, with optional models, gives active
        ' equipment of that branch. Models alone give active equipment of those catalog models.
        ' Neither clears the search and resets the branch search to branches flagged
        ' paraAlquiler=1.
        If bus_sucursal.ValorSeleccionado > 0 Then


            lbl_equiposSinAlquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_alq")
            Dim str_filtro As String = String.Empty

            bus_equipo.a_bol_deshabilitar = False
            str_filtro = " equ_estadoEquipo_activo=1 and [id_sucursal]=" & bus_sucursal.ValorSeleccionado

            ' This bind still uses the filter set earlier; the search is bound again at the end
            ' with the filter built here.
            bus_equipo.s_enlazar()
            lbl_equiposSinAlquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_alq")

            ' The string comparison is true for any non-empty model value.
            If CStr(bus_modelo.ValorSeleccionado) > "" Then
                str_filtro = str_filtro & " and [id_catalogo.equipo] in(" & f_str_listaEnteros(bus_modelo.ValorSeleccionado) & ")"
                bus_equipo.a_str_filtros = str_filtro
            Else

                bus_equipo.a_str_filtros = str_filtro

            End If
        ElseIf bus_modelo.ValorSeleccionado <> "" Then
            ' Model ids pass through f_str_listaEnteros, so a value "3,x,4" yields "in (3,4)".
            bus_equipo.a_str_filtros = " equ_estadoEquipo_activo=1 and [id_catalogo.equipo] in (" & f_str_listaEnteros(bus_modelo.ValorSeleccionado) & ")"

        Else
            bus_equipo.s_limpiar()
            bus_equipo.a_str_filtros = " equ_estadoEquipo_activo=1 "
            bus_sucursal.a_str_filtros = "paraAlquiler=1"


        End If
        ' Both paths end here: the equipment search is rebound with its new filter, and the grid
        ' is reloaded through f_str_filtro, which reads the three searches directly.
        bus_equipo.s_enlazar()
        s_cargarEquiposinafiliar()


    End Sub
    ''***************************************************************************************
    'Nombre: bus_equipo_seleccionar
    'Fecha de Modificación: 21/03/2014
    '***************************************************************************************
    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        ' Picking equipment reloads the candidate grid, since f_str_filtro also restricts to the
        ' chosen equipment ids.
        s_cargarEquiposinafiliar()
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The rate table is created only on the first request; on postbacks it comes back from
        ' ViewState.
        If Not IsPostBack Then
            a_dtt_tarifasEquipos = New DataTable
        End If

        ' Columns are added only when the table has none, so a table restored with its columns
        ' does not get duplicate names, which DataTable would reject.
        If a_dtt_tarifasEquipos.Columns.Count = 0 Then
            a_dtt_tarifasEquipos.Columns.Add("id_equipo")
            a_dtt_tarifasEquipos.Columns.Add("id")
            a_dtt_tarifasEquipos.Columns.Add("itemdocumento")
            a_dtt_tarifasEquipos.Columns.Add("valorunitarioplaneado")
            a_dtt_tarifasEquipos.Columns.Add("idtipotarifa")
            a_dtt_tarifasEquipos.Columns.Add("tipotarifa")
            a_dtt_tarifasEquipos.Columns.Add("horasincluida")

        End If


        ' When no record id is set yet, the id comes from the "alq" query-string value. That value
        ' must be present, since ToString is called on it.
        If a_int_idRegistro = 0 Then
            s_establecerParametro(CType(Me.Request.QueryString.Item("alq"), String).ToString)

        End If

    End Sub


    ''***************************************************************************************
    'Nombre: rbl_crearOT_SelectedIndexChanged
    'Fecha de Modificación: 
    '***************************************************************************************
    Protected Sub rbl_crearOT_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_crearOT.SelectedIndexChanged
        ' Creating OTs lets the user choose the affiliation option. The other choice forces
        ' opcion2 and locks the dropdown, so saving then goes through the branch check, rate check
        ' and afiliar path.
        If rbl_crearOT.SelectedValue = enu_RBL_crearOT.crearOT Then
            drp_opcionafiliacion.Enabled = True
        Else

            drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion2
            drp_opcionafiliacion.Enabled = False

        End If
    End Sub
    ''******************************************************************************
    '' Nombre:          s_tarifasEliminar
    '' Fecha de Modificación: 24/03/2014
    '' Descripción: Funcionalidad que se ejecuta en el manager del datasource, esta se ejecuta para poder eliminar cuando cruga un alquiler 
    ''  
    '' Modificado: 1- 24/03/2014
    ''******************************************************************************
    Public Sub s_tarifasEliminar(ByVal sender As Object, ByVal e As GridViewDeleteEventArgs)

        ' Handles a row delete in a nested rate grid. The equipment id comes from the outer grid
        ' row (the nested grid's NamingContainer), and the item id comes from the deleted row.
        ' Select(...)(0) requires a matching pair in the table.
        a_dtt_tarifasEquipos.Rows.Remove(a_dtt_tarifasEquipos.Select("id_equipo='" & CType(CType(sender, GridView).NamingContainer.FindControl("lbl_idEquipo"), Label).Text & "' and id='" & CType(CType(sender, GridView).Rows(e.RowIndex).FindControl("lbl_id"), Label).Text & "'")(0))
        ' The nested grid is rebound with only that equipment's remaining rates; the filter stays
        ' on the shared DefaultView afterwards.
        a_dtt_tarifasEquipos.DefaultView.RowFilter = "id_equipo='" & CType(CType(sender, GridView).NamingContainer.FindControl("lbl_idEquipo"), Label).Text & "'"
        CType(sender, GridView).DataSource = a_dtt_tarifasEquipos.DefaultView.ToTable
        CType(sender, GridView).DataBind()
    End Sub

    ''***************************************************************************************
    'Nombre: drp_opcionafiliacion_SelectedIndexChanged
    'Fecha de Modificación: 
    '***************************************************************************************
    Protected Sub drp_opcionafiliacion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drp_opcionafiliacion.SelectedIndexChanged
        ' Changing the option reloads the candidates, so row binding shows or hides the rate
        ' controls for the new option. The save-button confirmation is then refreshed.
        s_cargarEquiposinafiliar()
        s_validarconfiguracion()
    End Sub
    ''******************************************************************************************
    ''Nombre:s_establecerParametro
    ''fecha de modificiación: 24/03/2014
    ''descripcion: función que establece la consulta del alquiler (a_int_idRegistro) y se sobrescribe la funcionalidad de la base
    ''parámetros:p_str que trae el id del alquiler
    ''*******************************************************************************************
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' The base class receives the value first. The string is then converted to the integer
        ' record id, and a non-numeric value fails there.
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = p_str
        ' For an id above zero, the alquiler is loaded once and the steps run in this order:
        ' initialize controls and the candidate table, bind the affiliated equipment and its
        ' rates, store the item list, set the save confirmation. An id of 0 or below changes
        ' nothing.
        If a_int_idRegistro > 0 Then
            Dim alquiler As New doc_documento_alquiler(a_int_idRegistro, web.f_int_usuarioActual)
            s_inicializarControles(alquiler)
            s_cargarEquiposAlquiler(alquiler)
            s_cargarItemsAlquiler(alquiler)
            s_validarconfiguracion()


        End If

    End Sub
    ''******************************************************************************************
    'Nombre:s_cargarEquiposAlquiler
    'fecha de modificiación:  24/03/2014
    'descripción: Funcion que carga los equipos de un alquier ya creado
    'Modificado: 26/03/2014 consulta para que solo los equipos amarrados al docuemto alquiler con el ultimo estado de alquilado(equipo_ot)
    '******************************************************************************************

    Private Sub s_cargarEquiposAlquiler(ByVal p_alquiler As doc_documento_alquiler)

        Dim dtt_equiposAlquiler As DataTable
        Dim dtt_tarifasEquipoAlquiler As DataTable
        Dim dgr_equipo As GridViewRow
        Dim dgf_datafield As DataControlField

        ' Lists active detail rows of this alquiler in state equipo_ot with id_catalogo 0. It
        ' keeps only equipment whose number of active trazabilidad rows for this alquiler is odd
        ' (count%2=1): 1 or 3 records keep the equipment, 2 drop it.
        dtt_equiposAlquiler = equ_detalleAlquiler.f_dttequ_detalleAlquileres("active=1 and estadoalquiler in(" & enu_estadoEquipo_alq.equipo_ot & _
                                                                             ") and [id_documento.alquiler]=" & p_alquiler.a_int_id & _
                                                                             "and id_catalogo=0 and id_equipo " & _
                                                                             " in (select [id_equipo] from equ_trazabilidad where active=1 and [id_documento.alquiler] >0 " & _
                                                                             " and [id_documento.alquiler]=" & p_alquiler.a_int_id & _
                                                                             " group by [id_documento.alquiler],id_equipo  having count([id_documento.alquiler])%2=1) ",
                                                                              "", "", web.f_str_empresaActual)

        ' When no row matches, nothing is rebound and the grid keeps what it showed before.
        If dtt_equiposAlquiler.Rows.Count > 0 Then
            grv_equipos.DataSource = dtt_equiposAlquiler
            grv_equipos.DataBind()
            For Each dgr_equipo In grv_equipos.Rows
                ' Each row's lbl_idEquipo value is used as id_detalleAlquiler to fetch that row's
                ' rates, with planned unit value, rate type and included hours.
                dtt_tarifasEquipoAlquiler = alq_tarifa.f_dttalq_tarifas("id_detalleAlquiler= " & CType(dgr_equipo.FindControl("lbl_idEquipo"), Label).Text, "",
                                                                        "tarifa,doc_itemDocumento_valorUnitarioPlaneado,alq_tipotarifa_tipotarifa,horasincluidas", web.f_str_empresaActual)
                If dtt_tarifasEquipoAlquiler.Rows.Count > 0 Then
                    For Each dgf_datafield In CType(dgr_equipo.FindControl("grv_tarifas"), GridView).Columns

                        ' A header holding a comma is read as "resource file,key" and replaced by
                        ' the translated text.
                        If dgf_datafield.HeaderText.Contains(",") Then
                            dgf_datafield.HeaderText = web.f_str_textoDesdeArchivoRecurso(dgf_datafield.HeaderText.Split(",")(0), dgf_datafield.HeaderText.Split(",")(1))
                        End If
                    Next

                    CType(dgr_equipo.FindControl("grv_tarifas"), GridView).DataSource = dtt_tarifasEquipoAlquiler
                    CType(dgr_equipo.FindControl("grv_tarifas"), GridView).DataBind()


                End If
            Next
            ' The affiliated-equipment panel starts hidden. The link built in
            ' s_inicializarControles passes this div's client id to visualizar on click.
            div_equipos.Attributes("style") = "display:none;overflow:auto; width: 1000px; white-space: nowrap  "

        End If
    End Sub
    ''******************************************************************************************
    'Nombre:s_cargarItemsAlquiler
    'fecha de modificiación:  24/03/2014
    'descripcion: carga los items(tarifas) del alquiler 
    ''******************************************************************************************
    Private Sub s_cargarItemsAlquiler(ByVal p_alquiler As doc_documento_alquiler)
        Dim dtt_items As New DataTable
        ' Only items whose catalog is an active [cat_catalogo.otro] entry with periodoalquiler
        ' above zero are kept.
        dtt_items = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & p_alquiler.a_int_id & " and id_catalogo in(select id from [cat_catalogo.otro] where active=1 and periodoalquiler>0)", "", "id,itemdocumento,id_catalogo,cat_catalogo_id_subtipoCatalogo as id_subtipoCatalogo,id_itemdocumento_superior", web.f_str_empresaActual)
        If dtt_items.Rows.Count > 0 Then
            ' The id_catalogo column of those items is joined with commas by
            ' Miscelanea.f_str_campoToComas.
            a_str_temparioTarifas = Miscelanea.f_str_campoToComas(dtt_items, "id_catalogo", ",")
        End If
    End Sub




    ''******************************************************************************************
    'Nombre:s_agregarNuevaFilaEquipo
    'fecha de modificiación:  24/03/2014
    'descripcion:agrega una nueva fila para el equipo
    '******************************************************************************************

    Private Sub s_agregarNuevaFilaEquipo(ByRef p_dtt_equipos As DataTable, ByRef p_dtt_source As DataTable, ByRef p_dtr As DataRow, ByRef p_dtr_new As DataRow)
        ' Copies every column of p_dtt_equipos by name from p_dtr into a new row of p_dtt_source,
        ' so p_dtt_source must have each of those columns. The row is appended and also handed
        ' back through the ByRef p_dtr_new.
        Dim dtc_column As DataColumn
        p_dtr_new = p_dtt_source.NewRow
        For Each dtc_column In p_dtt_equipos.Columns
            p_dtr_new.Item(dtc_column.ColumnName) = p_dtr.Item(dtc_column.ColumnName)
        Next
        p_dtt_source.Rows.Add(p_dtr_new)


    End Sub

    ''******************************************************************************************
    'Nombre:s_agregarNuevaFilaFamilia
    'fecha de modificiación:  24/03/2014
    'descripcion: agrega una nueva fila de una familia 
    '******************************************************************************************
    Private Sub s_agregarNuevaFilaFamilia(ByRef p_dtt_source As DataTable, ByRef p_dtr_new As DataRow, ByVal p_familia As Integer, ByRef p_alquiler As doc_documento_alquiler, ByVal p_int_idUsuario As Integer)
        'CREACION FILA FAMILIA

        p_dtr_new = p_dtt_source.NewRow
        ' Builds a grouping row rather than an equipment row. equipo holds the family name,
        ' esFamilia is True, esModelo and mHorometro are False, fecha is the alquiler date, and
        ' id_equipo carries the family id. p_dtt_source must have these six columns.
        p_dtr_new.Item("equipo") = New gen_familia(p_familia, p_int_idUsuario).a_str_familia
        p_dtr_new.Item("esFamilia") = True
        p_dtr_new.Item("esModelo") = False
        p_dtr_new.Item("fecha") = p_alquiler.a_dat_fecha_fh
        p_dtr_new.Item("mHorometro") = False
        p_dtr_new.Item("id_equipo") = p_familia
        p_dtt_source.Rows.Add(p_dtr_new)

    End Sub


    ''******************************************************************************************
    ''Nombre:s_seleccionartipotarifa
    ''fecha de modificiación: 24/03/2014
    ''descripcion: Se valida que si el tipo de una tarifa es meses y el modelo del equipo maneja horometro se permita ingresar las horas incluidas
    '' Modificado: 1- 24/03/2014
    ''*******************************************************************************************

    Public Sub s_seleccionartipotarifa(ByVal p_obj_sender As Object, ByVal p_obj_arg As System.EventArgs)
        ' The sender is the rate-type search inside a grid row, and its NamingContainer is that
        ' row, which supplies the equipment id and the hours controls.
        Dim controlBusqueda As controles_busquedaAvanzada = CType(p_obj_sender, controles_busquedaAvanzada)
        Dim grd_nc As GridViewRow = CType(controlBusqueda.NamingContainer, GridViewRow)

        Dim equipoSeleccionado As New equ_equipo(CInt(CType(grd_nc.FindControl("lbl_idequipo"), Label).Text), -1)
        ' Hours are offered only when the type is Meses and the equipment's catalog manages an
        ' hour meter. Otherwise the box is hidden and reset to 0.
        If controlBusqueda.ValorSeleccionado = enu_tipoTarifa.Meses And New cat_catalogo_equipo(equipoSeleccionado.a_int_id_catalogo_equipo, -1).a_bol_manejaHorometro Then
            CType(grd_nc.FindControl("txt_horas"), TextBox).Visible = True
            CType(grd_nc.FindControl("lbl_horas"), Label).Visible = True

        Else
            CType(grd_nc.FindControl("lbl_horas"), Label).Visible = False
            CType(grd_nc.FindControl("txt_horas"), TextBox).Visible = False
            CType(grd_nc.FindControl("txt_horas"), TextBox).Text = 0

        End If
    End Sub

    ''******************************************************************************************
    ''Nombre:s_seleccionartarifa
    ''fecha de modificiación:  24/03/2014
    '' Descripción: Funcionalidad que se ejecuta en el manager del datasource, esta se ejecuta para ajustar las tarifas cuando se aplican filtros.
    ''Modificado: 1- 26/03/2014 : adiciona la clase a_dtt_tarifasEquipos en el cual se registra el valor unitario y las horas incluidas 
    '' por tipo de tarifa. 
    ''
    ''******************************************************************************************
    Public Sub s_seleccionartarifa(ByVal p_obj_sender As Object, ByVal p_obj_arg As System.EventArgs)
        Dim int_idEquipo As Integer
        Dim grv_tarifas As GridView
        Dim gvr_nc As GridViewRow
    
        Dim bus_tipoTarifa As busquedaAvanzada

        Dim itemDocumento As doc_itemDocumento
        Dim tarifa As cat_catalogo_otro
        Dim txt_horas As TextBox
        ' The message is cleared first, so the visibility set at the end reflects only this call.
        lbl_mensaje.Text = ""

        ' The sender is the rate search in a grid row. That row supplies the equipment id and its
        ' nested grv_tarifas.
        gvr_nc = CType(CType(p_obj_sender, controles_busquedaAvanzada).NamingContainer, GridViewRow)
        int_idEquipo = CInt(CType(gvr_nc.FindControl("lbl_idEquipo"), Label).Text)
        grv_tarifas = CType(gvr_nc.FindControl("grv_tarifas"), GridView)

        ' The equipment's catalog model, used below to decide whether included hours are stored.
        Dim modeloEquipo As New cat_catalogo_equipo(New equ_equipo(int_idEquipo, -1).a_int_id_catalogo_equipo, -1)
        ' Rate changes are recorded only for opcion2 and opcion3. For any other option the nested
        ' grid is just rebound from the existing table.
        If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion3 Then

            txt_horas = CType(gvr_nc.FindControl("txt_horas"), TextBox)
  
            bus_tipoTarifa = CType(gvr_nc.FindControl("bus_tipotarifa"), busquedaAvanzada)
            ' The rate search's selected value is a doc_itemDocumento id; that item's catalog
            ' entry supplies periodoAlquiler.
            itemDocumento = New doc_itemDocumento(CType(p_obj_sender, controles_busquedaAvanzada).ValorSeleccionado, -1)
            tarifa = New cat_catalogo_otro(itemDocumento.a_int_id_catalogo, -1)
            'Modifica las cabeceras de las columnas del grid grv_tarifas para mostrarlas traducidas.
            For Each gdc_datafield As DataControlField In grv_tarifas.Columns

                If gdc_datafield.HeaderText.Contains(",") Then
                    gdc_datafield.HeaderText = web.f_str_textoDesdeArchivoRecurso(gdc_datafield.HeaderText.Split(",")(0), gdc_datafield.HeaderText.Split(",")(1))
                End If
            Next
            ' Both a rate and a rate type must be chosen. Otherwise only the seleccionTipoTarifas
            ' message is set and the table is left unchanged.
            If CType(p_obj_sender, controles_busquedaAvanzada).ValorSeleccionado > 0 And bus_tipoTarifa.ValorSeleccionado > 0 Then
                ' The table keeps one row per (equipment, item) pair. An existing pair has its
                ' item text and type updated in place, and valorunitarioplaneado keeps the value
                ' set when the pair was first added. A new pair gets a row appended with every
                ' field, including the item's planned unit value.
                If a_dtt_tarifasEquipos.Select("id_equipo='" & int_idEquipo & "' and id= '" & CType(p_obj_sender, controles_busquedaAvanzada).ValorSeleccionado & "'").Length > 0 Then
                    a_dtt_tarifasEquipos.Select("id_equipo='" & int_idEquipo & "' and id= '" & CType(p_obj_sender, controles_busquedaAvanzada).ValorSeleccionado & "'")(0).Item("id_equipo") = int_idEquipo
                    a_dtt_tarifasEquipos.Select("id_equipo='" & int_idEquipo & "' and id= '" & CType(p_obj_sender, controles_busquedaAvanzada).ValorSeleccionado & "'")(0).Item("id") = itemDocumento.a_int_id
                    a_dtt_tarifasEquipos.Select("id_equipo='" & int_idEquipo & "' and id= '" & CType(p_obj_sender, controles_busquedaAvanzada).ValorSeleccionado & "'")(0).Item("itemdocumento") = itemDocumento.a_str_itemDocumento
                    a_dtt_tarifasEquipos.Select("id_equipo='" & int_idEquipo & "' and id= '" & CType(p_obj_sender, controles_busquedaAvanzada).ValorSeleccionado & "'")(0).Item("idtipotarifa") = bus_tipoTarifa.ValorSeleccionado
                    a_dtt_tarifasEquipos.Select("id_equipo='" & int_idEquipo & "' and id= '" & CType(p_obj_sender, controles_busquedaAvanzada).ValorSeleccionado & "'")(0).Item("tipotarifa") = CType(bus_tipoTarifa.ValorSeleccionado, enu_tipoTarifa).ToString
                Else
                    a_dtt_tarifasEquipos.Rows.Add(a_dtt_tarifasEquipos.NewRow)
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("id_equipo") = int_idEquipo
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("valorunitarioplaneado") = itemDocumento.a_dbl_valorUnitarioPlaneado
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("id") = itemDocumento.a_int_id
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("itemdocumento") = itemDocumento.a_str_itemDocumento
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("idtipotarifa") = bus_tipoTarifa.ValorSeleccionado
                    a_dtt_tarifasEquipos.Rows(a_dtt_tarifasEquipos.Rows.Count - 1).Item("tipotarifa") = CType(bus_tipoTarifa.ValorSeleccionado, enu_tipoTarifa).ToString
                End If
                ' Included hours are stored only for type Meses, an item with periodoAlquiler 1
                ' and a model with an hour meter, and an empty box stores 0. Every other case
                ' stores 0; for example, Meses with periodoAlquiler 3 gives 0 hours. The Select
                ' finds the row just added or updated because it uses the same pair.
                If bus_tipoTarifa.ValorSeleccionado = enu_tipoTarifa.Meses And tarifa.a_int_periodoAlquiler = 1 And modeloEquipo.a_bol_manejaHorometro Then
                    a_dtt_tarifasEquipos.Select("id_equipo='" & int_idEquipo & "' and id= '" & CType(p_obj_sender, controles_busquedaAvanzada).ValorSeleccionado & "'")(0).Item("horasincluida") = IIf(txt_horas.Text = "", 0, txt_horas.Text)
                Else
                    a_dtt_tarifasEquipos.Select("id_equipo='" & int_idEquipo & "' and id= '" & CType(p_obj_sender, controles_busquedaAvanzada).ValorSeleccionado & "'")(0).Item("horasincluida") = 0
                End If
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "seleccionTipoTarifas")
            End If
        End If

        ' The shared DefaultView is filtered to this equipment before copying, so the nested grid
        ' shows only its rates.
        a_dtt_tarifasEquipos.DefaultView.RowFilter = "id_equipo='" & int_idEquipo & "'"
        grv_tarifas.DataSource = a_dtt_tarifasEquipos.DefaultView.ToTable
        grv_tarifas.DataBind()
        ' The message label is visible only when some text was set.
        lbl_mensaje.Visible = Not (lbl_mensaje.Text = "")
    End Sub
    ''******************************************************************************************
    '' Nombre: s_inicializarControles
    '' Modificado: 08/04/2019 -> Acomodar bloque de codigo que pertenec´ria a s_formatoFilaGrilla 
    'e en la carga inical de la grilla par desplegados de tarifas pero que era usado por s_cargarEquipospreseleccionados

    ' Descripcion: Funcionalidad que inicializa lo controles dinamicos que contienen los equipos seleccionados
    '   Diseno de la grilla donde se cargan los equipos preseleccionados
    '''''
    Private Sub s_inicializarControles(ByRef p_alquiler As doc_documento_alquiler)
        ' Prepares the control for one alquiler. It stores the paraAlquiler branch ids, fills the
        ' OT choice and the affiliation options, resets the candidate table, sets captions, limits
        ' the equipment search to those branches and binds the three searches.
        Dim alquiler As doc_documento
        Dim dtt_sucursales As DataTable
        Dim str_gestionarMisEquipos As String
        Dim str_filtroSucursales As String
        ' The est_askalq general parameter for "alq"; when not empty it must be text CBool
        ' accepts.
        Dim str_equiposAlquilados As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.est_askalq.ToString, "alq", web.f_str_empresaActual)

        dtt_sucursales = ter_sucursal.f_dttter_sucursales("paraAlquiler=1", "", "id", web.f_str_empresaActual)

        alquiler = New doc_documento(p_alquiler.a_int_id_documento, web.f_int_usuarioActual)
        str_filtroSucursales = String.Empty

        ' a_str_sucursales keeps its earlier value when no branch is flagged for alquiler.
        If dtt_sucursales.Rows.Count > 0 Then
            a_str_sucursales = Miscelanea.f_str_campoToComas(dtt_sucursales, "id", ",")
        End If

        ' The list is filled only while empty, so a later call (as from s_aplicarFiltro) keeps the
        ' user's choice; crearOT is the initial selection.
        If rbl_crearOT.Items.Count = 0 Then
            rbl_crearOT.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "crearOtporEquipo"), enu_RBL_crearOT.crearOT))
            rbl_crearOT.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "crearRS"), enu_RBL_crearOT.crearRSD))
            rbl_crearOT.SelectedValue = enu_RBL_crearOT.crearOT
        End If

        ' A fresh empty table replaces any earlier candidate list each time this runs, with the
        ' six columns that s_cargarEquiposinafiliar fills.
        a_dtt_EquiposPreseleccionados = New DataTable
        a_dtt_EquiposPreseleccionados.Columns.Add("id", GetType(Integer))
        a_dtt_EquiposPreseleccionados.Columns.Add("equipo", GetType(String))
        a_dtt_EquiposPreseleccionados.Columns.Add("id_catalogo", GetType(Integer))
        a_dtt_EquiposPreseleccionados.Columns.Add("equipo_serial", GetType(String))

        a_dtt_EquiposPreseleccionados.Columns.Add("estado", GetType(String))
        a_dtt_EquiposPreseleccionados.Columns.Add("ubicacion", GetType(String))

        ' Se cargan los meses del calendario
        str_gestionarMisEquipos = web.f_str_textoDesdeArchivoRecurso("res_campogrilla", "mesCalendario")

        'Carga Encabezados
        lbl_modelo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_equipo_catalogo_equipo")
        lbl_equipos.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo")
        lbl_sucursal.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_sucursal_sucursal")
        lbl_afilacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "afiliacion")

        'agrega las opciones de aflilacion.
        If drp_opcionafiliacion.Items.Count = 0 Then
            drp_opcionafiliacion.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", CType(1, enu_opcionafiliacionALQ).ToString), enu_opcionafiliacionALQ.opcion1))
            drp_opcionafiliacion.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas", CType(2, enu_opcionafiliacionALQ).ToString), enu_opcionafiliacionALQ.opcion2))

        End If

        ' Without any paraAlquiler branch, the alq_sinsucursal message is set, the equipment
        ' search is disabled and the save button is turned off.
        If dtt_sucursales.Rows.Count > 0 Then
            str_filtroSucursales = Miscelanea.f_str_campoToComas(dtt_sucursales, "id", ",")
            CType(bus_equipo, busquedaAvanzada).a_str_filtros = "id_sucursal in(" & str_filtroSucursales & ")"
        Else
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "alq_sinsucursal")
            bus_equipo.a_bol_deshabilitar = True
            bti_guardar.Enabled = False

        End If

        bus_equipo.s_enlazar()
        bus_modelo.s_enlazar()
        ' The branch search always lists only branches flagged for alquiler, whatever filter it
        ' had before.
        bus_sucursal.a_str_filtros = "paraAlquiler=1"
        bus_sucursal.s_enlazar()

        ' An empty parameter leaves the dropdown as it is. A true value preselects opcion2, so
        ' s_validarconfiguracion then adds no confirmation.
        If str_equiposAlquilados <> "" Then
            If CBool(str_equiposAlquilados) Then
                drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion2
            End If
        End If

        'Inicializa Mensajes 
        lbl_equiposSinAlquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_alq")
        ' The affiliated-equipment caption is rendered as a link. Its onclick calls visualizar
        ' with the hidden panel's client id and returns false, so no postback happens.
        lbl_equiposAfiliados.Text = "<a class ='lnk' style='color:#28679d'><b>" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_afiliados") & "</b></a>"
        lbl_equiposAfiliados.Attributes("onclick") = " javascript:visualizar('" & div_equipos.ClientID & "');return false;"

        lbl_fechaEntrega.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "fechaEntrega")



    End Sub

    ''******************************************************************************************
    ''Nombre: f_str_filtro
    ''Modificado: 1- 09/04/2015 : Acomodar bloque en covenciones de desarrollo S.A.M.M.
    '' Descripcion: arma el filtro de equipos segun la sucursal, los modelos y los equipos seleccionados
    ''******************************************************************************************
    Private Function f_str_filtro() As String

        ' Each chosen criterion is added with a leading "*". The first character is then dropped
        ' and the other markers become " and ". For example, branch 5 with models "3,4" gives "*
        ' id_sucursal = 5* [id_catalogo.equipo] in( 3,4)", which turns into " id_sucursal = 5 and
        ' [id_catalogo.equipo] in( 3,4)".
        Dim str_filtros As String = ""

        'Validamos los filtros seleccionados.
        'filtro por sucursal
        If bus_sucursal.ValorSeleccionado > 0 Then
            str_filtros = str_filtros & "* id_sucursal = " & bus_sucursal.ValorSeleccionado
        End If
        If CStr(bus_modelo.ValorSeleccionado) <> "" Then
            str_filtros = str_filtros & "* [id_catalogo.equipo] in( " & f_str_listaEnteros(bus_modelo.ValorSeleccionado) & ")"
        End If
        If CStr(bus_equipo.ValorSeleccionado) <> "" Then
            str_filtros = str_filtros & "* [id] in( " & f_str_listaEnteros(bus_equipo.ValorSeleccionado) & ")"
        End If

        If str_filtros <> String.Empty Then
            str_filtros = str_filtros.Remove(0, 1)
            str_filtros = str_filtros.Replace("*", " and ")
        End If

        ' With no criterion the filter is " 1=0 ", so the query returns no equipment instead of
        ' all of it.
        If str_filtros = String.Empty Then
            str_filtros = " 1=0 "
        End If

        Return str_filtros

    End Function

    ''******************************************************************************************
    ''Nombre: f_str_listaEnteros
    '' Descripcion: deja solo los identificadores numericos de una lista separada por comas
    ''******************************************************************************************
    Private Function f_str_listaEnteros(ByVal p_str_lista As String) As String
        ' Splits on commas, trims spaces and single quotes from each piece, and keeps only the
        ' pieces that parse as Long, re-joined with commas. For example, " 12,'7',abc" gives
        ' "12,7". Nothing, or a list without any number, gives "0", so an IN clause built from it
        ' stays well formed.
        Dim lst_valores As New List(Of String)
        Dim lng_valor As Long

        If p_str_lista Is Nothing Then
            Return "0"
        End If

        For Each str_valor As String In p_str_lista.Split(","c)
            If Long.TryParse(str_valor.Trim(" "c, "'"c), lng_valor) Then
                lst_valores.Add(lng_valor.ToString)
            End If
        Next

        If lst_valores.Count = 0 Then
            Return "0"
        End If

        Return String.Join(",", lst_valores)
    End Function


    ''******************************************************************************************
    ''Nombre: s_cargarEquiposinafiliar
    ''Modificado: 1- 09/04/2015 : Acomodar bloque en covenciones de desarrollo S.A.M.M.
    ''Modificado: 1- 24/03/2014
    ''******************************************************************************************
    Private Sub s_cargarEquiposinafiliar()
        ' Queries equipment with f_str_filtro, adding each equipment's state name as estado and
        ' its active branch name as ubicacion, and binds the result to grv_equiposSinAlquiler.
        ' a_dtt_EquiposPreseleccionados must already exist, since Select is called on it.
        Dim dtr As DataRow
        Dim tabla_equipos As New DataTable
        Dim dtt_seleccionados As New DataTable
        Dim str_sucursales As String = String.Empty
        Dim alquiler As doc_documento_alquiler
        Dim dgf_datafield As DataControlField
        Dim dtt_sucursales As New DataTable
        dtt_sucursales = ter_sucursal.f_dttter_sucursales("paraAlquiler=1", "", "id", web.f_str_empresaActual)
        ' The alquiler is loaded with user -1 to read its suggested delivery date.
        alquiler = New doc_documento_alquiler(a_int_idRegistro, -1)

        tabla_equipos = equ_equipo.f_dttequ_equipos(f_str_filtro(), "", "id ,equipo,[id_catalogo.equipo] as id_catalogo,equipo_serial, (select top 1 estadoequipo from equ_estadoequipo where id= id_estadoequipo) as estado,( select top 1  sucursal from ter_sucursal where active=1 and id=view_equ_equipo.id_sucursal) as ubicacion", web.f_str_empresaActual)

        For Each dtr In tabla_equipos.Rows
            If a_dtt_EquiposPreseleccionados.Select("id=" & dtr("id")).Length = 0 Then
                Dim dat_newrow As DataRow
                dat_newrow = a_dtt_EquiposPreseleccionados.NewRow
                dat_newrow("id") = dtr("id")
                dat_newrow("equipo") = dtr("equipo")
                dat_newrow("id_catalogo") = dtr("id_catalogo")
                dat_newrow("equipo_serial") = dtr("equipo_serial")
                dat_newrow("estado") = dtr("estado")
                dat_newrow("ubicacion") = dtr("ubicacion")
                a_dtt_EquiposPreseleccionados.Rows.Add(dat_newrow)
            End If

        Next

        ' From here the query result is both the grid source and the stored candidate table.
        a_dtt_EquiposPreseleccionados = tabla_equipos
        ' Headers holding a comma are translated from "resource file,key", as in the other grids.
        For Each dgf_datafield In grv_equiposSinAlquiler.Columns
            If dgf_datafield.HeaderText.Contains(",") Then
                dgf_datafield.HeaderText = web.f_str_textoDesdeArchivoRecurso(dgf_datafield.HeaderText.Split(",")(0), dgf_datafield.HeaderText.Split(",")(1))
            End If
        Next
        div_equiposSinAlquiler.Attributes("style") = "overflow:auto; width: 1500px; white-space: nowrap  "
        grv_equiposSinAlquiler.DataSource = a_dtt_EquiposPreseleccionados
        grv_equiposSinAlquiler.DataBind()
        ' With at least one row, the header checkbox calls s_checkTodo with the row count and '1',
        ' and starts unticked. The count is taken after DataBind, so it matches the rows rendered.
        If grv_equiposSinAlquiler.Rows.Count > 0 Then
            CType(grv_equiposSinAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "s_checkTodo(this," & grv_equiposSinAlquiler.Rows.Count & ",'1');"
            CType(grv_equiposSinAlquiler.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
        End If

        lbl_equiposSinAlquiler.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", "equipos_alq")
        'Establecemos el valor del control fecha 
        fec_fechaEntrega.FechaSeleccionada = alquiler.a_dat_fechaSugerida_fh
        ' 1 And a Boolean is an integer And: True (-1) gives 1 and False (0) gives 0. So the date
        ' field and its caption are visible exactly when at least one equipment is listed.
        fec_fechaEntrega.Visible = 1 And a_dtt_EquiposPreseleccionados.Rows.Count > 0
        lbl_fechaEntrega.Visible = 1 And a_dtt_EquiposPreseleccionados.Rows.Count > 0

    End Sub

    ''******************************************************************************************
    'Nombre:f_bol_validarEstadoActualEquipos
    'fecha de modificiación:  24/03/2014
    '******************************************************************************************
    Private Function f_bol_validarEstadoActualEquipos(ByVal p_dtt_equipos As DataTable, _
                                                    ByVal p_int_idUsuarioModifico As Integer, _
                                                    ByVal p_bol_efectuarAlquiler As Boolean, ByVal p_eid As String) As Boolean

        ' When p_bol_efectuarAlquiler is True, each row's id_equipo is loaded, and its branch must
        ' be one of the branches flagged paraAlquiler=1 for company p_eid. The first equipment
        ' outside them returns False. An empty table, or a False flag, returns True with no check.
        ' For example, branches 2 and 5 with equipment in branches 5 and 8 return False at the
        ' second row.
        Dim dtt_sucursales As DataTable

        If p_bol_efectuarAlquiler Then

            Dim dtr_equipos As DataRow
            Dim dtr_sucursales As DataRow
            Dim eqp As equ_equipo

            dtt_sucursales = ter_sucursal.f_dttter_sucursales("paraAlquiler=1", "", "id", p_eid)
            Dim bol_sucursal As Boolean = False
            For Each dtr_equipos In p_dtt_equipos.Rows
                bol_sucursal = False
                eqp = New equ_equipo(CInt(dtr_equipos.Item("id_equipo")), p_int_idUsuarioModifico)
                For Each dtr_sucursales In dtt_sucursales.Rows
                    If eqp.a_int_id_sucursal = dtr_sucursales.Item("id") Then
                        bol_sucursal = True
                        Exit For
                    End If
                Next
                If bol_sucursal = False Then
                    Return False
                End If
            Next
            Return True
        Else
            Return True
        End If
    End Function

    ''******************************************************************************************
    'Nombre:s_aplicarFiltro
    'fecha de modificiación:  24/03/2014
    '******************************************************************************************
    Private Sub s_aplicarFiltro()
        ' Re-runs the whole setup for the current record id, converted to a string. This rebuilds
        ' the candidate table and rebinds both grids, while the lists filled only when empty keep
        ' their selection.
        s_establecerParametro(a_int_idRegistro)
    End Sub

    ''******************************************************************************************
    ''Nombre:s_formatoFilaGrilla
    ''Fecha de modificación: 07/11/2013
    ''descripción: rutina que aplica el formato del peso de caracteres a en las filas que se visualizan en la grilla
    ''Modificado: 1- 09/04/2015 : Acomodar bloque en covenciones de desarrollo S.A.M.M.
    ''******************************************************************************************
    Protected Sub s_formatoFilaGrilla(ByVal p_gvr As GridViewRow)
        ' Shortens five labels of a grid row and keeps the full text in the tooltip. The id,
        ' equipo, familia and modelo labels are cut to 30 characters and the serial to 15; a
        ' 42-character name shows its first 30. All five labels must exist in the row, since Text
        ' is read without a check.
        Dim lbl As Label
        Dim int_pesoCaracteres As Integer = 30
        lbl = CType(p_gvr.FindControl("lbl_idEquipo"), Label)
        If lbl.Text.Length > int_pesoCaracteres Then
            lbl.ToolTip = lbl.Text
            lbl.Text = Left(lbl.Text, int_pesoCaracteres)
        End If
        lbl = CType(p_gvr.FindControl("lbl_equipo"), Label)
        If lbl.Text.Length > int_pesoCaracteres Then
            lbl.ToolTip = lbl.Text
            lbl.Text = Left(lbl.Text, int_pesoCaracteres)
        End If
        lbl = CType(p_gvr.FindControl("lbl_familia"), Label)
        If lbl.Text.Length > int_pesoCaracteres Then
            lbl.ToolTip = lbl.Text
            lbl.Text = Left(lbl.Text, int_pesoCaracteres)
        End If
        lbl = CType(p_gvr.FindControl("lbl_modelo"), Label)
        If lbl.Text.Length > int_pesoCaracteres Then
            lbl.ToolTip = lbl.Text
            lbl.Text = Left(lbl.Text, int_pesoCaracteres)
        End If

        lbl = CType(p_gvr.FindControl("lbl_serial"), Label)
        If lbl.Text.Length > 15 Then
            lbl.ToolTip = lbl.Text
            lbl.Text = Left(lbl.Text, 15)
        End If

    End Sub

    ''******************************************************************************************
    'Nombre:s_eliminarAlquilados
    'fecha de modificiación:  24/03/2014
    ''******************************************************************************************
    Private Sub s_eliminarAlquilados()
        ' Refreshes after a save. The affiliated grid is reloaded from the database, and the
        ' candidate grid is rebound to a_dtt_EquiposPreseleccionados, which
        ' f_dtt_equiposParaAfiliar left holding only the unticked rows, so the saved equipment
        ' drops out.
        Dim alquiler As New doc_documento_alquiler(a_int_idRegistro, CInt(web.f_str_empresaActual))
        s_cargarEquiposAlquiler(alquiler)
        grv_equiposSinAlquiler.DataSource = a_dtt_EquiposPreseleccionados
        grv_equiposSinAlquiler.DataBind()

    End Sub


    ''******************************************************************************************
    'Nombre: f_dtt_equiposParaAfiliar
    'fecha de modificiación:  24/03/2014
    'Descripcion: Funcion que realmente arma un datatable y recarga los equipos sin seleccionas en la grilla de afiliación.
    'Modificado: 1. 09/04/2015 : Acomodar bloque en covenciones de desarrollo S.A.M.M.
    '******************************************************************************************
    Private Function f_dtt_equiposParaAfiliar() As DataTable
        ' Walks grv_equiposSinAlquiler once and splits its rows three ways. Rows whose checkbox
        ' style is "display:none" are skipped. Ticked rows without the "invisible" class become
        ' save rows. Every other row is copied into a new candidate table. The ot and id_ciclo
        ' columns of the returned table stay empty for f_str_guardar to fill.
        Dim chk_seleccionar As CheckBox
        Dim dtr_new As DataRow
        Dim dtr_equipos As DataRow
        Dim dtt_dataSource As New DataTable("alquiler")


        Dim dtt_sucursales As New DataTable
        Dim dtt_equipos As New DataTable

        'se crean las tablas para ser guardadas.
        dtt_dataSource.Columns.Add(New DataColumn("id_equipo", GetType(System.Int32)))
        dtt_dataSource.Columns.Add(New DataColumn("id_itemdocumento", GetType(String)))



        dtt_dataSource.Columns.Add(New DataColumn("id_sucursal", GetType(Integer)))

        dtt_dataSource.Columns.Add(New DataColumn("fechaDespacho", GetType(DateTime)))
        dtt_dataSource.Columns.Add(New DataColumn("horometro", GetType(Double)))
        dtt_dataSource.Columns.Add(New DataColumn("ultimaLectura", GetType(DateTime)))
        dtt_dataSource.Columns.Add(New DataColumn("id_ciclo", GetType(Integer)))

        dtt_dataSource.Columns.Add(New DataColumn("ot", GetType(Integer)))
        dtt_dataSource.Columns.Add(New DataColumn("chkcomp", GetType(Boolean)))
        dtt_dataSource.Columns.Add(New DataColumn("id_equipoDes", GetType(Integer)))

        'creamos la tabla de los equipos
        dtt_equipos = New DataTable
        dtt_equipos.Columns.Add("id", GetType(Integer))
        dtt_equipos.Columns.Add("equipo", GetType(String))
        dtt_equipos.Columns.Add("id_catalogo", GetType(Integer))
        dtt_equipos.Columns.Add("equipo_serial", GetType(String))
        dtt_equipos.Columns.Add("ot", GetType(Integer))
        dtt_equipos.Columns.Add("estado", GetType(String))
        dtt_equipos.Columns.Add("ubicacion", GetType(String))
        dtt_equipos.Columns.Add(New DataColumn("chkcomp", GetType(Boolean)))


        Dim str_sucursales As String = String.Empty
        Dim txt_horometro As TextBox
        Dim gdr_equipo As GridViewRow
        For Each gdr_equipo In grv_equiposSinAlquiler.Rows

            chk_seleccionar = CType(gdr_equipo.FindControl("chb_seleccionar"), CheckBox)

            ' A new row is made for every grid row but added to the table only when that row is
            ' selected.
            dtr_new = dtt_dataSource.NewRow

            If chk_seleccionar.Attributes().Item("style") <> "display:none" Then
                If chk_seleccionar.Checked And chk_seleccionar.CssClass <> "invisible" Then


                    ' agrega informacion a la tabla del alquiler.
                    dtr_new.Item("id_equipo") = CInt(CType(gdr_equipo.FindControl("lbl_idEquipo"), Label).Text)


                    txt_horometro = CType(gdr_equipo.FindControl("txt_horometro"), TextBox)
                    dtr_new.Item("id_itemdocumento") = ""
                    ' Each rate picked for this equipment adds "-id|idtipotarifa|horasincluida",
                    ' and the leading dash is removed after the loop. For example, rates (10, type
                    ' 2, 0 hours) and (11, type 3, 160 hours) give "10|2|0-11|3|160". No rate
                    ' leaves an empty string.
                    For Each dtr_equipos In a_dtt_tarifasEquipos.Select("id_equipo='" & dtr_new.Item("id_equipo") & "'")
                        dtr_new.Item("id_itemdocumento") = dtr_new.Item("id_itemdocumento") & "-" & dtr_equipos.Item("id") & "|" & dtr_equipos.Item("idtipotarifa") & "|" & dtr_equipos.Item("horasincluida")
                    Next

                    If Not dtr_new.Item("id_itemdocumento") = "" Then
                        dtr_new.Item("id_itemdocumento") = dtr_new.Item("id_itemdocumento").ToString.Remove(0, 1)
                    End If

                    ' An empty hour-meter box is saved as 0. Other text goes through CDbl with the
                    ' current culture, matching the separator the row's filter allows.
                    If txt_horometro.Text = String.Empty Then
                        dtr_new.Item("horometro") = 0
                    Else
                        dtr_new.Item("horometro") = CDbl(txt_horometro.Text)
                    End If

                    ' Branch and parent equipment come from the row's own selectors; the parent is
                    ' 0 when its selector was hidden.
                    dtr_new.Item("id_sucursal") = CType(gdr_equipo.FindControl("bus_sucursal"), busquedaAvanzada).ValorSeleccionado
                    ' Both the dispatch date and the last-reading date take the single delivery
                    ' date chosen above the grid.
                    dtr_new.Item("fechaDespacho") = fec_fechaEntrega.FechaSeleccionada
                    dtr_new.Item("ultimaLectura") = fec_fechaEntrega.FechaSeleccionada
                    dtr_new.Item("chkcomp") = CType(gdr_equipo.FindControl("chk_movercomponentes"), CheckBox).Checked
                    dtr_new.Item("id_equipoDes") = CType(gdr_equipo.FindControl("bus_padreALQ"), busquedaAvanzada).ValorSeleccionado
                    dtt_dataSource.Rows.Add(dtr_new)

                Else

                    ' Unselected rows are rebuilt from the row's labels; their ot and chkcomp
                    ' columns stay empty.
                    dtr_equipos = dtt_equipos.NewRow
                    dtr_equipos.Item("id") = CInt(CType(gdr_equipo.FindControl("lbl_idEquipo"), Label).Text)
                    dtr_equipos.Item("equipo") = CType(gdr_equipo.FindControl("lbl_Equipo"), Label).Text
                    dtr_equipos.Item("id_catalogo") = CType(gdr_equipo.FindControl("lbl_idCatalogo"), Label).Text
                    dtr_equipos.Item("equipo_serial") = CType(gdr_equipo.FindControl("lbl_serial"), Label).Text
                    dtr_equipos.Item("estado") = CType(gdr_equipo.FindControl("lbl_estado"), Label).Text
                    dtr_equipos.Item("ubicacion") = CType(gdr_equipo.FindControl("lbl_ubicacion"), Label).Text

                    dtt_equipos.Rows.Add(dtr_equipos)


                End If
            End If
        Next
        ' Replacing the candidate table here is what lets s_eliminarAlquilados show only the
        ' equipment that was not saved.
        a_dtt_EquiposPreseleccionados = dtt_equipos

        Return dtt_dataSource

    End Function

    ''******************************************************************************************
    'Nombre: f_str_guardar
    'Fecha de Modificación: 
    'Parámetros de entrada:
    '     + p_dtt_equipos: Coleccipn de equipos
    '     + p_alquiler: documento de alquiler
    '     + p_int_idOT indicará la creación de la OT en la cual tecnicamente se desharán
    '     + p_int_idUsuario: identificador del usuario
    '     + p_str_eid: identificador de la empresa
    '     + p_str_uid: identificador del usuario
    '******************************************************************************************
    'Descripción: Función principal que gestiona la afiliación a alquiler
    'Modificado:
    ' 1. 05 Abril de 2013
    '    Descripcipn: Se modificaron los parámetros,  ahora recibo el id de la OT creada(int_idOT).
    '******************************************************************************************
    Private Function f_str_guardar(ByVal p_dtt_equipos As DataTable,
                                   ByRef p_alquiler As doc_documento_alquiler,
                                   ByVal p_int_idOT As Integer,
                                   ByVal p_int_idUsuario As Integer,
                                   ByVal p_str_eid As String,
                                   ByVal p_str_uid As String) As String
        ' Runs the save in a fixed order and returns at the first failing check: branch check
        ' (opcion2 and opcion3 only), rate check for any option but opcion1, OT handling, then
        ' afiliar or reserve. Text from later steps is appended to str_mensaje, and an empty
        ' result means success. Rows of p_dtt_equipos are changed in place before they reach
        ' doc_Alquiler.
        Dim doc_ordenTrabajo As doc_documento_ot
        Dim str_mensaje As String = ""
        Dim str_msgTrazabilidad As String = ""
        Dim dtt_cicloHorometro As DataTable
        Dim arl_listaDocumentos As New ArrayList
        Dim dtt_subtipoDoc As DataTable
        Dim dtt_flujoDoc As DataTable
        Dim drw_equipos As DataRow
        Dim dtt_trazabilidad As DataTable
    
        

        ' preguntamos uno por uno en la base de datos los ultimos estados de los equipos alquilados seleccionados.
        If Not f_bol_validarEstadoActualEquipos(p_dtt_equipos, web.f_int_usuarioActual, _
                                                    drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion3, web.f_str_empresaActual("equ_equipo")) Then

            ' Equipment outside the alquiler branches stops the save with the equiposAlquilados
            ' message before anything is written.
            Return web.f_str_textoDesdeArchivoRecurso("res_mensajes", "equiposAlquilados")


        End If
        'valida las tarifas escogidas para cada equipo cuando esta en la opcion de creación de la OT por equipo.

        If (drp_opcionafiliacion.SelectedValue <> enu_opcionafiliacionALQ.opcion1) Then

            ' Rate validation by doc_Alquiler runs for every option except opcion1, and any
            ' message it returns is returned at once.
            str_mensaje = doc_Alquiler.f_str_validaralquileres(p_dtt_equipos, p_alquiler.a_int_id, p_str_eid)

        End If


        If str_mensaje <> String.Empty Then

            Return str_mensaje

        End If
        ' p_int_idOT 0 asks for OT handling. Any other value (the caller passes -1) writes 0 into
        ' every row's ot column.
        If p_int_idOT = 0 Then 'si necesita crear una OT 

            dtt_cicloHorometro = Nothing

            ' verifiicamos si el flujo de documento permite crear ot 

            dtt_subtipoDoc = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipodocumento=" & enu_tipoDocumento.alquiler, "", "", p_str_eid)

            dtt_flujoDoc = New DataTable
            ' OTs are handled only when at least one subtipo exists for the alquiler document
            ' type; otherwise the errorFlujoDocumento message is set.
            If dtt_subtipoDoc.Rows.Count > 0 Then
                dtt_flujoDoc = doc_flujoDocumento.f_dttdoc_flujoDocumentos("id_subtipoDocumento_origen=" & dtt_subtipoDoc.Rows(0)("id") & _
                                                                                          " and doc_subtipodocumento_destino_id_tipodocumento=" & enu_tipoDocumento.Cotizacion, "", "", p_str_eid)

                ' For each equipment, the latest hour-meter cycle (max id) is read, along with its
                ' EquiposAlquilados trazabilidad rows for this alquiler, newest first.
                For Each drw_equipos In p_dtt_equipos.Rows

                    doc_ordenTrabajo = New doc_documento_ot(p_int_idUsuario)

                    'recupera el ultimo ciclo del equipo 
                    dtt_cicloHorometro = equ_cicloHorometro.f_dttequ_cicloHorometros(" id_equipo=" & drw_equipos("id_equipo"), "", " max(id)as 'id'", p_str_eid)

                    'trazabilidad del equipo
                    dtt_trazabilidad = equ_trazabilidad.f_dttequ_trazabilidades("[id_documento.alquiler]=" & p_alquiler.a_int_id &
                                                                                "and id_tipotrazabilidad=" & enu_tipoTrazabilidad.EquiposAlquilados &
                                                                                "  and id_equipo=" & drw_equipos("id_equipo"), " id desc ", "", p_str_eid)


                    'Si no esta amarrado a algun documento en trazabilidad de OT entonces la crea 
                    If dtt_trazabilidad.Rows.Count = 1 Then

                        ' Exactly one such trazabilidad row means its id_documento is reused as
                        ' the equipment's OT. With zero or several rows, a new OT is created
                        ' through doc_Alquiler using the alquiler end date, the motivoAlquiler
                        ' text and the row's branch, and the new OT's id is stored. Creation
                        ' messages are appended rather than returned at once.
                        drw_equipos("ot") = dtt_trazabilidad.Rows(0).Item("id_documento")

                    Else

                        doc_ordenTrabajo = New doc_documento_ot(p_int_idUsuario)
                        str_mensaje = str_mensaje & doc_Alquiler.f_str_crearOT_alquiler(doc_ordenTrabajo, p_alquiler, p_alquiler.a_dat_fechaFin_ff, web.f_str_textoDesdeArchivoRecurso("res_mensajes", "motivoAlquiler"), _
                                              p_str_eid, p_str_uid, drw_equipos("id_equipo"), drw_equipos("id_sucursal"), (drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion2 Or drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion3))
                        drw_equipos("ot") = doc_ordenTrabajo.a_int_id

                    End If
                    dtt_trazabilidad = Nothing

                    ' A max(id) over no rows comes back as DBNull, which has an empty string form.
                    ' In that case id_ciclo is 0; otherwise it is the latest cycle id.
                    If Not dtt_cicloHorometro Is Nothing AndAlso dtt_cicloHorometro.Rows.Count > 0 AndAlso Not dtt_cicloHorometro.Rows(0)("id").ToString = System.DBNull.Value.ToString Then
                        drw_equipos("id_ciclo") = CDbl(dtt_cicloHorometro.Rows(0)("id"))
                    Else
                        drw_equipos("id_ciclo") = 0
                    End If
                Next

            Else

                str_mensaje = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorFlujoDocumento")

            End If

        Else

            For Each drw_equipos In p_dtt_equipos.Rows

                drw_equipos("ot") = 0

            Next
        End If
        'Reserva y afilia los equipo segun la seleccion del usuario.
        If drp_opcionafiliacion.SelectedValue <> enu_opcionafiliacionALQ.opcion1 Then

            ' Every option but opcion1 affiliates the equipment through doc_Alquiler, using the
            ' connection string named by conexion. Only when no message has gathered is the
            ' alquiler moved to the "CUR" state, and only if Documento.f_bln_estadoValido allows
            ' that change. The state change's result then becomes the returned message.
            str_mensaje = str_mensaje & doc_Alquiler.f_afiliarEquipo_alq(p_dtt_equipos, p_alquiler, p_int_idUsuario, p_str_eid, p_str_uid, System.Configuration.ConfigurationManager.ConnectionStrings(New conexion().f_str_cadenaConexion).ConnectionString(), _
                                                                   web.f_str_empresaActual, web.f_int_usuarioActual, web.f_str_licencia(True))

            'Cambia el estado del documento si es pertinente
            If str_mensaje = "" Then
                If Documento.f_bln_estadoValido(p_alquiler.a_int_id, p_alquiler.a_int_id_estadoTipoDocumento, Documento.f_int_estadoDocumento("CUR", enu_tipoDocumento.alquiler, web.f_str_empresaActual), _
                                                web.f_str_empresaActual) Then

                    str_mensaje = New Documento().f_str_cambiarEstadoDocumento(New doc_documento(p_alquiler.a_int_id, web.f_int_usuarioActual), Documento.f_int_estadoDocumento("CUR", enu_tipoDocumento.alquiler, web.f_str_empresaActual), web.f_str_empresaActual, web.f_str_licencia(True), _
                                                                 web.f_int_usuarioActual, web.f_str_empresaActual, web.f_str_empresaActual, _
                                                                 web.f_str_textoDesdeArchivoRecurso("res_mensajes", "equiposAlquilados"), Date.MinValue, True, Nothing, Nothing, Nothing)

                End If
            End If
        Else
            ' opcion1 reserves the equipment through doc_Alquiler instead of affiliating it, and
            ' its message is appended.
            str_mensaje = str_mensaje & doc_Alquiler.f_str_reservarEquipos_alq(p_dtt_equipos, p_alquiler, p_int_idUsuario, p_str_eid, p_str_uid, str_msgTrazabilidad, web.f_str_empresaActual, web.f_int_usuarioActual, web.f_str_licencia(True))

        End If

        Return str_mensaje

    End Function

    '*****************************************************************************
    'Nombre: s_validarconfiguracion
    'Fecha de Modificación: 
    '*****************************************************************************
    'Descripción: si el parámetro est_askalq no está en blanco y su valor es true,
    ' Entonces se debe aplicar un mensaje JS
    '*****************************************************************************
    Private Sub s_validarconfiguracion()
        ' Reads the est_askalq general parameter. When it is set and true and opcion1 is chosen,
        ' the save button gets a confirm dialog that cancels the click if the user declines. In
        ' any other case with the parameter set, that handler is removed. An empty parameter
        ' leaves the button's onclick as it was, and a non-boolean value makes CBool throw.
        Dim str_mensaje As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.est_askalq.ToString, "alq", web.f_str_empresaActual)
        If str_mensaje.Equals("") = False Then
            If drp_opcionafiliacion.SelectedValue = enu_opcionafiliacionALQ.opcion1 And CBool(str_mensaje) = True Then
                CType(bti_guardar, WebControl).Attributes("onclick") = "javascript:if(!confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarreservaalquiler") & "')){return false};"
            Else
                CType(bti_guardar, WebControl).Attributes.Remove("onclick")
            End If
        End If
    End Sub

End Class
