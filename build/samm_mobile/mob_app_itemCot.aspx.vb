Imports System.Data
Imports System.Web.UI.WebControls
Imports samm_web

Partial Public Class mob_app_itemCot : Inherits FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState

#Region "Declaraciones"

    ''' <summary>
    ''' The document id is kept in ViewState so that it survives postbacks. It is set only on the
    ''' first request, from the "doc" query value, and the save and delete handlers read it back. If
    ''' it was never set, CInt of the missing entry gives 0.
    ''' </summary>
    Private Property m_int_idDOC() As Integer
        Get
            Return CInt(ViewState("m_int_idDOC"))
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idDOC") = value
        End Set
    End Property

    ''' <summary>
    ''' View over the raw item rows returned by the data layer. s_estructuraItem keeps changing its
    ''' RowFilter to walk the item tree level by level.
    ''' </summary>
    Private m_dtv_items As DataView
    ''' <summary>
    ''' Flattened display table bound to the grid. Each s_cargarItems call rebuilds it from scratch,
    ''' with every item followed by its children.
    ''' </summary>
    Private m_dtt_items As DataTable

#End Region

#Region "Eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' All setup runs only on the first request. On postbacks the controls keep their state,
        ' and the event handlers rebind the grid themselves.
        If Not Page.IsPostBack Then
            s_inicializarControles()
            ' Without a "doc" query value only the captions are set, and the new-item link stays
            ' hidden.
            If Not Request.QueryString("doc") = "" Then
                ' The query text is converted implicitly to Integer, so a non-numeric value raises
                ' a conversion error here.
                m_int_idDOC = Request.QueryString("doc")

                Dim l_dtr_documento As New capadatos.samm_datos.doc_documento_cotizacion(m_int_idDOC, -1)

                ' The back link uses the id loaded from the quote record, not the raw query value.
                hpl_volver.NavigateUrl = "nuevaCotizacion.aspx?id=" & l_dtr_documento.a_int_id

                lbl_nuevoDOC.Text = l_dtr_documento.a_str_prefijo & " - " & l_dtr_documento.a_int_documento_numero & " v. " & l_dtr_documento.a_int_version
                lbl_cliente.Text = (New capadatos.samm_datos.ter_tercero(l_dtr_documento.a_int_id_tercero_cliente, web.f_int_usuarioActual)).a_str_tercero

                ' If the quote has no items, s_cargarItems redirects to the item entry page and
                ' the response ends, so the steps below run only when at least one item exists.
                s_cargarItems()

                hyp_nuevoItem.NavigateUrl = "nuevoItem.aspx?doc=" & m_int_idDOC
                hyp_imprimir.Visible = True
                hyp_imprimir.NavigateUrl = "../../forms/rep/exportarReporte.aspx?r=4&acep=1&t=doc_documento_cotizacion&key=rfi&id=" & l_dtr_documento.a_int_id & "&exportPDF=1"

                Dim l_obj_permisos As New samm_logica.Seguridad()
                l_obj_permisos.s_setPermisos(web.f_str_rolActual)

                ' The page-level new-item link needs the "insertarCategoria" permission on quote
                ' items. s_controlesEdicion can only narrow this further.
                hyp_nuevoItem.Visible = l_obj_permisos.f_bol_tienePermisoItemDocumento(samm_logica.enu_tipoDocumento.T_COT, "insertarCategoria")

                ' The business layer decides whether this document can still be edited. Passing
                ' False hides the save button, the row delete buttons and the add links.
                s_controlesEdicion(l_dtr_documento, samm_logica.Documento.f_bln_puedeEditar(l_dtr_documento))

            End If
        End If
    End Sub

    ''' <summary>
    ''' Only Page_Load's first request calls this, and it acts on the rows bound at that moment.
    ''' Rows rebound later by the save or delete handlers get their visibility from the template and
    ''' from s_cargarItems.
    ''' </summary>
    Private Sub s_controlesEdicion(ByVal t_obj_doc_documento As capadatos.samm_datos.doc_documento, ByVal p_bol_editar As Boolean)
        btnCrear.Visible = p_bol_editar
        ' And-ing with the current visibility keeps a link hidden by the permission check hidden
        ' even when editing is allowed.
        hyp_nuevoItem.Visible = hyp_nuevoItem.Visible And p_bol_editar

        Dim l_obj_control As System.Web.UI.Control

        ' Every row template must contain controls named imbEliminar and hyp_nuevoItem, because a
        ' missing control would make the Visible assignment fail.
        For Each gvr As GridViewRow In grv_items.Rows
            l_obj_control = gvr.FindControl("imbEliminar")
            l_obj_control.Visible = p_bol_editar

            l_obj_control = gvr.FindControl("hyp_nuevoItem")
            l_obj_control.Visible = l_obj_control.Visible And p_bol_editar
        Next
    End Sub

    Public Sub s_inicializarControles()
        hpl_menu.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        hpl_volver.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")

        hyp_nuevoItem.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_nuevoItem")

        ' The link starts hidden, so only the permission check in Page_Load can show it.
        hyp_nuevoItem.Visible = False

        hyp_imprimir.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_imprimir")

        lbl_total.Text = Resources.res_metadata.doc_documento_total
        lbl_subtotal.Text = Resources.res_metadata.doc_documento_subtotal
        lbl_iva.Text = Resources.res_metadata.doc_documento_iva
    End Sub

    ''' <summary>
    ''' Fetches the items, flattens them into an indented tree and binds the grid. It redirects when
    ''' the grid is empty, then applies the delete and add permissions and shows the stored totals.
    ''' </summary>
    Private Sub s_cargarItems()
        Dim l_dtt_items As DataTable
        Dim l_obj_doc As New capadatos.samm_datos.doc_documento(m_int_idDOC, -1)

        ' For T_REMIN documents, only items whose catalog subtype belongs to a catalog type with
        ' afectaInventario=1 are listed. Other types list every item of the document. Both column
        ' lists alias the fields to item and catalogo so that s_estructuraItem can read them by
        ' those names.
        If l_obj_doc.a_int_id_tipodocumento = samm_logica.enu_tipoDocumento.T_REMIN Then
            l_dtt_items = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("cat_catalogo_id_subtipoCatalogo in (select id from cat_subtipoCatalogo where id_tipoCatalogo in (select id from cat_tipoCatalogo where afectaInventario=1)) and id_documento=" & m_int_idDOC, "", "id,itemDocumento as item,cantidadPlaneado,cat_catalogo_codigoInventario as catalogo,id_bodega,esUrgente,id_incoterm,id_itemdocumento_superior,id_catalogo,id_documento,valorUnitarioPlaneado,porcdto,cat_catalogo_id_subtipoCatalogo as id_subtipoCatalogo", web.f_str_empresaActual("doc_itemdocumento"))
        Else
            l_dtt_items = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & m_int_idDOC, "", "id,itemDocumento as item,cantidadPlaneado,valorUnitarioPlaneado,porcdto,cat_catalogo_codigoInventario as catalogo,id_bodega,esUrgente,id_documento,id_itemdocumento_superior,id_catalogo,cat_catalogo_id_subtipoCatalogo as id_subtipoCatalogo", web.f_str_empresaActual("doc_itemdocumento"))
        End If

        ' Only id_catalogo and esurgente are typed. Quantity, value and discount are stored as
        ' already formatted strings.
        m_dtt_items = New DataTable

        m_dtt_items.Columns.Add("id")
        m_dtt_items.Columns.Add("item")
        m_dtt_items.Columns.Add("item_espacio")
        m_dtt_items.Columns.Add("catalogo")
        m_dtt_items.Columns.Add("cantidad")
        m_dtt_items.Columns.Add("valor")
        m_dtt_items.Columns.Add("descuento")
        m_dtt_items.Columns.Add("id_documento")
        m_dtt_items.Columns.Add("id_itemDoc_sup")

        Dim dcl_catalogo As New DataColumn("id_catalogo", GetType(Integer))
        dcl_catalogo.DefaultValue = 0
        m_dtt_items.Columns.Add(dcl_catalogo)

        Dim dcl_esurgente As New DataColumn("esurgente", GetType(Boolean))
        dcl_esurgente.DefaultValue = False
        m_dtt_items.Columns.Add(dcl_esurgente)

        m_dtv_items = New DataView(l_dtt_items)

        ' Parent id 0 with an empty indent selects the top-level items, whose
        ' id_itemdocumento_superior is 0.
        s_estructuraItem(0, "")

        grv_items.DataSource = m_dtt_items
        grv_items.DataBind()

        ' Response.Redirect ends the current response, so nothing after this runs for an empty
        ' quote.
        If grv_items.Rows.Count = 0 Then
            Response.Redirect("nuevoItem.aspx?doc=" & m_int_idDOC)
        End If

        l_obj_doc = New capadatos.samm_datos.doc_documento(m_int_idDOC, -1)

        Dim l_obj_seguridad As New samm_logica.Seguridad()
        l_obj_seguridad.s_setPermisos(web.f_str_rolActual)

        ' The last grid column is treated as the delete column. Its visibility follows the
        ' "borrarLinea" permission for the document's actual type.
        If l_obj_seguridad.f_bol_tienePermisoItemDocumento(l_obj_doc.a_int_id_tipodocumento, "borrarLinea") Then
            grv_items.Columns(grv_items.Columns.Count - 1).Visible = True
        Else
            grv_items.Columns(grv_items.Columns.Count - 1).Visible = False
        End If

        Dim l_obj_permisos As New samm_logica.Seguridad()
        l_obj_permisos.s_setPermisos(web.f_str_rolActual)

        Dim l_bol_tienePermisoAgregar As Boolean = l_obj_permisos.f_bol_tienePermisoItemDocumento(samm_logica.enu_tipoDocumento.T_COT, "insertarCategoria")
        Dim l_hyp_nuevoItem As HyperLink

        ' Without insert permission every per-row add link is hidden. With it, each link keeps its
        ' template visibility.
        If Not l_bol_tienePermisoAgregar Then
            For Each l_obj_row As GridViewRow In grv_items.Rows
                l_hyp_nuevoItem = l_obj_row.FindControl("hyp_nuevoItem")

                l_hyp_nuevoItem.Visible = False
            Next
        End If

        ' These are the planned totals stored on the document, formatted with the current culture.
        lbl_totales.Text = FormatNumber(l_obj_doc.a_dbl_totalPlaneado)
        lbl_subtotales.Text = FormatNumber(l_obj_doc.a_dbl_subtotalPlaneado)
        lbl_ivas.Text = FormatNumber(l_obj_doc.a_dbl_ivaPlaneado)
    End Sub

    Protected Sub btnCrear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCrear.Click
        ' The grid is rebuilt after saving, so it shows the stored values and the refreshed
        ' totals.
        s_guardarItems(m_int_idDOC)
        s_cargarItems()
    End Sub

    ''' <summary>
    ''' For each grid row, the item is loaded by the id in lbl_id. Its quantity, unit value and
    ''' discount percent are overwritten from the text boxes and saved. The document detail is then
    ''' saved and totalized. CDbl parses with the current culture, the same one FormatNumber used,
    ''' so "1,234.50" in en-US reads back as 1234.5.
    ''' </summary>
    Private Sub s_guardarItems(ByVal p_int_idDOC As Integer)

        Dim l_obj_documento As New capadatos.samm_datos.doc_documento(m_int_idDOC, -1)
        Dim l_obj_tdoc As New capadatos.samm_datos.doc_tipoDocumento(l_obj_documento.a_int_id_tipodocumento, 1)

        Dim l_obj_lbl As Label
        Dim l_txt_dato As TextBox
        Dim l_obj_itemDoc As capadatos.samm_datos.doc_itemDocumento

        For Each l_obj_row As GridViewRow In grv_items.Rows
            l_obj_lbl = l_obj_row.FindControl("lbl_id")
            l_txt_dato = l_obj_row.FindControl("txt_cantidad")

            l_obj_itemDoc = New capadatos.samm_datos.doc_itemDocumento(CInt(l_obj_lbl.Text), web.f_int_usuarioActual)
            ' Empty or non-numeric text makes CDbl throw, and rows saved before that stay saved.
            l_obj_itemDoc.a_dbl_cantidadPlaneado = CDbl(l_txt_dato.Text)

            l_txt_dato = l_obj_row.FindControl("txt_valor")
            l_obj_itemDoc.a_dbl_valorUnitarioPlaneado = CDbl(l_txt_dato.Text)

            l_txt_dato = l_obj_row.FindControl("txt_descuento")
            l_obj_itemDoc.a_dbl_porcdto = CDbl(l_txt_dato.Text)

            samm_logica.Documento.f_str_guardarItemDocumento(l_obj_itemDoc, True, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumwento"), web.f_int_usuarioActual, True, 0, "")
        Next

        samm_logica.Documento.f_str_guardarDetalleDocumento(Nothing, m_int_idDOC, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual, samm_logica.enu_tipoDocumento.T_COT)

        ' Totalizing runs after every line is saved, first with the flag True and then with False.
        samm_logica.Documento.f_str_totalizarDocumento(p_int_idDOC, True, web.f_str_empresaActual("doc_documento"), web.f_int_usuarioActual)
        samm_logica.Documento.f_str_totalizarDocumento(p_int_idDOC, False, web.f_str_empresaActual("doc_documento"), web.f_int_usuarioActual)
    End Sub

    Protected Sub grv_items_RowDeleting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles grv_items.RowDeleting
        ' The item id is taken from the lbl_id label of the row at e.RowIndex, and the grid is
        ' then rebuilt from the database.
        Dim l_obj_lbl As Label = grv_items.Rows(e.RowIndex).FindControl("lbl_id")

        s_eliminarItem(CInt(l_obj_lbl.Text))
        s_cargarItems()
    End Sub

    Private Sub s_eliminarItem(ByVal p_int_idItem As Integer)
        ' Whatever message the business layer returns is shown to the user.
        lbl_mensaje.Text = samm_logica.Documento.f_str_eliminarItemDocumento(New capadatos.samm_datos.doc_itemDocumento(p_int_idItem, web.f_int_usuarioActual), web.f_int_usuarioActual)
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first. For example, top item 10 gets an empty indent, its child 12 gets
    ''' f_str_espacios(3), and 12's child gets that prefix twice. The grid then lists 10, 12, 12's
    ''' child, then the next top-level item.
    ''' </summary>
    Private Sub s_estructuraItem(ByVal p_int_idSuperior As Integer, ByVal p_str_TAB As String)
        m_dtv_items.RowFilter = "id_itemdocumento_superior=" & p_int_idSuperior

        Dim l_obj_doc As New capadatos.samm_datos.doc_documento(m_int_idDOC, web.f_int_usuarioActual)

        Dim l_dtw_itemDoc As DataRow
        ' ToTable copies the filtered rows before recursing. The nested call resets RowFilter on
        ' the shared view, which would change the rows if the view were iterated directly.
        For Each l_obj_dtw As DataRow In m_dtv_items.ToTable.Rows
            l_dtw_itemDoc = m_dtt_items.NewRow
            l_dtw_itemDoc("id") = l_obj_dtw("id")
            ' Column lookups by name ignore case here, so id_itemDocumento_superior and esurgente
            ' find the columns fetched as id_itemdocumento_superior and esUrgente.
            l_dtw_itemDoc("id_itemDoc_sup") = l_obj_dtw("id_itemDocumento_superior")
            l_dtw_itemDoc("item") = l_obj_dtw("item")
            l_dtw_itemDoc("item_espacio") = p_str_TAB
            l_dtw_itemDoc("catalogo") = l_obj_dtw("catalogo")
            l_dtw_itemDoc("id_catalogo") = l_obj_dtw("id_catalogo")
            l_dtw_itemDoc("esurgente") = l_obj_dtw("esurgente")
            l_dtw_itemDoc("id_documento") = l_obj_dtw("id_documento")

            ' Uses the culture's decimal digits. With 2 digits in en-US, 1234.5 becomes
            ' "1,234.50".
            l_dtw_itemDoc("cantidad") = (FormatNumber(l_obj_dtw("cantidadPlaneado"), System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalDigits))
            l_dtw_itemDoc("valor") = (FormatNumber(l_obj_dtw("valorUnitarioPlaneado"), System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalDigits))
            l_dtw_itemDoc("descuento") = (FormatNumber(l_obj_dtw("porcdto"), System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalDigits))

            m_dtt_items.Rows.Add(l_dtw_itemDoc)

            ' Recursion stops at items that have no children.
            s_estructuraItem(CInt(l_dtw_itemDoc("id")), samm_logica.Miscelanea.f_str_espacios(3) & p_str_TAB)
        Next
    End Sub

#End Region

End Class
