' Shows one document's items in grd_items as an indented tree with currency-formatted amounts.
' Each row also gets a popup linking the item's parent document and the pending document it was
' suggested from, plus its own attachments control. s_enlazar loads the document into
' m_obj_documento and calls s_enlazarDetalle, which queries the items, lets
' s_estructuraItemDocumento flatten them into m_dtt_tableFinal, binds the grid and sets column
' visibility. Permission checks and footer totals read m_obj_documento, so s_enlazar must run
' first in the request. Visible columns follow the checkbox list chbValores, whose item values are
' grid column indexes, the role's permissions, and a per-page preference that bti_aceptar_Click
' rewrites.
Imports System.Web
Imports System.Web.UI.WebControls
Imports samm_web
Imports samm_web.web

Partial Class controles_doc_inc_detalle
    Inherits obtetor.Componente
    ''' <summary>
    ''' Holds the items in depth-first order with every column typed String, so ids arrive as text
    ''' and the comparisons with zero rely on VB's late-bound conversion.
    ''' </summary>
    Private m_dtt_tableFinal As DataTable           'variable donde se guardará el contenido final de toda la grilla
    Private m_obj_documento As capadatos.samm_datos.doc_documento
    ''' <summary>
    ''' Grid column positions of planned and executed values and costs; the permission and checkbox
    ''' code toggles these same positions 4 to 7 by literal index.
    ''' </summary>
    Private Const INT_COLUMNA_VALORPLA As Integer = 4
    Private Const INT_COLUMNA_VALOREJE As Integer = 5
    Private Const INT_COLUMNA_COSTOPLA As Integer = 6
    Private Const INT_COLUMNA_COSTOEJE As Integer = 7

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; before any assignment the missing entry converts
    ''' to 0.
    ''' </summary>
    Private Property m_int_ingresos() As Integer
        Get
            Return ViewState("m_int_ingresos")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_ingresos") = value
        End Set
    End Property
    ''' <summary>
    ''' Kept in ViewState, so gen_moneda must be serializable; every currency format call and every
    ''' footer binding overwrites it with the current document's currency.
    ''' </summary>
    Private Property a_obj_moneda() As capadatos.samm_datos.gen_moneda
        Get
            Return ViewState("a_obj_moneda")
        End Get
        Set(ByVal value As capadatos.samm_datos.gen_moneda)
            ViewState("a_obj_moneda") = value
        End Set
    End Property
    ''' <summary>
    ''' Formats as a number in the current culture, without the culture's currency symbol,
    ''' and prefixes the document's currency abbreviation. If the culture renders 1234.5 as
    ''' "1,234.50", the result is the abbreviation, a space and "1,234.50". Each call reloads the
    ''' document and its currency and overwrites a_obj_moneda.
    ''' </summary>
    Private Function f_str_AgregarformatoMoneda(ByRef a_str_valor As String, _
                                ByVal p_int_numero_digitos As Integer) As String
        Dim str_respuesta As String = ""
        Dim a_doc_Documento As capadatos.samm_datos.doc_documento
        a_doc_Documento = New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
        a_obj_moneda = New capadatos.samm_datos.gen_moneda(a_doc_Documento.a_int_id_moneda, web.f_int_usuarioActual)
        Dim resultado As String = FormatNumber(a_str_valor, p_int_numero_digitos)
        str_respuesta = resultado
        str_respuesta = a_obj_moneda.a_str_abreviatura & " " & str_respuesta
        Return str_respuesta
    End Function
    ''' <summary>
    ''' After the base class handles p_id, a positive a_int_idRegistro loads the document and fills
    ''' the grid; zero or a negative id leaves both the grid and m_obj_documento as they were.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        If a_int_idRegistro > 0 Then


            ' Must be set before s_enlazarDetalle, because the permission checks, the checkbox
            ' setup and the footer totals read its type and totals.
            m_obj_documento = New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
            Call s_enlazarDetalle()
        End If
       
    End Sub
    ''' <summary>
    ''' Runs the whole fill in order: query, copy the column layout as text, build the tree, bind,
    ''' add the per-row popups, then set column visibility.
    ''' </summary>
    Private Sub s_enlazarDetalle()     'llena la grilla con el contenido
        Dim dtt_Items As DataTable
        Dim lbl_uso_datos As Label
        Dim lbl_documentoOrigen As Label

        ' Fetches only this document's items, sorted by id and then inventory code, which becomes
        ' the sibling order in the tree. With the field list as written, positions 0 to 7 (id
        ' through cantidadEjecutado) are copied raw, totalPlaneado through ivaEjecutado get the
        ' currency prefix, and the last three, the parent document id, id_documento and
        ' cantAuxiliar, stay raw so the row loop can compare the ids with zero.
        dtt_Items = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento=" & a_int_idRegistro, "id,cat_catalogo_codigoInventario", _
            "id,id_catalogo,id_itemDocumento_superior,cat_catalogo_codigoInventario,itemDocumento," & _
            "detalle,cantidadPlaneado,cantidadEjecutado,totalPlaneado,totalEjecutado,costoPlaneado,costoEjecutado," & _
            "IVAplaneado, dtoplaneado, VALORUNITARIOplaneado, SUBTOTALplaneado, COSTOejecutado, subtotalPlaneado,subtotalEjecutado,dtoPlaneado ,dtoEjecutado,ivaPlaneado,ivaEjecutado,doc_itemDocumento_padre_id_documento,id_documento,cantAuxiliar", web.f_str_empresaActual("doc_itemdocumento"))

        'llena la grilla final
        m_dtt_tableFinal = New DataTable
        ' The columns keep the order of dtt_Items. s_estructuraItemDocumento formats every column
        ' from the ninth onward, except the last three, as currency, so amounts must stay after the
        ' first eight selected fields and before the last three.
        m_dtt_tableFinal.TableName = dtt_Items.TableName
        ' A text column for every source column, since amount cells hold formatted strings made of
        ' the currency abbreviation and a number.
        For Each columna As DataColumn In dtt_Items.Columns
            m_dtt_tableFinal.Columns.Add(columna.ColumnName, GetType(System.String))
        Next columna
        ' Starts at superior id 0, so only items whose chain of superiors reaches 0 appear; an
        ' item whose superior is not among this document's items is left out.
        Me.s_estructuraItemDocumento(dtt_Items, 0, "")               'se crea la estructura jerárquica de los ítems del documento
        'se enlaza la data con la grilla
        grd_items.DataSource = m_dtt_tableFinal
        grd_items.DataBind()


        If dtt_Items.Rows.Count > 0 Then
            ' Pairs each grid row with the row at the same position in m_dtt_tableFinal.
            Dim row_pos As Integer = 0
            ' Relies on grd_items showing every row of m_dtt_tableFinal in the same order; with
            ' paging or sorting the positions would no longer line up.
            For Each row As GridViewRow In grd_items.Rows
                Dim str_documentoOrigen As String = ""
                Dim str_pendienteDocumento As String = ""
                ' A positive parent document id adds a link to that document; the target page is
                ' forms/doc/ followed by the type code and .aspx?id= with the document id, opened
                ' in a new window.
                If m_dtt_tableFinal.Rows(row_pos).Item("doc_itemDocumento_padre_id_documento") > 0 Then
                    Dim doc_origen As capadatos.samm_datos.doc_documento
                    doc_origen = New capadatos.samm_datos.doc_documento(m_dtt_tableFinal.Rows(row_pos).Item("doc_itemDocumento_padre_id_documento"), web.f_int_usuarioActual)
                    Dim str_tipoDocumento_origen As String
                    ' Without a document type there is no code to name the form page, so no link
                    ' is built and the popup's parent part stays empty.
                    If doc_origen.a_int_id_tipodocumento > 0 Then
                        str_tipoDocumento_origen = New capadatos.samm_datos.doc_tipoDocumento(doc_origen.a_int_id_tipodocumento, -1).a_str_tipoDocumento_codigo
                        ' The link text joins prefix and number, so prefix P and number 15 show as
                        ' "P - 15"; both are read from copies loaded with user -1.
                        str_documentoOrigen = str_documentoOrigen & "<a href=""../../forms/doc/" & str_tipoDocumento_origen & ".aspx?id=" & doc_origen.a_int_id & """ target=""_blank"">" & New capadatos.samm_datos.doc_documento(doc_origen.a_int_id, -1).a_str_prefijo & " - " & New capadatos.samm_datos.doc_documento(doc_origen.a_int_id, -1).a_int_documento_numero & "</a><br />"
                    End If

                End If

                If m_dtt_tableFinal.Rows(row_pos).Item("id_documento") > 0 Then
                    'verificar que exista relación por tabla intermedia
                    Dim dtt_pendiente As DataTable
                    ' Only active rows of the intermediate table for this item count; when several
                    ' match, the first returned row decides the linked pending document.
                    dtt_pendiente = capadatos.samm_datos.doc_pendienteDocumento_doc_itemDocumento.f_dttdoc_pendienteDocumento_doc_itemDocumentos("active = 1 and id_itemDocumento = " & m_dtt_tableFinal.Rows(row_pos).Item("id"), "", "", web.f_str_empresaActual())
                    If dtt_pendiente.Rows.Count > 0 Then
                        'si existe el documento pendiente de donde se sugirió
                        Dim int_doc_pendientedoc As Integer = dtt_pendiente.Rows(0).Item("doc_pendienteDocumento_id_documento")
                        Dim doc_pend As New capadatos.samm_datos.doc_documento(int_doc_pendientedoc, web.f_int_usuarioActual)
                        Dim str_tipoDocPendiente As String
                        If doc_pend.a_int_id_tipodocumento > 0 Then
                            str_tipoDocPendiente = New capadatos.samm_datos.doc_tipoDocumento(doc_pend.a_int_id_tipodocumento, -1).a_str_tipoDocumento_codigo
                            str_pendienteDocumento = str_pendienteDocumento & "<a href=""../../forms/doc/" & str_tipoDocPendiente & ".aspx?id=" & doc_pend.a_int_id & """ target=""_blank"">" & doc_pend.a_str_prefijo & " - " & doc_pend.a_int_documento_numero & "</a><br />"
                        End If

                    End If

                End If
                lbl_uso_datos = CType(row.FindControl("lbl_uso_datos"), Label)
                lbl_documentoOrigen = CType(row.FindControl("lbl_documentoOrigen"), Label)
                ' Both parts are always written, so an item with neither link shows the two
                ' captions with nothing after them; the link HTML travels inside a single-quoted
                ' JavaScript string.
                lbl_documentoOrigen.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'Doc Padre:" & str_documentoOrigen & " <br> Sugerido de: " & str_pendienteDocumento & " ')"
                lbl_documentoOrigen.Attributes("ondblclick") = "javascript:ocultar_bocadillo();"
                row_pos += 1
            Next row
        End If

        ' s_mostrarCheck runs after this and rewrites the visibility of columns 0 up to the
        ' checkbox count, so its outcome decides what is shown.
        s_permisoVerCostosYValores()
        s_mostrarCheck()

    End Sub

    ''' <summary>
    ''' Builds one checkbox per selectable column, each with Value equal to the grid column index it
    ''' controls (0 to 14, plus 15 for document type 2), hides the value and cost checkboxes without
    ''' permission, then applies the saved preference to the grid.
    ''' </summary>
    Private Sub s_mostrarCheck()
        Dim lit_li As ListItem
        chbValores.Items.Clear()
        Dim int_cont As Integer = 0
        Dim seguridad As New samm_logica.Seguridad
        seguridad.s_setPermisos(f_str_rolActual)
        'obtener los textos del recurso json
        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_reemplazo_cat_catalogo_repuesto_1_codigoInventario"), 0)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_itemdocumento"), 1)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_cantidadplaneado"), 2)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_cantidadejecutado"), 3)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_totalplaneado"), 4)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_totalejecutado"), 5)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_costoplaneado"), 6)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_costoejecutado"), 7)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_ivaplaneado"), 8)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_ivaejecutado"), 9)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_subtotalplaneado"), 10)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_subtotalejecutado"), 11)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_descuentoplaneado"), 12)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_descuentoejecutado"), 13)
        chbValores.Items.Add(lit_li)

        lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "dis_evento_catalogo_valorunitario"), 14)
        chbValores.Items.Add(lit_li)

        ' Document type 2 alone gets a sixteenth checkbox, for cantAuxiliar at column 15, which
        ' also moves the always-shown column to index 16.
        Dim int__idt As Integer = New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual).a_int_id_tipodocumento()
        If int__idt = 2 Then
            lit_li = New ListItem(f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_itemdocumento_cantAuxiliar"), 15)
            chbValores.Items.Add(lit_li)
        End If

        ' Checkboxes 4 to 7 stay in the list when hidden by style, so the positions used elsewhere
        ' don't shift.
        If seguridad.f_bol_tienePermisoItemDocumento(m_obj_documento.a_int_id_tipodocumento, "verValores") = True Then
            chbValores.Items(4).Attributes.Add("style", "display:block")
            chbValores.Items(5).Attributes.Add("style", "display:block")
        Else
            chbValores.Items(4).Attributes.Add("style", "display:none")
            chbValores.Items(5).Attributes.Add("style", "display:none")
        End If
        If seguridad.f_bol_tienePermisoItemDocumento(m_obj_documento.a_int_id_tipodocumento, "verCosto") = True Then
            chbValores.Items(6).Attributes.Add("style", "display:block")
            chbValores.Items(7).Attributes.Add("style", "display:block")
        Else
            chbValores.Items(6).Attributes.Add("style", "display:none")
            chbValores.Items(7).Attributes.Add("style", "display:none")
        End If

        Dim str_preferencia() As String
        ' The preference key is the ToString of enu_preferencias.gestor_proyecto, an underscore
        ' and the page file name before its first dot; on /forms/doc/ABC.aspx the key ends in
        ' "_ABC".
        Dim str_ruta() As String = System.Web.HttpContext.Current.Request.Url.AbsolutePath.Split("/"c)

        Dim str_archivociclo As String = str_ruta(str_ruta.Length - 1)
        Dim str_vector() As String = str_archivociclo.Split("."c)
        Dim str_cadena As String = samm_logica.enu_preferencias.gestor_proyecto.ToString() & "_" & str_vector(0)

        Dim str_string_preferencia As String = web.f_str_leerPreferencia(str_cadena)
        ' Saved values are comma-separated and start with a comma, so ",0,2,5" splits into "",
        ' "0", "2" and "5"; the empty entry is skipped below.
        str_preferencia = str_string_preferencia.Split(","c)
        ' The inclusive bound also hides column Count, the first one no checkbox controls, so the
        ' grid needs at least Count + 1 columns; the branches below make that column visible
        ' again.
        For col As Integer = 0 To chbValores.Items.Count
            grd_items.Columns(col).Visible = False
        Next
        For Each valor As String In str_preferencia
            If valor <> "" Then
                ' Each value serves as both checkbox position and column index, which works
                ' because checkbox i carries Value i.
                chbValores.Items(valor).Selected = True
                grd_items.Columns(valor).Visible = True
                int_cont = int_cont + 1
            End If
        Next

        ' With no saved preference, or an empty one, every column the user may see is shown.
        If int_cont = 0 Then
            For col As Integer = 0 To chbValores.Items.Count
                grd_items.Columns(col).Visible = True
            Next
            ' Showing every column also exposed costs and values, so permissions are applied again
            ' to hide them where not allowed.
            s_permisoVerCostosYValores()

        Else
            ' With a preference applied, the column right after the checkbox-controlled ones is
            ' shown regardless of the selection.
            grd_items.Columns(chbValores.Items.Count).Visible = True
        End If

    End Sub

    ''' <summary>Retorna toda la estructura jerárquica del ítem.</summary>
    Private Sub s_estructuraItemDocumento(ByVal p_dtt_items As DataTable, _
                                          ByVal p_int_idSuperior As Integer, _
                                          ByVal p_str_tab As String)

        Dim dtt_Valores As DataTable
        Dim dtr_itemActual As DataRow
        ' Takes the direct children of p_int_idSuperior; with no sort given, they keep the order
        ' of p_dtt_items.
        Dim dtv_consultaItems As New DataView(p_dtt_items, "id_itemDocumento_superior=" & p_int_idSuperior, "", DataViewRowState.CurrentRows)

        dtt_Valores = dtv_consultaItems.ToTable


        'Se llena la tabla final
        Dim num_decimSeparador As Integer = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits
        ' Each item is added and its whole subtree follows at once, so the final table is
        ' depth-first: a parent, all its descendants, then its next sibling. The recursion relies
        ' on the superior ids forming a tree without cycles.
        For Each dtr_itemPadre As DataRow In dtt_Valores.Rows      'se recorre la tabla solo para guardar los ítems sin hijos
            dtr_itemActual = m_dtt_tableFinal.NewRow
            Dim contcol As Integer = 0
            For Each columna As DataColumn In dtt_Valores.Columns
                ' Worked example: with 30 columns, positions 8 through 26 get the currency format
                ' and positions 27 to 29 are copied unchanged.
                If contcol >= 8 AndAlso contcol < dtt_Valores.Columns.Count - 3 Then
                    'Se le da formato de moneda

                    dtr_itemActual.Item(columna.ColumnName) = f_str_AgregarformatoMoneda(dtr_itemPadre.Item(columna.ColumnName), num_decimSeparador)
                Else

                    dtr_itemActual.Item(columna.ColumnName) = dtr_itemPadre.Item(columna.ColumnName)
                End If

                contcol = contcol + 1
            Next columna

            ' Each level adds one more f_str_espacios(3) before the name, so an item two levels
            ' below a top item carries it twice.
            dtr_itemActual.Item("itemDocumento") = p_str_tab & dtr_itemActual.Item("itemDocumento")
            m_dtt_tableFinal.Rows.Add(dtr_itemActual)
            'y se llama a la tabla recursivamente
            s_estructuraItemDocumento(p_dtt_items, dtr_itemPadre.Item("id"), p_str_tab & samm_logica.Miscelanea.f_str_espacios(3))

        Next dtr_itemPadre

    End Sub

    ''' <summary>
    ''' Runs once after the whole grid is bound and points each row's attachments control at that
    ''' row's item, taking the item id from lbl_id and binding with the document id.
    ''' </summary>
    Protected Sub grd_items_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_items.DataBound
        Dim int_item As Integer = 0
        Dim obj_itemDocumento As capadatos.samm_datos.doc_itemDocumento = Nothing
        Dim adjunto_item As samm_controles.adjunto
        For Each row As GridViewRow In grd_items.Rows
            ' lbl_id must hold an integer; the item is loaded with user -1 and only its id is
            ' used.
            obj_itemDocumento = New capadatos.samm_datos.doc_itemDocumento(CType(CType(row.FindControl("lbl_id"), Label).Text, Integer), -1)
            int_item = obj_itemDocumento.a_int_id

            adjunto_item = row.FindControl("adjuntos")
            adjunto_item.str_nombre_tabla = "doc_itemDocumento"
            adjunto_item.int_id_documento = int_item
            adjunto_item.str_tabla = "doc_itemDocumento"
            adjunto_item.s_enlazar(a_int_idRegistro)
        Next

    End Sub

    Protected Sub grd_items_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_items.RowDataBound
        Dim lbl_moneda As Label

        ' Footer totals come from m_obj_documento, so the footer binds correctly only in a request
        ' where s_enlazar loaded it.
        If e.Row.RowType = DataControlRowType.Footer Then

            Dim a_doc_Documento As New capadatos.samm_datos.doc_documento(a_int_idRegistro, web.f_int_usuarioActual)
            a_obj_moneda = New capadatos.samm_datos.gen_moneda(a_doc_Documento.a_int_id_moneda, web.f_int_usuarioActual)
            Dim int_numeroDecimales As Integer = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits

            ' Five totals are filled: planned and executed totals, planned and executed costs, and
            ' planned IVA.
            lbl_moneda = e.Row.FindControl("lbl_TOTTotalPlaneado")
            lbl_moneda.Text = f_str_AgregarformatoMoneda(m_obj_documento.a_dbl_totalPlaneado, int_numeroDecimales)

            lbl_moneda = e.Row.FindControl("lbl_TOTcostoPlaneado")
            lbl_moneda.Text = f_str_AgregarformatoMoneda(m_obj_documento.a_dbl_costoPlaneado, int_numeroDecimales)

            lbl_moneda = e.Row.FindControl("lbl_TOTTotalEjecutado")
            lbl_moneda.Text = f_str_AgregarformatoMoneda(m_obj_documento.a_dbl_total, int_numeroDecimales)

            lbl_moneda = e.Row.FindControl("lbl_TOTcostoEjecutado")
            lbl_moneda.Text = f_str_AgregarformatoMoneda(m_obj_documento.a_dbl_costo, int_numeroDecimales)

            lbl_moneda = e.Row.FindControl("lbl_TOTIvaPlaneado")
            lbl_moneda.Text = f_str_AgregarformatoMoneda(m_obj_documento.a_dbl_ivaPlaneado, int_numeroDecimales)


        End If
        ' Item text is split on semicolons; a last part over 20 characters is cut to its first 20
        ' and kept whole in the tooltip, so "A;B;" followed by 25 characters shows "A;B;" plus the
        ' first 20.
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim lbl_id_Item As Label = CType(e.Row.FindControl("lbl_item"), Label)
            Dim v_item() As String = lbl_id_Item.Text.Split(";")


            If v_item(lbl_id_Item.Text.Split(";").Length - 1).Length > 20 Then

                lbl_id_Item.ToolTip = v_item(lbl_id_Item.Text.Split(";").Length - 1)
                lbl_id_Item.Text = lbl_id_Item.Text.Substring(0, lbl_id_Item.Text.LastIndexOf(";") + 1) + Left(v_item(lbl_id_Item.Text.Split(";").Length - 1), 20)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Applies the role's permissions for this document type: verCosto controls columns 6 and 7,
    ''' verValores columns 4 and 5, the same positions as the checkbox values.
    ''' </summary>
    Private Sub s_permisoVerCostosYValores()
        Dim seguridad As New samm_logica.Seguridad
        seguridad.s_setPermisos(f_str_rolActual)

        If seguridad.f_bol_tienePermisoItemDocumento(m_obj_documento.a_int_id_tipodocumento, "verCosto") = True Then
            grd_items.Columns(7).Visible = True
            
            grd_items.Columns(6).Visible = True

        Else

            grd_items.Columns(7).Visible = False
            grd_items.Columns(6).Visible = False
        End If
        If seguridad.f_bol_tienePermisoItemDocumento(m_obj_documento.a_int_id_tipodocumento, "verValores") = True Then
            grd_items.Columns(5).Visible = True
            
            grd_items.Columns(4).Visible = True
        Else
            grd_items.Columns(5).Visible = False
            grd_items.Columns(4).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the ticked columns to the grid and saves them under the same key s_mostrarCheck
    ''' reads, so the choice holds on later visits to this page.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click

        Dim str_ruta() As String = System.Web.HttpContext.Current.Request.Url.AbsolutePath.Split("/"c)

        Dim str_archivociclo As String = str_ruta(str_ruta.Length - 1)
        Dim str_vector() As String = str_archivociclo.Split("."c)
        Dim str_cadena As String = samm_logica.enu_preferencias.gestor_proyecto.ToString() & "_" & str_vector(0)

        Dim int_contcolumnas As Integer = 0
        For col As Integer = 0 To chbValores.Items.Count
            grd_items.Columns(col).Visible = False
        Next
        Dim str_preferencia_chk As String = ""
        For Each chk As ListItem In chbValores.Items
            If chk.Selected Then
                grd_items.Columns(CInt(chk.Value)).Visible = True
                int_contcolumnas = int_contcolumnas + 1
                ' Each ticked value is prefixed with a comma, so ticking 0, 2 and 5 saves
                ' ",0,2,5".
                str_preferencia_chk = str_preferencia_chk & "," & chk.Value
            End If
        Next
        ' Nothing ticked shows every column and saves an empty string, which s_mostrarCheck also
        ' treats as no preference.
        If int_contcolumnas = 0 Then
            For col As Integer = 0 To chbValores.Items.Count
                grd_items.Columns(col).Visible = True
            Next
        Else
            grd_items.Columns(chbValores.Items.Count).Visible = True
        End If

        web.s_guardarPreferencia(str_cadena, str_preferencia_chk)  'Se guarda la preferencia 
        Page.Session("preferencias") = Nothing

    End Sub

End Class
