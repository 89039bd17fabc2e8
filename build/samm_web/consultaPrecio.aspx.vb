' Shows, for one price list, the list price of each catalog item that matches a search text, and
' can export those results to Excel. The list id comes from the query string on first load or from
' the list selector afterwards, and is kept in ViewState so that postbacks reuse it. The search
' and export handlers turn the text into a comma-separated string of catalog ids. They pass that
' string to f_dtt_RealizarBusqueda, which builds one row per id with the item's base price and its
' price under the selected list. Page_Load hides the export button on every request, and only a
' search that returns rows shows it again.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Partial Class forms_cat_consultaPrecio
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Comma-separated catalog ids from the last search or export in this request; it is not kept
    ''' across postbacks.
    ''' </summary>
    Private a_str_ids_catalogo As String
    Private a_in_id_tipoCatalogo As Integer
    ''' <summary>
    ''' Prefix for the result label; the handlers append the selected list's name to it.
    ''' </summary>
    Public a_str_mensajelabel As String = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "resultadosBusqueda") & " - "
#Region "Propiedades de Paginas"
    ''' <summary>
    ''' Guarda el id de lista de precio a consultar
    ''' </summary>
    Private Property a_int_id_listaPrecio() As Integer
        Get
            Return CInt(ViewState("a_int_id_listaPrecio"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id_listaPrecio") = value
        End Set
    End Property
#End Region

#Region "Eventos de la Pagina"
    Protected Sub Page_Init1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Sets the inherited popup member to this page's popup control during Init, so it is ready
        ' before Load and the event handlers run.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The application version is appended as a query string, so browsers fetch the script
            ' again when the version changes.
            ScriptManager.RegisterClientScriptInclude(Me.Page, GetType(Page), "arbol", "../../js/Interfaz/arbol.js?" & Aplicacion.f_str_version)
            ' The query string value is converted implicitly to Integer when stored.
            a_int_id_listaPrecio = Request.QueryString("id")
            Dim dttlista As DataTable
            dttlista = cat_listaPrecio.f_dttcat_listaPrecios("id=" & a_int_id_listaPrecio, "", "listaprecio", "")
            ' The label is only filled when the id matches a list; otherwise it keeps its markup
            ' text.
            If dttlista.Rows.Count > 0 Then
                lbl_resul.Text = a_str_mensajelabel & dttlista.Rows(0).Item("listaprecio")
            End If
            gri_resultado.Visible = False
            gri_resultado.a_bln_noSeleccionable = False
            gri_resultado.a_bln_paginacionNormal = False
            ' Preselects the list from the query string in the selector before binding it.
            bus_listaPrecios.ValorSeleccionado = a_int_id_listaPrecio
            bus_listaPrecios.s_enlazar()
        End If
        ' Set on every request, not just the first, so the selector always posts back when the
        ' user picks a list.
        bus_listaPrecios.a_bol_postBack = True
        ' Click handlers run after Load, so only bti_aceptar_Click can make the button visible
        ' again within the same request.
        bti_exportar.Visible = False
    End Sub

    Protected Sub bti_exportar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_exportar.Click
        Dim dttcat As DataTable
        ' Matches only on the item name, while the search button also matches the inventory code
        ' and the alternate code.
        dttcat = cat_catalogo.f_dttcat_catalogos("catalogo like '%" & Seguridad.f_str_AsegurarSQL(txt_catalogo.Text, True, enu_tipoConsulta.contiene) & "%'", "", "id", "")
        a_str_ids_catalogo = Miscelanea.f_str_campoToComas(dttcat, "id", ",")
        Dim dtt_resultado As DataTable
        If a_str_ids_catalogo <> "" Then
            dtt_resultado = f_dtt_RealizarBusqueda(a_str_ids_catalogo)
        Else
            dtt_resultado = New DataTable
        End If
        ' An empty DataTable has no columns, so nothing is exported when no ids matched or no list
        ' is selected; a result with columns but no rows is still exported.
        If dtt_resultado.Columns.Count > 0 Then
            web.s_exportarExcel(dtt_resultado, "ListaPrecio", Nothing)
        End If
    End Sub
    Function f_dtt_Exportar(ByVal p_str_catalogos As String) As DataTable
        If a_int_id_listaPrecio <> Nothing Then
            Dim i As Integer
            Dim dtt_ids() As String
            Dim dttListap, dttoriginal, dtt As DataTable
            Dim dtv As DataView
            dtt_ids = Split(p_str_catalogos, ",")
            dtt = New DataTable
            dttListap = cat_listaPrecio.f_dttcat_listaPrecios("id = " & a_int_id_listaPrecio, "", "listaprecio", "")
            dtt.Columns.Add("Referencia")
            dtt.Columns.Add("CodigoAlterno")
            dtt.Columns.Add("Nombre")
            dtt.Columns.Add("PrecioVenta")
            dtt.Columns.Add("Impuesto")
            dtt.Columns.Add("Unidad")
            dtt.Columns.Add("BloquearCostear")
            dtt.Columns.Add("Tipo")
            Dim dtt_catalogo As DataTable
            i = 0
            For Each str_id As String In dtt_ids
                dttoriginal = Catalogo.f_dtt_listasDePrecioXCatalogo(CInt(str_id), Nothing, Nothing)
                dtt_catalogo = cat_catalogo.f_dttcat_catalogos("id=" & str_id, "codigoInventario,catalogo,catalogo_codigo,gen_unidad_unidad ,bloquearCostear, gen_impuesto_valor,cat_subtipocatalogo_subtipocatalogo", "", "")
                dtv = New DataView(dttoriginal)
                dtv.RowFilter = "listaprecio='" & dttListap.Rows(0).Item("listaPrecio") & "'"
                dtt.Rows.Add()
                dtt.Rows(i).Item("Nombre") = dtt_catalogo.Rows(0).Item("catalogo")
                dtt.Rows(i).Item("Referencia") = dtt_catalogo.Rows(0).Item("codigoInventario")
                dtt.Rows(i).Item("PrecioVenta") = dtv.ToTable.Rows(0).Item("precioVenta")
                dtt.Rows(i).Item("Impuesto") = dtt_catalogo.Rows(0).Item("gen_impuesto_valor")
                dtt.Rows(i).Item("Unidad") = dtt_catalogo.Rows(0).Item("gen_unidad_unidad")
                dtt.Rows(i).Item("BloquearCostear") = dtt_catalogo.Rows(0).Item("bloquearCostear")
                dtt.Rows(i).Item("Tipo") = dtt_catalogo.Rows(0).Item("cat_subtipocatalogo_subtipocatalogo")
                dtt.Rows(i).Item("CodigoAlterno") = dtt_catalogo.Rows(0).Item("catalogo_codigo")
                i = i + 1
            Next
            Return dtt
        Else
            Return New DataTable
        End If
    End Function
    Function f_dtt_RealizarBusqueda(ByVal p_str_catalogos As String) As DataTable
        ' Returns a column-less table unless a list is selected (id greater than 0) and at least
        ' one id was given.
        If a_int_id_listaPrecio > 0 And p_str_catalogos <> "" Then
            Dim dttResultado, dtt_tipoCatalogo, dtt_catalogos As DataTable
            Dim i As Integer
            'obtiene la informacion de la lista de precio desde la clase 
            Dim cls_listaPrecios As New cat_listaPrecio(a_int_id_listaPrecio, -1)
            dtt_catalogos = cls_listaPrecios.f_dtt_catalogo_listaPrecios("")
            dtt_tipoCatalogo = cls_listaPrecios.f_dtt_tipoCatalogo_listaPrecios("")
            Dim dtt_ids() As String
            'realiza la busqueda acual con el id de listaprecio
            dtt_ids = Split(p_str_catalogos, ",")
            dttResultado = New DataTable
            ' Fetches every requested item in one query using an IN clause built from the comma
            ' list, then filters this view per id in the loop.
            Dim dtv_catalogos As New DataView(cat_catalogo.f_dttcat_catalogos("id in (" & p_str_catalogos & ")", "id,catalogo_codigo,gen_impuesto_valor,codigoInventario,catalogo,precioventa,cat_subtipocatalogo_id_tipocatalogo", "", ""))
            dttResultado.Columns.Add("id")
            dttResultado.Columns.Add("cat_catalogo_codigoInventario")
            dttResultado.Columns.Add("cat_catalogo_catalogo")
            dttResultado.Columns.Add("cat_catalogo_catalogo_codigo")
            dttResultado.Columns.Add("gen_impuesto_impuesto")
            ' Both price columns are typed Double, so the subtraction below works on numbers and
            ' the grid gets numeric values.
            dttResultado.Columns.Add("cat_catalogo_precioventa", GetType(Double))
            dttResultado.Columns.Add("cat_listaprecio_listaprecio")
            dttResultado.Columns.Add("cat_catalogo_listaprecio_precioventa", GetType(Double))
            dttResultado.Columns.Add("cat_subtipocatalogo_id_tipocatalogo")
            i = 0
            Dim str_id As String
            For Each str_id In dtt_ids
                ' Ids with no matching catalog row add no result row; i only advances when a row
                ' is added, so Rows(i) always points to the newest row.
                dtv_catalogos.RowFilter = "id=" & str_id
                'si existe catalogo añade el resultado sino no
                If dtv_catalogos.Count = 1 Then

                    dttResultado.Rows.Add()
                    dttResultado.Rows(i).Item("cat_catalogo_precioventa") = dtv_catalogos.Item(0).Item("precioVenta")
                    dttResultado.Rows(i).Item("cat_catalogo_catalogo") = dtv_catalogos.Item(0).Item("catalogo")
                    dttResultado.Rows(i).Item("cat_catalogo_catalogo_codigo") = dtv_catalogos.Item(0).Item("catalogo_codigo")
                    dttResultado.Rows(i).Item("cat_catalogo_codigoInventario") = dtv_catalogos.Item(0).Item("codigoInventario")
                    ' Tax is stored as display text, for example 16 becomes "16 %".
                    dttResultado.Rows(i).Item("gen_impuesto_impuesto") = dtv_catalogos.Item(0).Item("gen_impuesto_valor").ToString & " %"
                    dttResultado.Rows(i).Item("cat_listaprecio_listaprecio") = cls_listaPrecios.a_str_listaPrecio
                    ' Price precedence is: an explicit active price for this item in the list,
                    ' then the list's percentage for the item's catalog type, then the list's
                    ' overall discount. If none applies, the list price stays empty. The checks
                    ' require exactly one match, so two active rows for the same item skip the
                    ' explicit price.
                    If dtt_catalogos.Select("active=1 and id_catalogo=" & str_id).Length = 1 Then
                        'busca si hay precio para e catalogo dentro de la lista de precio 
                        dttResultado.Rows(i).Item("cat_catalogo_listaprecio_precioventa") = dtt_catalogos.Select("active=1 and id_catalogo=" & str_id)(0).Item("precioventa")
                    ElseIf dtt_tipoCatalogo.Select("id_tipocatalogo=" & dtv_catalogos.Item(0).Item("cat_subtipocatalogo_id_tipocatalogo")).Length = 1 Then
                        'sino existe precio debe validar con el tipo
                        dttResultado.Rows(i).Item("cat_catalogo_listaprecio_precioventa") = (dtt_tipoCatalogo.Select("id_tipocatalogo=" & dtv_catalogos.Item(0).Item("cat_subtipocatalogo_id_tipocatalogo"))(0).Item("porcentaje") * dtv_catalogos.Item(0).Item("precioVenta")) / 100
                        ' Turns the type percentage into a discounted price. With a base price of
                        ' 200 and a percentage of 15, 15 × 200 / 100 = 30, and 200 − 30 = 170.
                        dttResultado.Rows(i).Item("cat_catalogo_listaprecio_precioventa") = dttResultado.Rows(i).Item("cat_catalogo_precioventa") - dttResultado.Rows(i).Item("cat_catalogo_listaprecio_precioventa")
                    ElseIf cls_listaPrecios.a_dbl_porcentajeDescuento > 0 Then
                        'si no existe debe validar con el descuento de la lista de precio
                        dttResultado.Rows(i).Item("cat_catalogo_listaprecio_precioventa") = (cls_listaPrecios.a_dbl_porcentajeDescuento * dtv_catalogos.Item(0).Item("precioVenta")) / 100
                        ' Same discount arithmetic, using the list's own percentage. With a base
                        ' price of 80 and 10 percent, 80 − 8 = 72.
                        dttResultado.Rows(i).Item("cat_catalogo_listaprecio_precioventa") = dttResultado.Rows(i).Item("cat_catalogo_precioventa") - dttResultado.Rows(i).Item("cat_catalogo_listaprecio_precioventa")
                    End If
                    i = i + 1
                End If

            Next
            Return dttResultado
        Else
            Return New DataTable
        End If
    End Function
    Protected Sub bus_listaPrecios_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_listaPrecios.seleccionar
        ' Ignores selector events that carry no selected value; otherwise it switches the stored
        ' list, and later searches price against the new list.
        If bus_listaPrecios.ValorSeleccionado <> Nothing Then
            a_int_id_listaPrecio = bus_listaPrecios.ValorSeleccionado
            Dim dttlista As DataTable
            dttlista = cat_listaPrecio.f_dttcat_listaPrecios("id = " & a_int_id_listaPrecio, "", "listaprecio", "")
            lbl_resul.Text = a_str_mensajelabel & dttlista.Rows(0).Item("listaprecio")
        End If
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim dttcat, dtt_resultado As DataTable
        ' The cleaned text is used three times in one OR filter, so a match on any of the three
        ' fields counts.
        Dim str_texto As String = Seguridad.f_str_AsegurarSQL(txt_catalogo.Text, True, enu_tipoConsulta.contiene)
        dttcat = cat_catalogo.f_dttcat_catalogos("codigoInventario like '%" & str_texto & "%' or catalogo_codigo like '%" & str_texto & "%' or catalogo like '%" & str_texto & "%'", "", "id", "")
        a_str_ids_catalogo = Miscelanea.f_str_campoToComas(dttcat, "id", ",")
        If a_str_ids_catalogo <> "" Then
            dtt_resultado = f_dtt_RealizarBusqueda(a_str_ids_catalogo)
        Else
            dtt_resultado = New DataTable
        End If
        gri_resultado.a_bln_paginacionNormal = False
        ' The grid is bound read-only, without row selection, and is shown only after a search,
        ' having been hidden on first load.
        gri_resultado.a_bln_noSeleccionable = True
        gri_resultado.a_bln_mostrarSeleccionador = False
        gri_resultado.s_enlazar(dtt_resultado, False)

        gri_resultado.Visible = True
        ' Export is offered only when the search produced at least one row.
        bti_exportar.Visible = dtt_resultado.Rows.Count > 0
    End Sub
#End Region

End Class
