' Shows the pending items of one document type in a grid, so the user can discard them or add the
' selected ones to a document, either an existing one or new ones it creates. s_enlazar reads the
' pipe-separated str_valores, keeps the values in ViewState, builds the grid through
' s_construirDocumentosPendientes and fills the subtype list. s_ejecutarSugeridos first marks the
' rows checked for discarding, then s_agregarElementosAdocumento collects the checked rows and
' hands them to f_str_crearDocumento. That function's result is passed to s_abrirPop, which
' reopens this popup with the new ids as the third field of its parameter, and s_enlazar then
' renders them as links.
Imports capadatos.samm_datos
Imports samm_web
Imports samm_logica
Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports controles

Partial Class controles_general_sugeridos
    Inherits sugerido

#Region "Propiedades Heredadas"
    ''' <summary>
    ''' These properties keep their values in ViewState, so what s_enlazar sets on the first request
    ''' is still there on the postback that runs s_ejecutarSugeridos. An unset key reads back as
    ''' Nothing.
    ''' </summary>
    Public Property a_str_tipoDocumento() As String
        Get
            Return CType(ViewState("a_str_tipoDocumento"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_tipoDocumento") = value
        End Set
    End Property
    Public Property a_str_usuario() As String
        Get
            Return CType(ViewState("a_str_usuario"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_usuario") = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the target document id as text. Every caller converts it with CType to Double or
    ''' Integer, and a value of zero or less means new documents are to be created.
    ''' </summary>
    Public Property a_int_idDocumento() As String
        Get
            Return CType(ViewState("a_int_idDocumento"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property
    ''' <summary>
    ''' Branch code prefix taken from field 3 of str_valores. When it is not empty,
    ''' s_construirDocumentosPendientes keeps only pendings whose document branch code starts with
    ''' it.
    ''' </summary>
    Public Property p_sucursal() As String
        Get
            Return CType(ViewState("p_sucursal"), String)
        End Get
        Set(ByVal value As String)
            ViewState("p_sucursal") = value
        End Set
    End Property
    ''' <summary>
    ''' Family id from field 4 of str_valores. A positive value limits pendings to catalog items of
    ''' that family and of every family whose code starts with its code.
    ''' </summary>
    Public Property p_familia() As String
        Get
            Return CType(ViewState("p_familia"), String)
        End Get
        Set(ByVal value As String)
            ViewState("p_familia") = value
        End Set
    End Property
    ''' <summary>
    ''' Pending classification id from field 5 of str_valores. A positive value adds an
    ''' id_tipoPendiente filter.
    ''' </summary>
    Public Property a_str_clasificacion() As String
        Get
            Return CType(ViewState("a_str_clasificacion"), String)
        End Get
        Set(ByVal value As String)
            ViewState("a_str_clasificacion") = value
        End Set
    End Property ' Si a_int_idDocumento => 0 el docs destino es uno solo y hay que enlazarle los elems de sugerr
#End Region
#Region "Metodos Sobreescritos"
    ''' <summary>
    ''' str_valores fields are split on the pipe character. Field 0 is the document type name, 1 the
    ''' user/client id and 2 an optional comma list of created document ids. Fields 3 to 5 are
    ''' optional and read only when present.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)

        ' Stored before anything else, because s_construirDocumentosPendientes and the grid rows
        ' read it while the grid is being built.
        a_int_idDocumento = CType(p_id, String)
        Dim dttabla, dtItemsPosibles As DataTable
        Dim drfila As DataRow
        Dim docPadre As doc_documento
        Dim str_tipoDoc, strLabel As String
        ' Looks up the active document type whose name equals field 0. Apostrophes are doubled so
        ' a name containing one still forms a valid filter literal.
        dttabla = doc_tipoDocumento.f_dttdoc_tipoDocumentos("active = 1 and tipoDocumento = '" + str_valores.Split("|"c)(0).Replace("'", "''") + "' ", "", "", web.f_str_empresaActual)
        ' Reads the first matching row, so a name with no active type raises an error here.
        a_str_tipoDocumento = CType(dttabla.Rows(0).Item("id"), String)
        a_str_usuario = str_valores.Split("|"c)(1)
        If str_valores.Split("|"c).Length > 3 Then p_sucursal = str_valores.Split("|"c)(3)
        If str_valores.Split("|"c).Length > 4 Then p_familia = str_valores.Split("|"c)(4)
        If str_valores.Split("|"c).Length > 5 Then a_str_clasificacion = str_valores.Split("|"c)(5)
        ' The grid is built before the branch below, and that branch may overwrite the
        ' bln_haySugeridos value the builder set.
        s_construirDocumentosPendientes()
        ' Not applies to the whole comparison. The subtype list is filled only when no target
        ' document exists (id of zero or less) and the type is not documentoAdjunto.
        ' f_str_crearDocumento reads the chosen subtype from this list.
        If Not CType(a_int_idDocumento, Double) > 0 And Not a_str_tipoDocumento = enu_tipoDocumento.documentoAdjunto Then
            lbl_subtipoDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_subtipodocumento_subtipodocumento")
            ' Every active subtype of the resolved type becomes a list item, with its name as the
            ' text and its id as the value.
            dtItemsPosibles = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("active = 1 and id_tipoDocumento=" + a_str_tipoDocumento, "", "", "")
            drp_subtipoDocumento.Items.Clear()
            For Each drfila In dtItemsPosibles.Rows
                drp_subtipoDocumento.Items.Add(New ListItem(CType(drfila("subtipoDocumento"), String), CType(drfila("id"), String)))
            Next drfila
        Else
            ' For an existing target, or for documentoAdjunto, the subtype list is hidden. The
            ' flag is forced to True for documentoAdjunto and to False otherwise, whatever rows
            ' the grid holds.
            If a_str_tipoDocumento = enu_tipoDocumento.documentoAdjunto Then
                bln_haySugeridos = True
            Else
                bln_haySugeridos = False
            End If
            lbl_subtipoDocumento.Visible = False
            drp_subtipoDocumento.Visible = False
        End If
        ' Field 2 is filled when s_abrirPop reopens this control after f_str_crearDocumento ran.
        ' It then holds either the comma list of new ids or an error message returned by an
        ' insert.
        If Not str_valores.Split("|"c)(2) = "" Then
            Try
                lblDocCreado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_documentoCreado") & " "
                ' The type code names the form page the links open. The order-purchase code is
                ' rewritten to the camel-cased spelling used in the link path.
                str_tipoDoc = New doc_tipoDocumento(Integer.Parse(a_str_tipoDocumento), -1).a_str_tipoDocumento_codigo
                If str_tipoDoc = "doc_documento_ordencompra" Then str_tipoDoc = "doc_documento_ordenCompra"
                ' Each id becomes a link showing the document prefix and number, appended after
                ' whatever text lblNoDoc already holds. For example "41,42" yields two links, one
                ' per line.
                For Each strLabel In str_valores.Split("|"c)(2).Split(","c)
                    docPadre = New doc_documento(Integer.Parse(strLabel), -1)
                    With lblNoDoc
                        .Text = lblNoDoc.Text + "<br /><a href='../../forms/doc/" + str_tipoDoc + ".aspx?id=" + strLabel + "' target='_blank'>" + _
                                docPadre.a_str_prefijo + " - " + CType(docPadre.a_int_documento_numero, String) + "</a>"
                    End With
                Next strLabel
            Catch ex As Exception
                ' If a piece fails to parse or load, as happens when field 2 carries an error
                ' message, the whole field is shown as plain text.
                lblNoDoc.Text = str_valores.Split("|"c)(2)
            End Try
        End If
    End Sub ' Enlazar especialmente los controles adicionales
    ''' <summary>
    ''' Discards run first and are saved before any document is created. A row checked in both
    ''' columns is therefore marked forgotten and still added.
    ''' </summary>
    Public Overrides Sub s_ejecutarSugeridos()
        s_descartarelementos()
        ' bln_cerrarPOP takes the same value as the add result. It is True only when rows were
        ' selected and no existing target document was set.
        If Not s_agregarElementosAdocumento() Then
            bln_cerrarPOP = False
        Else
            bln_cerrarPOP = True
        End If
    End Sub ' metodo sobreescrito que ejecuta los métodos de descartar y agregar elementos
#End Region
    ''' <summary>
    ''' Builds the pending-items grid. For each row it adds origin links, links to documents already
    ''' holding the item, and print links for technical reports. It then sets the header texts, the
    ''' select-all scripts and a technician tooltip per row.
    ''' </summary>
    Public Sub s_construirDocumentosPendientes()
        Dim dtDocPendientes, dtDocumentos, dtSeguridadDoc, dtTemp As DataTable
        Dim drfila, drDocumentos As DataRow
        Dim docTemp As doc_itemDocumento
        Dim str_filtroPendientes As String = ""
        Dim str_filtroSubTipoDoc As String = ""
        Dim str_filtroClasificacion As String = ""
        Dim str_filtroPendienteDocumento As String = ""
        Dim str_tipoDoc, strId As String
        Dim bln_imprimirReportes As Boolean
        Dim seg As Seguridad

        Dim i As Integer
        ' Both labels are cleared first, so the messages from an earlier bind do not carry over.
        ' s_enlazar may append created-document links to lblNoDoc after this method runs.
        lblDocCreado.Text = ""
        lblNoDoc.Text = ""
        lblNoDoc.Attributes.Add("style", "text-decoration: none; cursor:none")
        ' A positive user id limits pendings to documents whose client is that id. The second
        ' filter is built but this method never uses it.
        If CType(a_str_usuario, Integer) > 0 Then
            str_filtroPendientes = " and id_documento in (select id from doc_documento where id_tercero_cliente = " + a_str_usuario + ") "
            str_filtroSubTipoDoc = " and id_usuario = " + a_str_usuario + " "
        End If
        If CType(p_familia, Integer) > 0 Then
            ' Loads the chosen family and then every family whose code starts with that family's
            ' code. For example code "01" also matches "0101" and "0102", and all their ids are
            ' joined into an IN list on id_catalogo.
            dtTemp = gen_familia.f_dttgen_familias("familia_codigo like '" + New gen_familia(CType(p_familia, Integer), web.f_int_usuarioActual).a_str_familia_codigo + "%'", "", "", "")
            str_filtroPendienteDocumento = " and id_catalogo in (" + Miscelanea.f_str_campoToComas(dtTemp, "id", ",") + ")"
        End If
        If CType(a_str_clasificacion, Integer) > 0 Then
            str_filtroClasificacion = " and id_tipoPendiente =" & a_str_clasificacion
        End If
        ' Only active pendings that are not forgotten are listed, ordered by catalog type and then
        ' by creation date. s_descartarelementos sets the forgotten flag, which removes rows from
        ' this query.
        dtDocPendientes = doc_pendienteDocumento.f_dttdoc_pendienteDocumentos("active = 1 and olvidar = 0 and id_tipoDocumento = " + a_str_tipoDocumento + " " + _
                                                                              str_filtroPendientes + str_filtroClasificacion + " " + str_filtroPendienteDocumento, _
                                                                              "cat_tipocatalogo_tipocatalogo asc , fechaCreacion asc", _
                                                                              "", web.f_str_empresaActual)
        ' With a branch prefix, the first result is replaced by a query that repeats the same
        ' filters. It adds a condition keeping only pending documents whose recursive branch code
        ' starts with the prefix.
        If Not p_sucursal = "" Then
            dtDocPendientes = doc_pendienteDocumento.f_dttdoc_pendienteDocumentos("[view_doc_pendienteDocumento].id_documento in ( select id from V_documentoSucursal where codigoRecursiva  like '" + p_sucursal.Replace("'", "''") + "%'" + _
                                                                                  "and id_tipoDocumento = " + a_str_tipoDocumento + ") and active = 1 and olvidar = 0 and id_tipoDocumento = " + a_str_tipoDocumento + " " + _
                                                                                   str_filtroPendientes + " " + _
                                                                                   str_filtroPendienteDocumento + str_filtroClasificacion, "cat_tipocatalogo_tipocatalogo asc, fechaCreacion asc", "", web.f_str_empresaActual)
        End If
        ' These extra columns are filled per row below and are read by the grid binding.
        dtDocPendientes.Columns.Add("documentoOrigen")
        dtDocPendientes.Columns.Add("subtipoCatalogo")
        dtDocPendientes.Columns.Add("tipoDocumento")
        dtDocPendientes.Columns.Add("idDocumento")
        dtDocPendientes.Columns.Add("documentos")
        dtDocPendientes.Columns.Add("id_documentoDestino")
        dtDocPendientes.Columns.Add("link_firma", GetType(String))
        dtDocPendientes.Columns.Add("link_imprimir", GetType(String))
        dtDocPendientes.Columns.Add("link_imprimirConFirma", GetType(String))
        ' The print permission is checked once for the current role and applies to every row.
        seg = New Seguridad
        seg.s_setPermisos(CType(web.f_str_rolActual, Integer))
        bln_imprimirReportes = True
        If Not seg.f_bln_tienePermiso("ort_reporteTecnico", "imprimir") Then bln_imprimirReportes = False
        For Each drfila In dtDocPendientes.Rows
            ' Loads the pending's own document to build the origin link from its subtype's
            ' document type. Rows whose document is not found keep an empty origin cell.
            dtDocumentos = doc_documento.f_dttdoc_documentos("id = " & drfila("id_documento"), "", "", web.f_str_empresaActual)
            If dtDocumentos.Rows.Count > 0 Then
                str_tipoDoc = New doc_tipoDocumento(Integer.Parse(CType(dtDocumentos.Rows(0).Item("doc_subtipoDocumento_id_tipoDocumento"), String)), -1).a_str_tipoDocumento_codigo
                If str_tipoDoc = "doc_documento_ordencompra" Then str_tipoDoc = "doc_documento_ordenCompra"
                drfila("documentoOrigen") = "<a href='../../forms/doc/" + str_tipoDoc + ".aspx?id=" & drfila("id_documento") & "' target='_blank'>" & drfila("doc_documento_prefijo") & " - " & drfila("doc_documento_documento_numero") & "</a>"
            End If
            ' Each active link between this pending and an item document adds a line with a link
            ' to the document holding that item. These links use the page of the current document
            ' type, not the type of the linked document.
            dtSeguridadDoc = doc_pendienteDocumento_doc_itemDocumento.f_dttdoc_pendienteDocumento_doc_itemDocumentos("active = 1 and id_pendienteDocumento = " & drfila("id"), "", "", web.f_str_empresaActual)
            For Each drDocumentos In dtSeguridadDoc.Rows
                docTemp = New doc_itemDocumento(CType(drDocumentos("id_itemDocumento"), Integer), CType("-1", Integer))
                str_tipoDoc = New doc_tipoDocumento(Integer.Parse(a_str_tipoDocumento), -1).a_str_tipoDocumento_codigo
                If str_tipoDoc = "doc_documento_ordencompra" Then str_tipoDoc = "doc_documento_ordenCompra"
                drfila("documentos") &= "<a href='../../forms/doc/" + str_tipoDoc + ".aspx?id=" + CType(docTemp.a_int_id_documento, String) + "' target='_blank'>" + New doc_documento(docTemp.a_int_id_documento, -1).a_str_prefijo + " - " + CType(New doc_documento(docTemp.a_int_id_documento, -1).a_int_documento_numero, String) + "</a><br />"
            Next drDocumentos
            ' Copies of values the grid binds under other column names.
            drfila("subtipoCatalogo") = drfila("cat_tipocatalogo_tipocatalogo")
            drfila("tipoDocumento") = a_str_tipoDocumento
            drfila("idDocumento") = a_int_idDocumento
            ' The signature flag starts out False and turns True only when printing is not allowed
            ' and the report has a signature.
            drfila("link_firma") = False
            ' Signatures recorded for the row's technical report. A non-empty result means the
            ' report is signed, and that decides which print column gets the link.
            dtTemp = gen_firma.f_dttgen_firmas("tabla='ort_reporteTecnico' and idObjeto = " & drfila("id_reporteTecnico"), "", "idObjeto as id_reporteTecnico", web.f_str_empresaActual)
            If drfila("id_reporteTecnico") > 0 Then
                If bln_imprimirReportes Then
                    strId = ""
                    ' With the print-with-signature preference set to "1", the link opens the PDF
                    ' export of the signed format directly in a new window. Otherwise it opens the
                    ' report print popup with the same format and report id.
                    If web.f_str_leerPreferencia(enu_preferencias.imprimirReporteConFirma.ToString) = "1" Then
                        strId = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" + CType(samm_logica.Reporte.f_int_idFormatoFirmado(CType(drfila("id_reporteTecnico"), Integer), web.f_str_empresaActual), String) + "&acep=1&t=doc_documento_salida&key=rfi&id=" & drfila("id_reporteTecnico") & "&exportPDF=1','_blank')"
                    Else
                        strId = "javascript: popup_ventanaNuevo('ort_reporteTecnico','imp',null,null,'&qry=r=" + CType(samm_logica.Reporte.f_int_idFormatoFirmado(CType(drfila("id_reporteTecnico"), Integer), web.f_str_empresaActual), String) + "|id=" & drfila("id_reporteTecnico") & "|acep=1');return false;"
                    End If
                    ' Exactly one of the two print columns receives the script and the other is
                    ' emptied. Signed reports use the with-signature column.
                    If dtTemp.Rows.Count > 0 Then
                        drfila("link_imprimirConFirma") = strId
                        drfila("link_imprimir") = ""
                    Else
                        drfila("link_imprimir") = strId
                        drfila("link_imprimirConFirma") = ""
                    End If
                Else
                    ' Without print permission no print link is given, and a signed report is only
                    ' shown through the signature flag.
                    If dtTemp.Rows.Count > 0 Then
                        drfila("link_firma") = True
                    End If
                    drfila("link_imprimir") = ""
                    drfila("link_imprimirConFirma") = ""
                End If
            Else
                ' Rows with no technical report get no print links.
                drfila("link_imprimir") = ""
                drfila("link_imprimirConFirma") = ""
            End If
        Next drfila
        ' A header written as "resourceFile,key" is swapped for the localized text from that
        ' resource. Headers without a comma stay as they are.
        For Each drc As DataControlField In grvDocumentos.Columns
            If Not drc.HeaderText = "" Then
                If drc.HeaderText.Contains(",") Then
                    drc.HeaderText = web.f_str_textoDesdeArchivoRecurso(drc.HeaderText.Split(","c)(0), drc.HeaderText.Split(","c)(1))
                End If
            End If
        Next drc
        With grvDocumentos
            .DataSource = dtDocPendientes
            .DataBind()
        End With

        ' The header row is read only after rows were bound, because the header controls are
        ' looked up on it.
        If dtDocPendientes.Rows.Count > 0 Then
            CType(grvDocumentos.HeaderRow.FindControl("lbl_tituloEliminar"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tituloEliminar")
            CType(grvDocumentos.HeaderRow.FindControl("lbl_tituloDocumentoOrigen"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_sugeridos_documento")
            ' The add column header is shown unless the type id is the literal "8" with no target
            ' document. In that case the header select-all box is hidden instead.
            If Not (a_str_tipoDocumento = "8") Or CType(a_int_idDocumento, Double) > 0 Then
                CType(grvDocumentos.HeaderRow.FindControl("lbl_tituloAgregar"), Label).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tituloAgregar")
            Else
                CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Visible = False
            End If
        End If
        If grvDocumentos.Rows.Count > 0 Then
            If Not (a_str_tipoDocumento = "8") Or CType(a_int_idDocumento, Double) > 0 Then
                ' The select-all scripts receive the row count and a column marker, "2" for adding
                ' and "1" for discarding. They are wired only when rows exist.
                CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Attributes("onclick") = "javascript:s_checkTodoEnable(this," + CType(grvDocumentos.Rows.Count, String) + ",'2');"
                CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).Checked = False
                CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionar"), CheckBox).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tooltipAgregar") + " " & dtDocPendientes.Rows(0).Item("doc_tipoDocumento_tipoDocumento")
            End If
            CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionarElim"), CheckBox).Attributes("onclick") = "javascript:s_dosCheckTodo(this," + CType(grvDocumentos.Rows.Count, String) + ",'1');"
            CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionarElim"), CheckBox).Checked = False
            CType(grvDocumentos.HeaderRow.FindControl("chb_seleccionarElim"), CheckBox).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tooltipEliminar")
            ' With rows present the section title is set and the flag reports that there are
            ' suggestions.
            lblDocumentos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentosPendientes")
            bln_haySugeridos = True
        Else
            ' An empty result shows the no-suggestions text and hides the subtype list, so nothing
            ' can be created.
            lblNoDoc.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_nohaysugeridos")
            lbl_subtipoDocumento.Visible = False
            drp_subtipoDocumento.Visible = False
            bln_haySugeridos = False
        End If
        ' The counter i walks dtDocPendientes in step with the grid rows. This assumes each grid
        ' row maps one to one, in the same order, to a table row.
        i = 0
        For Each grv As GridViewRow In grvDocumentos.Rows
            CType(grv.FindControl("chb_seleccionarElim"), CheckBox).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tooltipEliminar")
            CType(grv.FindControl("chb_seleccionar"), CheckBox).ToolTip = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "elementosPendientes_tooltipAgregarNuevoDoc")
            CType(grv.FindControl("lbl_documentoOrigen"), Label).ToolTip = CType(dtDocPendientes.Rows(i).Item("doc_documento_documento"), String)
            ' For entrada, requisicion and salida types, the add box is disabled when the row's
            ' catalog item belongs to a catalog type that does not affect inventory.
            If enu_tipoDocumento.entrada = a_str_tipoDocumento Or enu_tipoDocumento.requisicion = a_str_tipoDocumento Or enu_tipoDocumento.salida = a_str_tipoDocumento Then
                Dim tipoCatalogo As New cat_tipoCatalogo(New cat_catalogo(CType(CType(grv.FindControl("lblIdCatalogo"), Label).Text, Integer), CType("-1", Integer)).a_int_id_tipoCatalogo, CType("-1", Integer))
                If Not CBool(tipoCatalogo.a_bol_afectaInventario) Then
                    CType(grv.FindControl("chb_seleccionar"), CheckBox).Enabled = False
                End If
            End If
            ' The same target type code is resolved again on each row.
            str_tipoDoc = New doc_tipoDocumento(Integer.Parse(a_str_tipoDocumento), -1).a_str_tipoDocumento_codigo
            If str_tipoDoc = "doc_documento_ordencompra" Then str_tipoDoc = "doc_documento_ordenCompra"
            Dim imbReporte As ImageButton = CType(grv.FindControl("imb_reporteTecnico"), ImageButton)

            'colocando bocadillo con tecnicos sobre boton de ver calendario
            If dtDocPendientes.Rows(i).Item("id_reporteTecnico") > 0 Then
                Dim dtTecnicos As DataTable
                ' Loads the active schedules of programming type 6 for the row's technical report.
                ' These supply the technician names for the tooltip.
                dtTecnicos = ort_programacion.f_dttort_programaciones("active = 1 and id_tipoProgramacion = 6 and id_reporteTecnico = " & dtDocPendientes.Rows(i).Item("id_reporteTecnico"), "", "", web.f_str_empresaActual)
                ' Despite its name, this holds the previous row's user id, so a name repeated in
                ' consecutive rows is listed once. For users 5, 5, 7, 5 the list shows 5, 7, 5.
                Dim datFechaAnterior As Integer = 0
                Dim strTextoBocadillo As String = ""
                ' Every stored value goes through f_str_textoBocadillo before it enters the script
                ' text, so quotes and line breaks cannot end the JavaScript string early.
                strTextoBocadillo &= "<strong>" & f_str_textoBocadillo(dtDocPendientes.Rows(i).Item("ort_reporteTecnico_reporteTecnico")) & "</strong><br />"
                strTextoBocadillo += "<strong>" + web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "ort_reporteTecnicoCodigo") + ": </strong>"
                strTextoBocadillo &= f_str_textoBocadillo(dtDocPendientes.Rows(i).Item("ort_reporteTecnico_reporteTecnico_codigo")) & "<br />"
                strTextoBocadillo += "<strong>" + web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "ort_reporteTecnicoNumero") + ": </strong>"
                strTextoBocadillo &= f_str_textoBocadillo(dtDocPendientes.Rows(i).Item("ort_reporteTecnico_numero")) & "<br />"
                strTextoBocadillo += "<strong>" + web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "seg_cargo_estecnico") + ": </strong><br />"


                For Each drfecha As DataRow In dtTecnicos.Rows
                    If Not datFechaAnterior = drfecha.Item("id_usuario") Then
                        strTextoBocadillo &= "•  " & f_str_textoBocadillo(drfecha.Item("seg_usuario_nombre")) & "<br />"
                    End If
                    datFechaAnterior = drfecha.Item("id_usuario")
                Next drfecha

                ' The tooltip script shows the built HTML next to the pointer and raises its
                ' z-index so it is drawn above the grid. The mouse-out script hides it again.
                imbReporte.Attributes("onmouseover") = "javascript:s_mostrarBocadillo(event,'" + strTextoBocadillo + "'); document.getElementById('tbl_bocadillo').style.position='absolute'; document.getElementById('tbl_bocadillo').style.zIndex='100000';"
                imbReporte.Attributes("onmouseout") = "javascript:document.getElementById('tbl_bocadillo').style.display='none';"
                imbReporte.Visible = True
                CType(grv.FindControl("imb_reporteTecnico"), ImageButton).Visible = True

            Else
                ' ocultando boton de calendario si ese documento pendiente no se origina de un reporte tecnico
                CType(grv.FindControl("imb_reporteTecnico"), ImageButton).Visible = False
            End If


            ' The reference is dropped and the table index advanced, keeping i aligned with the
            ' next grid row.
            imbReporte = Nothing
            i = i + 1
        Next grv
    End Sub ' Se contruye la grilla con los doc´suentos pendientes ajenos al actual, por crear
    ''' <summary>
    ''' Returns a comma list of document ids that received the items, or the first non-empty insert
    ''' message. p_str_elementosSugeridos is the "(id,id)" list built by
    ''' s_agregarElementosAdocumento, and p_arr_docsOrigen holds the distinct origin document ids.
    ''' </summary>
    Public Function f_str_crearDocumento(ByVal p_str_elementosSugeridos As String, ByVal p_arr_docsOrigen As ArrayList) As String
        Dim str_valorRet, strRetorno As String
        Dim bln_consolidado As Boolean
        Dim dttPrioridad, dttMoneda, dtConfig, dttDocOrigen, dttElementosAgregados As DataTable
        Dim tipoDoc As enu_tipoDocumento
        Dim idDocumentoNuevo As Integer
        str_valorRet = ""
        strRetorno = ""
        ' The stored type id is turned into the enum that picks which document class is created
        ' below.
        tipoDoc = CType(Integer.Parse(a_str_tipoDocumento), enu_tipoDocumento)
        ' A new document is built only when there is no target id. Otherwise the else branch adds
        ' the items straight into the existing document.
        If Not CType(a_int_idDocumento, Double) > 0 Then
            dttPrioridad = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("active = 1 and id_tipoDocumento=" + a_str_tipoDocumento, "", "", web.f_str_empresaActual("doc_estadotipodocumento"))
            dttMoneda = gen_moneda.f_dttgen_monedas("active = 1", "", " top(1) * ", web.f_str_empresaActual("doc_estadotipodocumento"))
            dtConfig = gen_config.f_dttgen_configes("config = 'EnlazarSugeridosOTOrigen' and modulo = 'ots'", "", "", web.f_str_empresaActual)
            ' A configuration value of 0 turns consolidation off. With it on, each origin gets its
            ' own document linked to it. With it off, the parent link is 0 and the loop ends after
            ' the first successful document.
            bln_consolidado = CBool(IIf(dtConfig.Rows(0)("valor") = 0, False, True))
            ' For example, with origins 12 and 15 and consolidation on, two documents are created.
            ' With it off, one document is created from the data of origin 12.
            For i As Integer = 0 To p_arr_docsOrigen.Count - 1
                dttDocOrigen = doc_documento.f_dttdoc_documentos("id = " & p_arr_docsOrigen.Item(i), "", "", web.f_str_empresaActual)
                ' Parent-document data gives the branch and zone fields used by several of the
                ' types below. The first row is read without a check.
                dttElementosAgregados = samm_logica.Documento.f_dtt_datosDocPadre(CType(dttDocOrigen.Rows(0)("id"), Integer), web.f_int_usuarioActual, web.f_str_empresaActual)
                Select Case tipoDoc
                    Case enu_tipoDocumento.orden_trabajo
                        With New doc_documento_ot(web.f_int_usuarioActual)
                            ' The parent document link is the origin id only when consolidated,
                            ' otherwise 0.
                            .a_int_id_documento = CType(IIf(bln_consolidado, dttDocOrigen.Rows(0)("id"), 0), Integer)
                            ' The subtype comes from the list filled by s_enlazar. If that list is
                            ' empty, the conversion fails.
                            .a_int_id_subtipoDocumento = CType(drp_subtipoDocumento.SelectedValue, Integer)
                            .a_dat_fecha_fh = Now
                            ' The first active service type and the first active requesting
                            ' department are used as defaults.
                            .a_int_id_tipoServicio = CType(gen_tipoServicio.f_dttgen_tipoServicios("active = 1", "", " top(1) * ", web.f_str_empresaActual).Rows(0).Item("id"), Integer)
                            .a_int_id_departamentoSolicitud = CType(ort_departamentoSolicitud.f_dttort_departamentoSolicitudes("active = 1", "", " top(1) * ", web.f_str_empresaActual).Rows(0).Item("id"), Integer)
                            .a_int_id_tercero_cliente = CType(dttDocOrigen.Rows(0)("id_tercero_cliente"), Integer)
                            .a_int_id_sucursal = CType(dttElementosAgregados.Rows(0)("id_sucursal"), Integer)
                            .a_int_id_prioridadDocumento = CType(dttPrioridad.Rows(0)("id"), Integer)
                            ' The deadline is derived from the priority, the current time and an
                            ' equipment object built with id 0. The suggested date copies it.
                            .a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(.a_int_id_prioridadDocumento, Now, New equ_equipo(0, -1))
                            .a_dat_fechaSugerida_fh = .a_dat_fechaLimite_fh
                            .a_int_id_zona = CType(dttElementosAgregados.Rows(0)("ter_sucursal_id_zona"), Integer)
                            .a_str_direccionUbicacion = CType(dttDocOrigen.Rows(0)("ter_tercero_cliente_direccion"), String)
                            .a_str_telefono = CType(dttDocOrigen.Rows(0)("ter_tercero_cliente_telefono"), String)
                            .a_str_motivoServicio = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_motivoCrearDoc")
                            .a_str_documento_ot = OT.f_str_CMMOT(New equ_equipo(.a_int_id_equipo, -1).a_str_equipo_serial, New equ_equipo(.a_int_id_equipo, -1).a_str_equipo, CType(dttElementosAgregados.Rows(0)("ter_sucursal_sucursal"), String), CType(dttDocOrigen.Rows(0)("ter_tercero_cliente_tercero"), String))
                            ' The prefix comes from the fixed OT request subtype, not from the
                            ' subtype picked in the list.
                            .a_str_prefijo = New doc_subtipoDocumento(CType(enu_subTipoDocumento.subtipoDocumento_solicitudOT, Integer), -1).a_str_prefijo
                            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(.a_int_id_subtipoDocumento, enu_subTipoDocumento), web.f_str_empresaActual("doc_estadotipodocumento"))
                            .a_int_id_contrato = 0
                            ' An empty return means the insert succeeded and the new id can be
                            ' read.
                            str_valorRet = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                            If str_valorRet = "" Then idDocumentoNuevo = .a_int_id
                        End With
                    Case enu_tipoDocumento.documento_alquiler
                        With New doc_documento_alquiler(web.f_int_usuarioActual)
                            .a_int_id_documento = CType(IIf(bln_consolidado, dttDocOrigen.Rows(0)("id"), 0), Integer)
                            .a_int_id_subtipoDocumento = CType(drp_subtipoDocumento.SelectedValue, Integer)
                            .a_dat_fecha_fh = Now
                            .a_int_id_prioridadDocumento = CType(dttPrioridad.Rows(0)("id"), Integer)
                            .a_str_documento_alquiler = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_asuntoCrearDoc")
                            .a_int_id_tercero_cliente = CType(dttDocOrigen.Rows(0)("id_tercero_cliente"), Integer)
                            .a_str_prefijo = New doc_subtipoDocumento(.a_int_id_subtipoDocumento, -1).a_str_prefijo
                            ' For rentals, the deadline and suggested date are both the current
                            ' time rather than a priority-based date.
                            .a_dat_fechaLimite_fh = Now
                            .a_bol_mesVencido = True
                            .a_dat_fechaSugerida_fh = Now
                            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(.a_int_id_subtipoDocumento, enu_subTipoDocumento), web.f_str_empresaActual("doc_estadotipodocumento"))
                            str_valorRet = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                            If str_valorRet = "" Then idDocumentoNuevo = .a_int_id
                        End With
                    Case enu_tipoDocumento.cotizacion
                        With New doc_documento_cotizacion(CType(0, Integer), web.f_int_usuarioActual)
                            .a_int_id_documento = CType(IIf(bln_consolidado, dttDocOrigen.Rows(0)("id"), 0), Integer)
                            .a_int_id_subtipoDocumento = CType(drp_subtipoDocumento.SelectedValue, Integer)
                            .a_str_documento_cotizacion = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_asuntoCrearDoc")
                            .a_dat_fecha_fh = Now
                            .a_dat_fechaSugerida_fh = .a_dat_fecha_fh
                            .a_int_id_prioridadDocumento = CType(dttPrioridad.Rows(0)("id"), Integer)
                            .a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(.a_int_id_prioridadDocumento, Now, New equ_equipo(0, -1))
                            .a_int_version = 1
                            ' Validity days come from the general parameter of the documents
                            ' module. It must convert to an integer.
                            .a_int_validez = CType(Aplicacion.f_str_parametroGeneral(enu_config.diasValidezCotizacion.ToString, "documentos", web.f_str_empresaActual), Integer)
                            .a_str_contacto = ""
                            .a_int_id_usuario_asesor = web.f_int_usuarioActual
                            .a_int_id_tercero_cliente = CType(dttDocOrigen.Rows(0)("id_tercero_cliente"), Integer)
                            .a_int_id_moneda = CType(dttMoneda.Rows(0)("id"), Integer)
                            .a_bol_esAIU = False
                            .a_str_prefijo = New doc_subtipoDocumento(.a_int_id_subtipoDocumento, -1).a_str_prefijo
                            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(.a_int_id_subtipoDocumento, enu_subTipoDocumento), web.f_str_empresaActual("doc_estadotipodocumento"))
                            str_valorRet = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                            If str_valorRet = "" Then idDocumentoNuevo = .a_int_id
                        End With
                    Case enu_tipoDocumento.entrada
                        With New doc_documento_entrada(CType(0, Integer), web.f_int_usuarioActual)
                            .a_int_id_documento = CType(IIf(bln_consolidado, dttDocOrigen.Rows(0)("id"), 0), Integer)
                            .a_int_id_subtipoDocumento = CType(drp_subtipoDocumento.SelectedValue, Integer)
                            .a_int_id_tercero_cliente = CType(dttDocOrigen.Rows(0)("id_tercero_cliente"), Integer)
                            .a_int_id_prioridadDocumento = CType(dttPrioridad.Rows(0)("id"), Integer)
                            .a_dat_fecha_fh = Now
                            .a_dat_fechaSugerida_fh = Now
                            .a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(.a_int_id_prioridadDocumento, Now, New equ_equipo(0, -1))
                            .a_int_id_sucursal = CType(dttElementosAgregados.Rows(0)("id_sucursal"), Integer)
                            .a_int_id_usuario_recibe = web.f_int_usuarioActual
                            .a_str_prefijo = New doc_subtipoDocumento(.a_int_id_subtipoDocumento, -1).a_str_prefijo
                            .a_int_id_moneda = CType(dttMoneda.Rows(0)("id"), Integer)
                            ' Entries created here are always flagged as adjustments, with the
                            ' current user as receiver.
                            .a_bol_esPorAjuste = True
                            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(.a_int_id_subtipoDocumento, enu_subTipoDocumento), web.f_str_empresaActual("doc_estadotipodocumento"))
                            str_valorRet = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                            If str_valorRet = "" Then idDocumentoNuevo = .a_int_id
                        End With
                    Case enu_tipoDocumento.ordencompra
                        'si el ordencompra es de servicio no va por aquí este caso, asumiremos a odc como de orden de compra por el momento
                        With New doc_documento_ordenCompra(CType(0, Integer), web.f_int_usuarioActual)
                            .a_int_id_documento = CType(IIf(bln_consolidado, dttDocOrigen.Rows(0)("id"), 0), Integer)
                            .a_int_id_subtipoDocumento = CType(drp_subtipoDocumento.SelectedValue, Integer)
                            .a_str_asunto = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_asuntoCrearDoc")
                            .a_dat_fechaPago_ff = Now
                            .a_dat_fecha_fh = Now
                            .a_dat_fechaSugerida_fh = Now
                            .a_int_id_tercero_cliente = CType(dttDocOrigen.Rows(0)("id_tercero_cliente"), Integer)
                            .a_int_id_prioridadDocumento = CType(dttPrioridad.Rows(0)("id"), Integer)
                            .a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(.a_int_id_prioridadDocumento, Now, New equ_equipo(0, -1))
                            .a_str_prefijo = New doc_subtipoDocumento(.a_int_id_subtipoDocumento, -1).a_str_prefijo
                            .a_int_id_estadoTipoDocumento = 0
                            .a_int_id_moneda = CType(dttMoneda.Rows(0)("id"), Integer)
                            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(.a_int_id_subtipoDocumento, enu_subTipoDocumento), web.f_str_empresaActual("doc_estadotipodocumento"))
                            str_valorRet = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                            If str_valorRet = "" Then idDocumentoNuevo = .a_int_id
                        End With
                    Case enu_tipoDocumento.requisicion
                        With New doc_documento_requisicion(CType(0, Integer), web.f_int_usuarioActual)
                            .a_int_id_documento = CType(IIf(bln_consolidado, dttDocOrigen.Rows(0)("id"), 0), Integer)
                            .a_int_id_subtipoDocumento = CType(drp_subtipoDocumento.SelectedValue, Integer)
                            .a_dat_fecha_fh = Now
                            .a_dat_fechaSugerida_fh = Now
                            .a_int_id_prioridadDocumento = CType(dttPrioridad.Rows(0)("id"), Integer)
                            .a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(.a_int_id_prioridadDocumento, Now, New equ_equipo(0, -1))
                            .a_int_id_tercero_cliente = CType(dttDocOrigen.Rows(0)("id_tercero_cliente"), Integer)
                            .a_int_id_sucursal = CType(dttElementosAgregados.Rows(0)("id_sucursal"), Integer)
                            .a_str_prefijo = New doc_subtipoDocumento(.a_int_id_subtipoDocumento, -1).a_str_prefijo
                            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(.a_int_id_subtipoDocumento, enu_subTipoDocumento), web.f_str_empresaActual("doc_estadotipodocumento"))
                            str_valorRet = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                            If str_valorRet = "" Then idDocumentoNuevo = .a_int_id
                        End With
                    Case enu_tipoDocumento.salida
                        With New doc_documento_salida(CType(0, Integer), web.f_int_usuarioActual)
                            .a_int_id_documento = CType(IIf(bln_consolidado, dttDocOrigen.Rows(0)("id"), 0), Integer)
                            .a_int_id_subtipoDocumento = CType(drp_subtipoDocumento.SelectedValue, Integer)
                            .a_dat_fecha_fh = Now
                            .a_dat_fechaSugerida_fh = Now
                            .a_int_id_prioridadDocumento = CType(dttPrioridad.Rows(0)("id"), Integer)
                            .a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(.a_int_id_prioridadDocumento, Now, New equ_equipo(0, -1))
                            .a_int_id_tercero_cliente = CType(dttDocOrigen.Rows(0)("id_tercero_cliente"), Integer)
                            .a_int_id_sucursal = CType(dttElementosAgregados.Rows(0)("id_sucursal"), Integer)
                            .a_int_id_usuario_recibe = web.f_int_usuarioActual
                            ' The supplier is the first active third party flagged as a supplier.
                            .a_int_id_tercero_proveedor = CType(ter_tercero.f_dttter_terceros("active = 1 and esProveedor = 1 ", "", " top(1) * ", web.f_str_empresaActual).Rows(0).Item("id"), Integer)
                            .a_str_prefijo = New doc_subtipoDocumento(.a_int_id_subtipoDocumento, -1).a_str_prefijo
                            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(.a_int_id_subtipoDocumento, enu_subTipoDocumento), web.f_str_empresaActual("doc_estadotipodocumento"))
                            str_valorRet = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                            If str_valorRet = "" Then idDocumentoNuevo = .a_int_id
                        End With
                    Case enu_tipoDocumento.solicitudServicio
                        With New doc_documento_solicitud(CType(0, Integer), web.f_int_usuarioActual)
                            .a_int_id_documento = CType(IIf(bln_consolidado, dttDocOrigen.Rows(0)("id"), 0), Integer)
                            .a_int_id_subtipoDocumento = CType(drp_subtipoDocumento.SelectedValue, Integer)
                            .a_dat_fecha_fh = Now
                            .a_int_id_prioridadDocumento = CType(dttPrioridad.Rows(0)("id"), Integer)
                            .a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(.a_int_id_prioridadDocumento, Now, New equ_equipo(0, -1))
                            .a_int_id_tercero_cliente = CType(dttDocOrigen.Rows(0)("id_tercero_cliente"), Integer)
                            .a_int_id_sucursal = CType(dttElementosAgregados.Rows(0)("id_sucursal"), Integer)
                            ' Service requests copy zone, address, phone and contact from the
                            ' origin's client, and take the first active department and request
                            ' medium.
                            .a_int_id_zona = CType(dttDocOrigen.Rows(0)("ter_tercero_cliente_id_zona"), Integer)
                            .a_str_direccion = CType(dttDocOrigen.Rows(0)("ter_tercero_cliente_direccion"), String)
                            .a_str_telefono = CType(dttDocOrigen.Rows(0)("ter_tercero_cliente_telefono"), String)
                            .a_str_solicitante = CType(dttDocOrigen.Rows(0)("ter_tercero_cliente_contacto"), String)
                            .a_int_id_departamentoSolicitud = CType(ort_departamentoSolicitud.f_dttort_departamentoSolicitudes("active = 1", "", " top(1) * ", web.f_str_empresaActual).Rows(0).Item("id"), Integer)
                            .a_int_id_medioSolicitud = CType(doc_medioSolicitud.f_dttdoc_medioSolicitudes("active = 1", "", " top(1) * ", web.f_str_empresaActual).Rows(0).Item("id"), Integer)
                            .a_str_motivoServicio = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentoSugerido_motivoCrearDoc")
                            .a_str_prefijo = New doc_subtipoDocumento(.a_int_id_subtipoDocumento, -1).a_str_prefijo
                            .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(.a_int_id_subtipoDocumento, enu_subTipoDocumento), web.f_str_empresaActual("doc_estadotipodocumento"))
                            str_valorRet = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
                            If str_valorRet = "" Then idDocumentoNuevo = .a_int_id
                        End With
                End Select
                ' On success the full selection is added to the new document and its id is
                ' appended. With consolidation on, every created document receives the same item
                ' list.
                If str_valorRet = "" Then
                    Documento.f_bol_agregarSugeridosADocumento(p_str_elementosSugeridos, idDocumentoNuevo, web.f_int_usuarioActual, web.f_str_empresaActual("doc_itemDocumento"), web.f_str_licencia(True))
                    strRetorno += CType(idDocumentoNuevo, String) + ","
                    If Not bln_consolidado Then
                        ' Setting i to the count makes the Next step exceed the bound, so only one
                        ' document is created when not consolidated.
                        i = p_arr_docsOrigen.Count
                    End If
                Else
                    ' The first failed insert returns its message at once, and the ids gathered so
                    ' far are not returned.
                    Return str_valorRet
                End If
            Next i
            ' Removes the trailing comma, so "41,42," becomes "41,42". The result passes through
            ' s_abrirPop and reaches s_enlazar as field 2.
            If strRetorno.Contains(",") Then strRetorno = strRetorno.Substring(0, strRetorno.LastIndexOf(","))
        Else
            ' With an existing target, the items are added to it and its own id is returned.
            idDocumentoNuevo = CType(a_int_idDocumento, Integer)
            If str_valorRet = "" Then
                samm_logica.Documento.f_bol_agregarSugeridosADocumento(p_str_elementosSugeridos, idDocumentoNuevo, web.f_int_usuarioActual, web.f_str_empresaActual("doc_itemDocumento"), web.f_str_licencia(True))
                strRetorno = CType(idDocumentoNuevo, String)
            Else
                Return str_valorRet
            End If
        End If
        Return strRetorno
    End Function ' Se crea el doc con su elemento sugerido en set
    ''' <summary>
    ''' Each grid row checked in the discard column has its pending record marked as forgotten and
    ''' saved. The next build of the list then leaves it out.
    ''' </summary>
    Public Sub s_descartarelementos()
        Dim docDescartar As doc_pendienteDocumento
        For Each grv As GridViewRow In grvDocumentos.Rows
            If CType(grv.FindControl("chb_seleccionarElim"), CheckBox).Checked Then
                docDescartar = New doc_pendienteDocumento(CType(CType(grv.FindControl("lblIdElim"), Label).Text, Integer), web.f_int_usuarioActual)
                With docDescartar
                    .a_bol_olvidar = True
                    .f_strActualizar(Nothing)
                End With
            End If
        Next grv
    End Sub ' Los que se van a descartar
    ''' <summary>
    ''' Encodes text for a single-quoted JavaScript string inside an HTML attribute. For example
    ''' "it's" becomes "it&amp;#39;s", a backslash becomes "&amp;#92;", and CR or LF become numeric
    ''' entities so the script stays on one line.
    ''' </summary>
    Private Function f_str_textoBocadillo(ByVal p_obj As Object) As String
        Return System.Web.HttpUtility.HtmlEncode(Convert.ToString(p_obj)).Replace("'", "&#39;").Replace("\", "&#92;").Replace(vbCr, "&#13;").Replace(vbLf, "&#10;")
    End Function ' texto almacenado apto para el bocadillo
    ''' <summary>
    ''' Runs only when new documents were created. The page must be a samm_web.FormularioASPX, since
    ''' its popup is reused.
    ''' </summary>
    Private Sub s_abrirPop(ByVal p_str_respuesta As String)
        If Not CType(a_int_idDocumento, Double) > 0 Then
            With CType(Me.Page, samm_web.FormularioASPX)
                .popup.a_str_titulo = New doc_tipoDocumento(CType(a_str_tipoDocumento, Integer), CType("-1", Integer)).a_str_tipoDocumento
                .popup.a_str_control = "doc/pop_documentosSugeridos.ascx"
                ' The parameter repeats this control's layout: type name, user, then the creation
                ' result. Field 0 must match the type name that s_enlazar looks up.
                .popup.a_str_parametro = New doc_tipoDocumento(CType(a_str_tipoDocumento, Integer), CType("-1", Integer)).a_str_tipoDocumento + "|" + Me.a_str_usuario + "|" + p_str_respuesta
                .popup.a_bol_mostrarSAMM = True
                .popup.a_bol_visible = True
                .Visible = True
            End With
        End If
    End Sub ' abrir pop con los elemens sugeridos
    ''' <summary>
    ''' Gathers the checked add rows into a list such as "(3,8,)", which becomes "(3,8)" before the
    ''' call. Distinct lblIdOT values become the origin documents.
    ''' </summary>
    Public Function s_agregarElementosAdocumento() As Boolean
        Dim curChb As CheckBox
        Dim arr_docPadres As New ArrayList()
        Dim str_idSeleccionados As String
        str_idSeleccionados = "("
        For Each gridRowActual As GridViewRow In grvDocumentos.Rows
            curChb = CType(gridRowActual.FindControl("chb_seleccionar"), CheckBox)
            If curChb.Checked Then
                str_idSeleccionados += "" + CType(gridRowActual.FindControl("lblId"), Label).Text + ","
                ' Each origin id is added once, however many of its rows are checked.
                If Not arr_docPadres.Contains((CType(gridRowActual.FindControl("lblIdOT"), Label).Text)) Then arr_docPadres.Add((CType(gridRowActual.FindControl("lblIdOT"), Label).Text))
            End If
        Next gridRowActual
        str_idSeleccionados += ")"
        ' With nothing checked the list stays "()", so no document is created and False is
        ' returned.
        If Not str_idSeleccionados = "()" Then
            s_abrirPop(f_str_crearDocumento(str_idSeleccionados.Replace(",)", ")"), arr_docPadres))
            ' An existing target returns False, so s_ejecutarSugeridos leaves the popup open. New
            ' documents return True.
            If CType(a_int_idDocumento, Double) > 0 Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function ' Metodo que agrega los elementos sugeridos al documento destino
End Class
