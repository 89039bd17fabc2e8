Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web
Imports System.Data
Imports System.Web.UI.WebControls

Partial Class mob_app_nuevoItem
    Inherits FormularioMobile

#Region "PROPIEDADES"
    ''' <summary>
    ''' Id of the document that receives the new items. It is kept in ViewState so it survives
    ''' postbacks. It is set only on the first load when the "doc" query value is present; if the
    ''' key is absent, CInt of Nothing gives 0.
    ''' </summary>
    Private Property m_int_idDOC() As Integer
        Get
            Return CInt(ViewState("m_int_idDOC"))
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idDOC") = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Everything here runs only on the first request. Postbacks skip it and rely on the state
    ''' already held by the controls. Without a "doc" query value, only the labels are filled and
    ''' the type list stays empty.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack = False Then
            s_inicializarControles()
            If Request.QueryString("doc") <> "" Then
                m_int_idDOC = CInt(Request.QueryString("doc"))
                Dim l_obj_docDoc As New doc_documento_cotizacion(m_int_idDOC, -1)
                s_cargarTipos()
                hpl_volver.NavigateUrl = "nuevaCotizacion.aspx?id=" & l_obj_docDoc.a_int_id
                hyp_cancelar.NavigateUrl = "itemCot.aspx?doc=" & l_obj_docDoc.a_int_id
                ' Items are read only to decide whether the cancel link makes sense: with 0 rows
                ' the link is hidden, with one or more it is shown.
                Dim l_dtt_item As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & m_int_idDOC, "", "id", f_str_empresaActual("doc_itemDocumento"))
                hyp_cancelar.Visible = l_dtt_item.Rows.Count > 0
                lbl_nuevoDOC.Text = l_obj_docDoc.a_str_prefijo & " - " & CStr(l_obj_docDoc.a_int_documento_numero) & " v: " & CStr(l_obj_docDoc.a_int_version)
                Dim m_obj_seguridad As New Seguridad()
                m_obj_seguridad.s_setPermisos(CInt(f_str_rolActual()))
                ' The editing flag from f_bln_puedeEditar shows or hides the add button, the
                ' catalog list and the search button together.
                s_controlesEdicion(l_obj_docDoc, Documento.f_bln_puedeEditar(l_obj_docDoc))
            End If
        End If
    End Sub

#Region "FUNCIONES"

    ''' <summary>
    ''' After binding the company's catalog types, a "-seleccione-" entry with value 0 is appended
    ''' and selected. Because f_str_filtro ignores values that are not above 0, no type condition
    ''' applies until the user picks a real type.
    ''' </summary>
    Private Sub s_cargarTipos()

        With drp_tipo
            .DataSource = cat_tipoCatalogo.f_dttcat_tipoCatalogos("", "", "id,tipoCatalogo", f_str_empresaActual("cat_tipoCatalogo"))
            .DataTextField = "tipoCatalogo"
            .DataValueField = "id"
            .DataBind()
            .Items.Add(New ListItem("-seleccione-", "0"))
            .SelectedValue = "0"

        End With
    End Sub

    Private Sub s_controlesEdicion(ByVal t_obj_doc_documento As doc_documento, ByVal p_bol_editar As Boolean)
        btnAgregar.Visible = p_bol_editar
        drpCatalogo.Visible = p_bol_editar
        btn_buscarCatalogo.Visible = p_bol_editar
    End Sub

    ''' <summary>
    ''' Link and label texts come from resource files, so they follow the resources for the current
    ''' culture.
    ''' </summary>
    Public Sub s_inicializarControles()


        hpl_menu.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        hpl_volver.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        hyp_cancelar.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_cancelar")
        lbl_repuesto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "elemento") & ":"
        lbl_tipo.Text = Resources.res_metadata.cat_tipocatalogo_tipocatalogo
        lbl_categoria.Text = Resources.res_metadata.doc_itemdocumento_itemdocumento

    End Sub

    Protected Sub btn_buscarCatalogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_buscarCatalogo.Click
        s_cargarCatalogos(f_str_filtro)
    End Sub

    ''' <summary>
    ''' The filter starts as "1=1" so every condition can be appended with " and ". For example,
    ''' text ab'c with type 3 gives "1=1 and (codigoInventario like '%ab''c%' or catalogo like
    ''' '%ab''c%') and cat_subtipoCatalogo_id_tipoCatalogo=3".
    ''' </summary>
    Private Function f_str_filtro() As String
        Dim l_str_filtro As String = "1=1"
        If txt_buscarCatalogo.Text <> "" Then
            ' Single quotes are doubled so the typed text stays inside the quoted literal.
            Dim l_str_texto As String = txt_buscarCatalogo.Text.Replace("'", "''")
            l_str_filtro += " and (codigoInventario like '%" & l_str_texto & "%' or catalogo like '%" & l_str_texto & "%')"
        End If
        If drp_tipo.SelectedValue <> "" AndAlso CInt(drp_tipo.SelectedValue) > 0 Then
            l_str_filtro += " and cat_subtipoCatalogo_id_tipoCatalogo=" & drp_tipo.SelectedValue
        End If
        Return l_str_filtro
    End Function

    Private Sub s_cargarCatalogos(ByVal p_str_texto As String)
        ' The column list joins inventory code and name into one "catalogo" column, which then
        ' serves as the display text.
        Dim l_dtt_catalogos As DataTable = cat_catalogo.f_dttcat_catalogos(p_str_texto, "", "id,codigoInventario + ' - ' + catalogo as catalogo", f_str_empresaActual("cat_catalogo"))

        With drpCatalogo
            .DataSource = l_dtt_catalogos
            .DataTextField = "catalogo"
            .DataValueField = "id"
            .DataBind()
            ' The "-seleccione-" entry with value 0 is inserted first and selected, so every
            ' search starts with no catalog chosen.
            .Items.Insert(0, New ListItem("-seleccione-", 0))
            .SelectedValue = 0
        End With
    End Sub
    ''' <summary>
    ''' This handler is wired to the add button click. It redirects back to the item list only when
    ''' lbl_mensaje is empty; otherwise the page stays as it is.
    ''' </summary>
    Protected Sub drpCatalogo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAgregar.Click
        If drpCatalogo.SelectedValue <> "" Then
            s_insertarItem(CInt(drpCatalogo.SelectedValue))
            If lbl_mensaje.Text = "" Then
                Response.Redirect("itemCot.aspx?doc=" & m_int_idDOC)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Loads the catalog entry and adds it to the document in one of two ways: through Documento as
    ''' tempario items, or as a single item line. Both paths then save the document detail and
    ''' recompute its totals.
    ''' </summary>
    Private Sub s_insertarItem(ByVal p_int_idCatalogo As Integer)
        Dim l_obj_cat As New cat_catalogo(p_int_idCatalogo, -1)
        If l_obj_cat.a_int_id_tipoCatalogo = 4 Then 'tempario
            'cat_catalogo_tempario
            Dim l_obj_cat_temp As cat_catalogo_tempario = New cat_catalogo_tempario(p_int_idCatalogo, f_int_usuarioActual())
            Dim l_dbl_precioVenta As Double = l_obj_cat.a_dbl_precioVenta
            ' The tempario sum is computed for the current company and passed along with the
            ' catalog's sale price.
            Dim l_dbl_VALORTEMP As Double = Catalogo.dbl_sumatoriaTempario(l_obj_cat_temp, f_str_empresaActual("cat_catalogo"))
            Dim l_obj_doc As New Documento()
            l_obj_doc.f_str_agregarItemsTempario(p_int_idCatalogo, m_int_idDOC, 0, 4, l_dbl_VALORTEMP, l_dbl_precioVenta, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual())
        Else
            Dim l_obj_doc_iDOC As New doc_itemDocumento(f_int_usuarioActual)
            l_obj_doc_iDOC.a_str_itemDocumento = l_obj_cat.a_str_catalogo
            l_obj_doc_iDOC.a_int_id_catalogo = p_int_idCatalogo
            l_obj_doc_iDOC.a_int_id_documento = m_int_idDOC
            ' When the "items" query value is present, the new line is placed under that parent
            ' item.
            If Request.QueryString("items") <> "" Then
                l_obj_doc_iDOC.a_int_id_itemDocumento_superior = Request.QueryString("items")
            End If

            ' A catalog line starts with quantity 1 at the catalog's sale price.
            l_obj_doc_iDOC.a_dbl_cantidadPlaneado = 1
            l_obj_doc_iDOC.a_dbl_valorUnitarioPlaneado = l_obj_cat.a_dbl_precioVenta
            Documento.f_str_guardarItemDocumento(l_obj_doc_iDOC, True, f_str_licencia(True), f_str_empresaActual("doc_itemDocumwento"), f_int_usuarioActual, True, 0, "")
        End If
        ' These two calls run after either branch, so the detail save and the totalization both
        ' include the item just added.
        Documento.f_str_guardarDetalleDocumento(Nothing, m_int_idDOC, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual, enu_tipoDocumento.cotizacion)
        Documento.f_str_totalizarDocumento(m_int_idDOC, True, f_str_empresaActual("doc_documento"), f_int_usuarioActual)
    End Sub


    ''' <summary>
    ''' A category line is added only when text was entered, and the page then returns to the item
    ''' list without checking any message.
    ''' </summary>
    Protected Sub btn_categoria_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_categoria.Click
        If txt_categoria.Text <> "" Then
            s_insertarItemCategoria()
            Response.Redirect("itemCot.aspx?doc=" & m_int_idDOC)
        End If
    End Sub

    ''' <summary>
    ''' A category line has catalog id 0, quantity 1 and unit price 0. It is inserted directly with
    ''' f_strInsertar, so no detail save or totalization follows here, unlike s_insertarItem.
    ''' </summary>
    Private Sub s_insertarItemCategoria()
        If txt_categoria.Text <> "" Then
            Dim l_obj_doc_iDOC As New doc_itemDocumento(f_int_usuarioActual)
            l_obj_doc_iDOC.a_str_itemDocumento = txt_categoria.Text
            l_obj_doc_iDOC.a_int_id_catalogo = 0
            l_obj_doc_iDOC.a_int_id_documento = m_int_idDOC
            If Request.QueryString("items") <> "" Then
                l_obj_doc_iDOC.a_int_id_itemDocumento_superior = Request.QueryString("items")
            End If
            l_obj_doc_iDOC.a_dbl_cantidadPlaneado = 1
            l_obj_doc_iDOC.a_dbl_valorUnitarioPlaneado = 0
            l_obj_doc_iDOC.f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_itemDocumwento"), Nothing)
        End If
    End Sub

#End Region

   
End Class
