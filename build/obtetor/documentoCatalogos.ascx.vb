' Lists the catalog entries passed in a parameter string, shows for each the recent documents that
' used it, and on accept creates one document item per checked grid row. s_establecerParametro is
' the entry point: it splits a "document|catalog ids" string, has s_mostrarCatalogos bind
' grvCatalogos, and then wires the header checkbox to a client script. s_mostrarCatalogos works
' out the allowed origin subtypes from the reading rules and role permissions, queries the latest
' items for those catalogs, and builds one HTML table per catalog in the "documentos" column.
' bti_aceptar_Click calls f_str_insertarCatalogos, which takes the document id from the request
' URL, fills quantity, price, tax and discount for each new item, and saves it. The popup closes
' only when the returned message is empty. a_int_idItem and a_int_idDocumento keep their values in
' ViewState across postbacks.
Imports samm_web.web
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Data
Imports System.Math
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class controles_gas_pop_documentoCatalogos
    Inherits Componente

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            ' CType throws if the configured profile is not a DefaultProfile, so this property
            ' needs the default profile provider.
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    ''' <Summary>
    ''' proporciona acceso a métodos, propiedades y eventos comunes a todos los objetos Application dentro de una aplicación ASP.NET.
    ''' </Summary>
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
    ''' <summary>
    ''' Id del item que se debe usar como padre de los items(documento = null)
    ''' </summary>

    Private Property a_int_idItem() As Integer
        Get
            ' Before the first assignment ViewState holds Nothing, which converts to 0.
            ' f_int_itemSuperior relies on that 0 to mean "no parent item".
            Return ViewState("a_int_idItem")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idItem") = value
        End Set
    End Property

    ''' <summary>
    ''' Contiene el Id del documento actual. Este Id puede llegar por el querystring cuando se presenta el item (inicio)
    ''' o se crea manualmente dependiendo de la opcion escogida
    ''' </summary>
    Private Property a_int_idDocumento() As Integer
        Get
            ' Reads 0 until a value has been stored, in the same way as a_int_idItem.
            Return ViewState("a_int_idDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property
    'Procedimiento de inicio

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' p_str must look like "documentId|catalogIds", for example "45|12,7". Without a "|" the
        ' index (1) throws.
        Dim str_itemsCatalogos As String
        Dim str_documento As String
        str_documento = p_str.Split("|")(0)
        str_itemsCatalogos = p_str.Split("|")(1)
        s_mostrarCatalogos(str_documento, str_itemsCatalogos)
        ' The accept button is made visible only after the grid has been bound with the given
        ' catalogs.
        CType(bti_aceptar, Control).Visible = True
        ' The header row may not exist when no rows are bound, so the guard avoids dereferencing
        ' it. The script receives the grid's client id and the row count, for example
        ' habilitarTodos(this,'grid',4) for four rows.
        If grvCatalogos.Rows.Count > 0 Then
            CType(CType(grvCatalogos.HeaderRow.FindControl("chb_habilitar"), CheckBox).Attributes, AttributeCollection).Item("onclick") = "javascript:habilitarTodos(this,'" & grvCatalogos.ClientID & "'," & grvCatalogos.Rows.Count & ");"
        End If
    End Sub
    ''' <SUMMARY>
    ''' Devuelve el id del item superior en caso de ser este de tipo catalogo
    ''' </SUMMARY>

    Private Function f_int_itemSuperior() As Integer
        Dim doc_itemDocumento As doc_itemDocumento
        Dim int_idItemRetornar As Integer

        ' Stays 0, meaning no parent, unless a_int_idItem points at an item with no catalog. For
        ' example, item 15 with id_catalogo 0 returns 15, and item 15 with catalog 8 returns 0.
        int_idItemRetornar = 0

        If a_int_idItem > 0 Then
            ' Loads the item as the current user, only to read its id_catalogo.
            doc_itemDocumento = New doc_itemDocumento(a_int_idItem, f_int_usuarioActual())
            If doc_itemDocumento.a_int_id_catalogo = 0 Then
                int_idItemRetornar = a_int_idItem
            End If
        End If

        Return int_idItemRetornar
    End Function
    ''' <SUMMARY>
    ''' Muestra todos los catalogos 
    ''' </SUMMARY>

    Private Sub s_mostrarCatalogos(ByVal p_int_idDocumentoActual As String, ByVal p_str_Catalogo As String)
        Dim dttDocumento As DataTable
        Dim drFila As DataRow
        Dim str_idDoc As String
        Dim int_idSubtipoActual As Integer
        Dim doc_documentoactual As doc_documento
        Dim drSubtipoTabla As DataRow
        Dim objSeguridad As Seguridad

        ' Permissions are loaded for the current role so that the loop below can drop origin
        ' document types the role may not read items from.
        objSeguridad = New Seguridad
        objSeguridad.s_setPermisos(f_str_rolActual)
        Dim dttSubtipoActual As DataTable
        Dim dttSubTipoDoc As DataTable
        Dim str_tipoDocumento As String
        Dim dttSubTipoDocDestino As DataTable
        Dim dttTodosItems As DataTable
        Dim str_precioVenta As String
        Dim dttTemporal As DataTable
        Dim drTemporal As DataRow
        Dim drCatalogo As DataRow
        Dim drSubtipo As DataRow
        Dim dttCatalogosTmp As DataTable
        Dim intSubtipo As Integer
        Dim str_equipoTmp As String
        Dim drItem As DataRow
        Dim drCatalogoItem As DataRow
        Dim drColumna As DataControlField
        Dim suf_subtipoDocumento_origen As String
        Dim str_itemsCatalogos As String
        'Obtenemos el tipo  de documento actual

        str_tipoDocumento = 0
        ' The current document supplies the document type (tested against 7 later), the subtype
        ' used to filter reading rules, and the client used to filter listed documents.
        doc_documentoactual = New doc_documento(p_int_idDocumentoActual, "01")

        Dim suf_idTipoDocumentoActual As Integer
        suf_idTipoDocumentoActual = doc_documentoactual.a_int_id_tipodocumento

        'Debo obtener los id tipos documento en los cuales se            puede generar lectura


        'suf_subtipoDocumento_origen
        dttSubTipoDoc = doc_subtipoLectura.f_dttdoc_subtipoLecturas("id_subtipoDocumento = " & doc_documentoactual.a_int_id_subtipoDocumento & " and active = 1", "id_subtipoDocumento_origen", "*", f_str_empresaActual)

        ' Each active reading rule whose target is the current subtype adds its origin's document
        ' type, but only when the role has the "itemDocumento" special permission for that type.
        ' The string is seeded with "0", so the IN clause is never empty. With no permitted rows
        ' it stays "0". Ids 3 and 5 give "03,5", which the database reads as 3 and 5.
        For Each drFila In dttSubTipoDoc.Rows
            If objSeguridad.f_bol_permisoPaginaEspecial(drFila.Item("doc_subtipoDocumento_origen_id_tipoDocumento"), "itemDocumento") Then
                str_tipoDocumento += drFila.Item("doc_subtipoDocumento_origen_id_tipoDocumento") & ","
            End If
        Next
        str_tipoDocumento = str_tipoDocumento.TrimEnd(",")


        ' Uses the same "0" seed as above, so the later IN clause on subtypes always has at least
        ' one value.
        suf_subtipoDocumento_origen = 0
        ' Expands the permitted document types into every subtype id they contain. Only items from
        ' documents of these subtypes are listed.
        dttSubTipoDocDestino = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento in (" & str_tipoDocumento & ")", "id", "id", f_str_empresaActual)
        For Each drFila In dttSubTipoDocDestino.Rows
            suf_subtipoDocumento_origen += drFila.Item("id") & ","
        Next
        suf_subtipoDocumento_origen = suf_subtipoDocumento_origen.TrimEnd(",")

        ' Drops any entry that does not parse as an integer, so "12,abc,,7" becomes "12,7". If
        ' nothing parses, the result is an empty string.
        str_itemsCatalogos = String.Join(",", p_str_Catalogo.Split(","c).Where(Function(str_id) Integer.TryParse(str_id, Nothing)))
        str_idDoc = p_int_idDocumentoActual

        ' CInt throws if the document id is not numeric. When several rows come back, the last one
        ' supplies the current subtype.
        dttDocumento = doc_documento.f_dttdoc_documentos("id=" & CInt(str_idDoc) & " ", "", "id_subtipoDocumento as subtipoDocActual", "01")
        drFila = dttDocumento.Rows(dttDocumento.Rows.Count - 1)
        int_idSubtipoActual = CInt(CStr(drFila("subtipodocactual")))
        'obtengo lista de id_subtipoDocumento origen de lectura del subtipo del documento actual.
        dttSubtipoActual = tablas.f_dtt_ejecutarcomando("select id_subtipoDocumento_origen,id_subtipoDocumento from doc_subtipolectura where id_subtipoDocumento =" & int_idSubtipoActual & " and active=1")

        'Recorremos la tabla de subtipos
        'Hacemos la consulta a la tabla de catalogos para obtener o poder generar los items
        'hay lectura
        If dttSubtipoActual.Rows.Count <> 0 Then
            ' Reached only when the current subtype has at least one active reading origin.
            ' Otherwise the Else branch saves a new empty item instead of showing the grid.
            Dim dttRegistros As DataTable
            Dim intCantDefoult As Integer
            Dim dttResult As DataTable
            Dim dv As DataView
            Dim str_fechaDoc As String
            Dim drIdImpuesto As DataRow
            Dim dt_equipo As DataTable
            Dim dr_equipo As DataRow
            ' The "cantidadRegistros" setting limits how many items are listed. It defaults to 10,
            ' and when several active rows exist the last one wins, so a value of 25 yields "top
            ' 25".
            dttRegistros = tablas.f_dtt_ejecutarcomando("select valor from gen_config where modulo='documentos' and config='cantidadRegistros' and active = 1")
            intCantDefoult = 10
            If dttRegistros.Rows.Count > 0 Then
                drIdImpuesto = dttRegistros.Rows(dttRegistros.Rows.Count - 1)
                intCantDefoult = drIdImpuesto("valor")
            End If

            'consultar el subtipodocumentodestino
            dttResult = cat_catalogo.f_dttcat_catalogos("id in (" & str_itemsCatalogos & ")", "id", _
                                                        "id,catalogo,catalogo_codigo,codigoInventario,fechaCreacion,cat_subtipoCatalogo_subtipoCatalogo," & _
                                                        "cat_subtipoCatalogo_id_tipoCatalogo,precioVenta", _
                                                        f_str_empresaActual)

            ' Every column is added without a type and is therefore a string. "documentos" holds
            ' the generated HTML that the grid renders for each catalog.
            dttCatalogosTmp = New DataTable
            dttCatalogosTmp.Columns.Add("id")
            dttCatalogosTmp.Columns.Add("Catalogo")
            dttCatalogosTmp.Columns.Add("catalogo_codigo")
            dttCatalogosTmp.Columns.Add("codigoInventario")

            dttCatalogosTmp.Columns.Add("fechaCreacion")
            dttCatalogosTmp.Columns.Add("cat_subtipoCatalogo_subtipoCatalogo")
            dttCatalogosTmp.Columns.Add("cat_subtipoCatalogo_id_tipoCatalogo")
            dttCatalogosTmp.Columns.Add("precioVenta")
            dttCatalogosTmp.Columns.Add("documentos")

            'consultar por el item padre
            dttTodosItems = doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo in (" & str_itemsCatalogos & ")" & _
                                                                      " and doc_documento_id_subtipoDocumento in (" & suf_subtipoDocumento_origen & ")", _
                                                                       "doc_documento_fecha_fh desc,doc_documento_id_subtipoDocumento,doc_documento_documento_numero", "top " & intCantDefoult & " id,itemDocumento," & _
                                                                       "doc_documento_id_estadoTipoDocumento," & _
                                                                       "doc_documento_fecha_fh,id_documento," & _
                                                                       "doc_documento_prefijo,cat_catalogo_catalogo," & _
                                                                       "cat_catalogo_codigoinventario,id_catalogo,(select estadotipodocumento from doc_estadotipodocumento where id = doc_documento_id_estadoTipoDocumento) as estado ,doc_documento_documento_numero", f_str_empresaActual())


            ' The top N limit applies to one query over all catalogs together, ordered newest
            ' first. A catalog may therefore get no rows if other catalogs fill the limit. If no
            ' item is found at all, the grid is bound to an empty table.
            If dttTodosItems.Rows.Count > 0 Then

                ' Catalogs are processed in the order they came in the parameter, and that order
                ' becomes the grid's row order.
                For Each cat_shadow As String In str_itemsCatalogos.Split(",")

                    ' A catalog id that is missing from dttResult, for example one filtered out by
                    ' company, makes the (0) index throw.
                    drCatalogo = dttResult.Select("id=" & cat_shadow)(0)
                    drTemporal = dttCatalogosTmp.NewRow
                    drTemporal("id") = drCatalogo("id")
                    drTemporal("Catalogo") = drCatalogo("Catalogo")
                    drTemporal("catalogo_codigo") = drCatalogo("catalogo_codigo")
                    drTemporal("fechaCreacion") = drCatalogo("fechaCreacion")
                    drTemporal("cat_subtipoCatalogo_subtipoCatalogo") = drCatalogo("cat_subtipoCatalogo_subtipoCatalogo")
                    drTemporal("cat_subtipoCatalogo_id_tipoCatalogo") = drCatalogo("cat_subtipoCatalogo_id_tipoCatalogo")
                    drTemporal("precioVenta") = drCatalogo("precioVenta")
                    ' Opens the nested table with its header row. Each matching item appends one
                    ' row, and the table is closed after the item loop.
                    drTemporal("Documentos") = "<table><tr class='gri_titulo'><td style='width:200px;'><p>Documentos</p></td><td style='width:200px;'><p>Estado</p></td><td><p>Fecha Crea</p></td><td><p>Valor.Unt</p></td></td><td><p>Equipo/Prov</p></td></tr>"
                    For Each drItem In dttTodosItems.Rows
                        ' Only items of the catalog being built are rendered, so each item in the
                        ' shared result lands under its own catalog.
                        If drItem("id_catalogo") = drTemporal("id") Then

                            ' Re-reads the item's document, restricted to active documents of the
                            ' same client as the current document. Documents of other clients
                            ' return no row and are not shown.
                            dt_equipo = doc_documento.f_dttdoc_documentos("id=(select id from view_doc_documento where id=" & drItem("id_documento") & ")and active=1 and id_tercero_cliente = " & doc_documentoactual.a_int_id_tercero_cliente & "", "id", "id,fecha_fh,id_subtipoDocumento", f_str_empresaActual)
                            If dt_equipo.Rows.Count > 0 Then
                                dr_equipo = dt_equipo.Rows(dt_equipo.Rows.Count - 1)
                                str_fechaDoc = dr_equipo("fecha_fh")
                                ' The planned unit value of this catalog in that document is taken
                                ' from the last matching row. It is formatted with the "c" format,
                                ' so it shows in the current culture's currency style.
                                dttTemporal = doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo=(" & drItem("id_catalogo") & ") and id_documento=(select id from view_doc_documento where id=" & drItem("id_documento") & ") and active=1", "id", "valorUnitarioPlaneado as valorUnt", f_str_empresaActual)
                                drCatalogoItem = dttTemporal.Rows(dttTemporal.Rows.Count - 1)
                                str_precioVenta = Format(drCatalogoItem("valorUnt"), "c")

                                'Recorredo los item documento
                                If dt_equipo.Rows.Count > 0 Then
                                    drSubtipo = dt_equipo.Rows(dt_equipo.Rows.Count - 1)
                                    intSubtipo = drSubtipo("id_subtipoDocumento")

                                    drSubtipoTabla = dttSubtipoActual.Rows(dttSubtipoActual.Rows.Count - 1)

                                    ' Filters the reading rules to the current document's subtype.
                                    ' When none match, Continue For moves to the next item without
                                    ' writing a row.
                                    dv = New DataView(dttSubtipoActual, "id_subtipoDocumento =" & doc_documentoactual.a_int_id_subtipoDocumento, "", DataViewRowState.CurrentRows)

                                    If dv.Count = 0 Then
                                        Continue For
                                    Else
                                        str_equipoTmp = ""
                                        ' For document type 7 the last column shows the supplier
                                        ' of the item's document. For other types it shows the
                                        ' equipment found through the views below.
                                        If suf_idTipoDocumentoActual = 7 Then
                                            str_equipoTmp = New ter_tercero(New doc_documento(CInt(drItem("id_documento")), -1).a_int_id_tercero_proveedor, -1).a_str_tercero
                                        Else
                                            'Consulto el equipo
                                            dt_equipo = Nothing
                                            ' The CASE returns the equipment of whichever of the
                                            ' work order, request or quotation views has the same
                                            ' id as the document, and an empty string when none
                                            ' does.
                                            dt_equipo = tablas.f_dtt_ejecutarcomando(" select (CASE " & _
                                                                                    " doc.id " & _
                                                                                    " When " & _
                                                                                    " ot.id then ot.equ_equipo_equipo" & _
                                                                                    " When " & _
                                                                                    " sol.id then sol.equ_equipo_equipo" & _
                                                                                    " When " & _
                                                                                    " cot.id then cot.equ_equipo_equipo " & _
                                                                                    " Else " & _
                                                                                    "''" & _
                                                                                    " END) as equipo " & _
                                                                                    "from   dbo.view_doc_documento AS doc " & _
                                                                                    " left join dbo.view_doc_documento_ot AS ot ON doc.id = ot.id " & _
                                                                                    "LEFT OUTER JOIN dbo.view_doc_documento_solicitud AS sol ON doc.id = sol.id " & _
                                                                                    "LEFT OUTER JOIN dbo.view_doc_documento_cotizacion AS cot ON doc.id = cot.id " & _
                                                                                    "where doc.id = " & drItem("id_documento"))
                                            ' The last row is used, and doc.id filters to a single
                                            ' document.
                                            dr_equipo = dt_equipo.Rows(dt_equipo.Rows.Count - 1)

                                            str_equipoTmp = dr_equipo("equipo")
                                        End If

                                        ' Each row links to the document in a new window and shows
                                        ' its status, date, formatted value and equipment or
                                        ' supplier. The keypress handler receives the culture's
                                        ' currency decimal separator so that typed numbers match
                                        ' the displayed format.
                                        drTemporal("Documentos") &= "<tr><td style='width:300px;'><a target=""_blank"" href='../../forms/doc/doc_documento.aspx?id=" & drItem("id_documento") & "'>" & drItem("doc_documento_prefijo") & " - " & drItem("doc_documento_documento_numero") & "</a></td>" & _
                                                                     "<td style='width:200px;'>" & drItem("estado") & "</td>" & _
                                                                     "<td>" & str_fechaDoc & "</td>" & _
                                                                     "<td onkeypress=""return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"" style='width:200px;'>" & str_precioVenta & "</td><td style='width:200px;'>" & str_equipoTmp & "</td></tr>"
                                    End If
                                End If
                            End If

                        End If
                    Next

                    ' The table is closed and the row added even when no item matched, so such a
                    ' catalog shows only the header row.
                    drTemporal("Documentos") &= "</table>"
                    dttCatalogosTmp.Rows.Add(drTemporal)
                Next
            End If

            'aqui se muestra la grilla con los catalagos

            'Verificamos si algunos de los datafield tiene una coma, esos datafield deben ser traducidos
            With grvCatalogos
                ' A header text containing a comma is replaced by a resource lookup. For
                ' "Catalogo,Texto", "Catalogo" is used both as the key and as the default text.
                For Each drColumna In .Columns
                    If drColumna.HeaderText <> "" Then
                        If drColumna.HeaderText.Contains(",") Then
                            drColumna.HeaderText = f_str_textoDesdeArchivoRecurso(drColumna.HeaderText.Split(",")(0), drColumna.HeaderText.Split(",")(0))
                        End If
                    End If
                Next

                ' Binds even when the table has no rows. The header checkbox script is attached
                ' afterwards only if rows exist.
                .DataSource = dttCatalogosTmp
                .DataBind()
            End With

        Else
            Dim strMensaje As String
            Dim doc_itemDocumentoNuevo As capadatos.samm_datos.doc_itemDocumento
            strMensaje = " no hay documentos habilitados"
            Dim strId As String
            strId = ""
            ' With no reading origin for the subtype, a new item built only with the current user
            ' is saved through the same logic-layer call used by f_str_insertarCatalogos.
            doc_itemDocumentoNuevo = New doc_itemDocumento(f_int_usuarioActual)
            strId = samm_logica.Documento.f_str_guardarItemDocumento(doc_itemDocumentoNuevo, True, f_str_licencia(True), f_str_empresaActual("doc_itemdocumento"), f_int_usuarioActual, True, 0, "")
        End If
    End Sub
    ''' <SUMMARY>
    ''' Evento de aceptar
    ''' </SUMMARY>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' An empty result means every save returned an empty message. In that case the popup is
        ' hidden; otherwise the message is shown. Me.Page must be a FormularioASPX, or the cast
        ' throws.
        Dim str_msg_result As String = f_str_insertarCatalogos()
        If str_msg_result = "" Then
            CType(Me.Page, samm_web.FormularioASPX).popup.a_bol_visible = False
        Else
            lblMensaje.Text = str_msg_result
        End If
        ' The accept event is raised whether saving succeeded or not, so the host control reacts
        ' to the "itemDocumento" command in both cases.
        MyBase.OnAceptar(New CommandEventArgs("itemDocumento", ""))
    End Sub
    ''' <SUMMARY>
    ''' Crear los catalogos seleccionados
    ''' </SUMMARY>

    Public Function f_str_insertarCatalogos() As String
        Dim drFila As GridViewRow
        Dim str_msg As String = ""
        Dim str_idCatalogo As String
        Dim doc_itemDocumentoNuevo As doc_itemDocumento
        Dim cat_catalogo As cat_catalogo

        Dim cat_catalogo_actividad As cat_catalogo_actividad
        Dim doc_documento As doc_documento
        Dim int_idreferencia As Integer
        Dim strList As String
        int_idreferencia = 0
        str_idCatalogo = ""
        Dim str_documento As String
        Dim str_itemsCatalogos As String

        Dim dt_item_Catalogo As DataTable
        Dim str_Valor_Porc As String
        Dim str_nombre_catalogo_pro As String
        Dim doc_subtipoDocumento As doc_subtipoDocumento

        Dim ter_sucursal_cliente As ter_sucursal
        Dim str_idListaPrecio As String
        Dim strList_cliente As String
        Dim cat_listaPrecio As cat_listaPrecio
        Dim DT As DataTable
        Dim DR As DataRow

        Dim ter_tercero_proveedor As ter_tercero
        Dim strList_proveedor As String
        Dim str_IdListaPrecio_proveedor As String
        Dim objListaPrecio As cat_listaPrecio
        Dim dt_item_catalogo_proveedor As DataTable
        Dim dr_item_catalogo_proveedor As DataRow

        ' The new items' document id comes from the "d" query string value, not from the parameter
        ' string given to s_establecerParametro.
        str_documento = HttpContext.Current.Request.QueryString("d")
        ' Takes everything after the first "d=" in the raw URL, so ".../page.aspx?d=45" yields
        ' "45". The document loaded from it provides the type, currency, client and supplier used
        ' below.
        str_itemsCatalogos = Split(Request.RawUrl, "d=")(1)
        doc_documento = New doc_documento(str_itemsCatalogos, f_int_usuarioActual)

        ' The subtype is loaded once, before the loop, only to copy its urgency flag onto every
        ' new item.
        doc_subtipoDocumento = New doc_subtipoDocumento(doc_documento.a_int_id_subtipoDocumento, f_int_usuarioActual)
        ' Rows are handled independently. Only rows whose checkbox is checked create an item, so
        ' nothing is saved when none are checked.
        For Each drFila In grvCatalogos.Rows
            Dim intCantidad As Integer
            intCantidad = grvCatalogos.Rows.Count
            'Importante verificar si hay o no catalagos seleccionados
            'si no hay no realizaramos ninguna accion partimos del supuesto que estan marcados todos.
            str_idCatalogo = ""
            If CType(drFila.FindControl("chb_habilitar"), CheckBox).Checked Then
                str_idCatalogo &= "" & CType(drFila.FindControl("lblId"), Label).Text & ","
                str_idCatalogo = str_idCatalogo.TrimEnd(",")

                int_idreferencia = CInt(str_idCatalogo)
                doc_itemDocumentoNuevo = New doc_itemDocumento(f_int_usuarioActual)
                cat_catalogo = New cat_catalogo(int_idreferencia, f_int_usuarioActual)
                With doc_itemDocumentoNuevo
                    'id_catalogo
                    .a_int_id_catalogo = CInt(str_idCatalogo)

                    'cantidad planeado
                    'Debe buscar la duración estimada
                    If cat_catalogo.a_int_id_tipoCatalogo = 3 Then
                        cat_catalogo_actividad = New cat_catalogo_actividad(int_idreferencia, -1)
                        .a_dbl_cantidadPlaneado = cat_catalogo_actividad.a_dbl_duracionEstimada
                    Else
                        .a_dbl_cantidadPlaneado = 1
                    End If

                    .a_int_id_documento = CInt(str_documento)
                    ' The parent is the view-state item only when that item has no catalog, as
                    ' worked out in f_int_itemSuperior; otherwise it is 0.
                    .a_int_id_itemDocumento_superior = f_int_itemSuperior()

                    'Descripcion del item
                    .a_str_itemDocumento = cat_catalogo.a_str_catalogo

                    ' Only for document type 9 are the catalog's sale price and the value of its
                    ' tax copied onto the item.
                    If doc_documento.a_int_id_tipodocumento = 9 Then

                        .a_dbl_valorUnitarioPlaneado = cat_catalogo.a_dbl_precioVenta

                        'Se debe obtener el impuesto del item actual y asignarlo
                        .a_dbl_porciva = New gen_impuesto(cat_catalogo.a_int_id_impuesto, -1).a_dbl_valor
                    End If

                    ' The found discount is cleared for each row, so a discount from one catalog
                    ' never carries over to the next.
                    str_Valor_Porc = ""
                    dt_item_Catalogo = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("id_listaPrecio = " & doc_itemDocumentoNuevo.a_int_id_listaprecio & "" & " and id_catalogo=" & doc_itemDocumentoNuevo.a_int_id_catalogo, "", "", f_str_empresaActual)
                    ' For document type 7, the client's active price lists are scanned in order.
                    ' Only lists in the document's currency that are marked for purchase count,
                    ' and the first positive porcDto found for this catalog stops both loops.
                    If doc_documento.a_int_id_tipodocumento = 7 Then
                        ter_sucursal_cliente = New ter_sucursal(doc_documento.a_int_id_tercero_cliente, f_str_empresaActual)
                        'Lista de precio de compra
                        strList_cliente = Miscelanea.f_str_campoToComas(ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 " & "and id_tercero in (" & doc_documento.a_int_id_tercero_cliente & ")", "", "", ""), "id_listaprecio", ",")
                        If strList_cliente <> "" Then
                            For Each str_idListaPrecio In strList_cliente.Split(",")
                                If Miscelanea.EsNumero(str_idListaPrecio) Then
                                    cat_listaPrecio = New cat_listaPrecio(CInt(str_idListaPrecio), "01")
                                    If cat_listaPrecio.a_int_id_moneda = doc_documento.a_int_id_moneda And cat_listaPrecio.a_bol_paraCompra Then
                                        DT = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_listaprecio=" & cat_listaPrecio.a_int_id & " and id_catalogo =" & int_idreferencia, _
                                            "", "id,porcDto", "01")
                                        For Each DR In DT.Rows
                                            If Not IsDBNull(DR("porcDto")) Then
                                                If DR("porcDto") > 0 Then
                                                    str_Valor_Porc = DR("porcDto")
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                                If str_Valor_Porc <> "" Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    'obtenemos la lista de precio que tiene el tercero en su configuracion

                    strList = Catalogo.dtt_preciosCompraXCatalogoDTO(doc_documento.a_int_id, int_idreferencia, doc_documento.a_int_id_moneda)
                    ' A non-empty result is converted to the item's discount. A discount found in
                    ' the price lists below replaces it, because that assignment comes later.
                    If strList <> "" Then
                        .a_dbl_porcdto = strList
                    End If
                    str_nombre_catalogo_pro = ""

                    ' Also for type 7, the supplier's lists are scanned the same way. A positive
                    ' discount there also brings the catalog's name in that list. If the client
                    ' scan already found a discount, the check after the first numeric list exits,
                    ' so only that list is examined.
                    If doc_documento.a_int_id_tipodocumento = 7 Then
                        ter_tercero_proveedor = New ter_tercero(doc_documento.a_int_id_tercero_proveedor, f_int_usuarioActual)
                        strList_proveedor = Miscelanea.f_str_campoToComas(ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 " & "and id_tercero in (" & ter_tercero_proveedor.a_int_id & ")", "", "", ""), "id_listaprecio", ",")
                        If strList_proveedor <> "" Then
                            For Each str_IdListaPrecio_proveedor In strList_proveedor.Split(",")
                                If Miscelanea.EsNumero(str_IdListaPrecio_proveedor) Then
                                    objListaPrecio = New cat_listaPrecio(CInt(str_IdListaPrecio_proveedor), "01")
                                    If objListaPrecio.a_int_id_moneda = doc_documento.a_int_id_moneda And objListaPrecio.a_bol_paraCompra Then
                                        dt_item_catalogo_proveedor = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 " & "and id_listaprecio=" & objListaPrecio.a_int_id & "" & " and id_catalogo =" & int_idreferencia, "", "id,porcDto,catalogo_listaPrecio", "01")
                                        For Each dr_item_catalogo_proveedor In dt_item_catalogo_proveedor.Rows
                                            If IsDBNull(dr_item_catalogo_proveedor("porcDto")) = False Then
                                                If dr_item_catalogo_proveedor("porcDto") > 0 Then
                                                    str_Valor_Porc = dr_item_catalogo_proveedor("porcDto")
                                                    str_nombre_catalogo_pro = dr_item_catalogo_proveedor("catalogo_listaPrecio")
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                                If str_Valor_Porc <> "" Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                    If str_Valor_Porc <> "" Then
                        .a_dbl_porcdto = Convert.ToDouble(str_Valor_Porc)
                    End If
                    If str_nombre_catalogo_pro <> "" Then
                        ' The supplier list's catalog name replaces the catalog description as the
                        ' item text.
                        .a_str_itemDocumento = str_nombre_catalogo_pro
                    End If
                    ' Urgency is copied from the document's subtype and is the same for every item
                    ' created in this call.
                    doc_itemDocumentoNuevo.a_bol_esUrgente = doc_subtipoDocumento.a_bol_valUrgente
                End With

                ' Each checked row is saved on its own. str_msg is overwritten each time, so only
                ' the message from the last saved row is returned.
                str_msg = samm_logica.Documento.f_str_guardarItemDocumento(doc_itemDocumentoNuevo, True, f_str_licencia(True), f_str_empresaActual("doc_itemdocumento"), f_int_usuarioActual, True, 0, "")
            End If
        Next


        ' Raised after the loop even when no row was checked.
        MyBase.OnAceptar(New CommandEventArgs("itemDocumento", ""))

        ' An empty string tells the click handler to close the popup.
        f_str_insertarCatalogos = str_msg
    End Function
End Class
