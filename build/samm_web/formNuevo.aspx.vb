Imports samm_controles
Imports samm_logica
Imports obtetor
Imports capadatos
Imports v_forms_main_master

Partial Class forms_general_frm_nuevo
    Inherits samm_controles.FormularioASPX

    ''' <summary>
    ''' Although named as an init handler, this runs on the page's Load event. It chooses one loader
    ''' from the query string and sets the title, and it does this on every request, postbacks
    ''' included. Dynamically loaded user controls must be recreated on each request for their view
    ''' state and events to keep working.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The branches are tested in order and the first match wins. The "nc=enviarmail" test sits
        ' between the "t" tests, so it only takes effect when "t" matched none of the values
        ' tested before it.
        If (Request.QueryString("t") = "imp") Then
            s_cargarImpresion()
            Me.Title = Resources.res_tituloPagina.forms_general_formNuevo_impresion
        ElseIf (Request.QueryString("t") = "imp2") Then
            s_cargarImpresionDesdeMenu()
            Me.Title = Resources.res_tituloPagina.forms_general_formNuevo_impresion
        ElseIf (Request.QueryString("t") = "com") Then
            s_cargarImportarExportar()
            Me.Title = Resources.res_tituloPagina.forms_general_formNuevo_importacion
        ElseIf (Request.QueryString("t") = "col") Then
            s_cargarColumnas()
            Me.Title = Resources.res_tituloPagina.forms_general_formNuevo_columnas
        ElseIf (Request.QueryString("t") = "arc") Then
            s_cargarArchivos()
            Me.Title = Resources.res_tituloPagina.forms_general_formNuevo_archivos
        ElseIf (Request.QueryString("t") = "exi") Then
            s_cargarExistencias()
            Me.Title = Resources.res_tituloPagina.forms_cat_catalogo_bodega
        ElseIf (Request.QueryString("t") = "bod") Then
            s_cargarBodegas()
            Me.Title = Resources.res_tituloPagina.forms_cat_catalogo_bodega
        ElseIf (Request.QueryString("t") = "opc") Then
            s_opcionesRespuesta()
            Me.Title = Resources.res_tituloPagina.forms_doc_opcionRespuesta
        ElseIf (Request.QueryString("t") = "pre") Then
            s_importarPrecios()
            Me.Title = Resources.res_tituloPagina.forms_cat_listaPrecio
        ElseIf (Request.QueryString("t") = "ayu") Then
            s_cargarAyuda()
            Me.Title = Resources.res_tituloPagina.forms_gui_ayuda
        ElseIf (Request.QueryString("t") = "sal") Then
            s_importarSaldosIniciales()
            Me.Title = Resources.res_tituloPagina.forms_gen_bodega
        ElseIf (Request.QueryString("t") = "hor") Then
            s_importarHorometros()
            Me.Title = Resources.res_tituloPagina.forms_equ_equipo
        ElseIf (Request.QueryString("nc") = "enviarmail") Then
            s_cargarEnviarMail()
            Me.Title = Resources.res_tituloPagina.forms_general_enviarmail
        ElseIf (Request.QueryString("t") = "firma") Then
            s_cargarFirma()
            Me.Title = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "editarFirma")
        ElseIf (Request.QueryString("t") = "empresa") Then
            s_cargarImagenEmpresa()
        ElseIf (Request.QueryString("t") = "rdlReporte") Then
            s_cargarRdlReporte()
        ElseIf (Request.QueryString("t") = "gas") Then
            s_cargargastos()
        ElseIf (Request.QueryString("t") = "item") Then
            s_cargarItemDocumento()

        ElseIf (Request.QueryString("t") = "cgv") Then
            s_cargarVisitas()
            Me.Title = Resources.res_tituloPagina.forms_general_formNuevo_importacion
        Else
            ' Any unrecognised or missing "t" value falls through to the generic new-record form,
            ' which is selected by "nc".
            s_cargarNuevo()
            Me.Title = Resources.res_tituloPagina.forms_general_formNuevo_nuevo
        End If

        ' The window is resized only on the first load, so partial or full postbacks do not keep
        ' resizing it.
        If Not IsPostBack Then
            s_redimensionar()
        End If
    End Sub

    ''' <summary>
    ''' Registers a client script that runs 500 ms after the script is parsed, which gives the page
    ''' content time to lay out before its size is measured. The script branches on a client-side
    ''' g_browser object.
    ''' </summary>
    Public Sub s_redimensionar()
        ' In import/export mode the window is made 30 px wider than the content, stretched to the
        ' full available screen height and moved to the top. Errors in this mode are shown with
        ' alert.
        If Request.QueryString("t") = "com" Then
            ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, "rszNvo_com", "window.setTimeout('rszNvo_com()', 500);" _
                                                & "function rszNvo_com(){" _
                                                & "try {" _
                                                & "if(g_browser.isNS){" _
                                                & "window.innerWidth=30+Math.max(this.document.documentElement.offsetWidth, this.document.documentElement.scrollWidth);" _
                                                & "window.innerHeight=screen.availHeight;" _
                                                & "window.screenY=0;" _
                                                & "}" _
                                                & "if(g_browser.isIE){" _
                                                & "top.window.resizeTo(30+this.document.body.scrollWidth,screen.availHeight);" _
                                                & "window.moveTo(window.screenLeft,0);" _
                                                & "} " _
                                                & "}" _
                                                & "catch (ex) {alert(ex)}}", True)
        Else
            ' Every other mode only widens the window to the content's scroll width and silently
            ' ignores any script error.
            ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, "rszNvo", "window.setTimeout('rszNvo()', 500);" _
                                                & "function rszNvo(){" _
                                                & "try {" _
                                                & "if(g_browser.isNS){" _
                                                & "window.innerWidth=Math.max(this.document.documentElement.offsetWidth, this.document.documentElement.scrollWidth)" _
                                                & "}" _
                                                & "if(g_browser.isIE){" _
                                                & "this.document.body.offsetWidth=this.document.body.scrollWidth;" _
                                                & "} " _
                                                & "}" _
                                                & "catch (ex) {}" _
                                                & "}", True)
        End If

    End Sub

    ''' <summary>
    ''' Loads the price import pop-up into the non-AJAX panel, which the file-upload style pop-ups
    ''' in this page all use.
    ''' </summary>
    Private Sub s_importarPrecios()
        Dim l_controlSeg As New Seguridad
        l_controlSeg.s_setPermisos(web.f_str_rolActual)
        pnl_formNoAjax.Controls.Add(Me.LoadControl("../../controles/cat/pop_importarPrecios.ascx"))
    End Sub
    ''' <summary>
    ''' Builds the generic create form from the control named by "nc" under controles/formsN. For
    ''' example, "nc=cat_item" loads controles/formsN/cat_item.ascx.
    ''' </summary>
    Sub s_cargarNuevo()

        ' The name is checked before it is combined into a path, and the file must exist.
        ' Otherwise LoadControl would throw instead of showing the empty-grid message.
        If f_bln_nombreControlValido(Request.QueryString("nc")) AndAlso System.IO.File.Exists(Server.MapPath("../../controles/formsN/" & Request.QueryString("nc") & ".ascx")) Then
            Dim ctrlASCX As formularioASCX
            Dim ctrl As System.Web.UI.Control = Me.LoadControl("../../controles/formsN/" & Request.QueryString("nc") & ".ascx")
            Dim l_controlSeg As New Seguridad
            l_controlSeg.s_setPermisos(web.f_str_rolActual)

            ' This assignment relies on an implicit conversion to formularioASCX. A control in
            ' formsN that does not derive from that type fails here at runtime.
            ctrlASCX = ctrl
            ' The ID is fixed to the "nc" value so the recreated control gets the same ID on each
            ' postback and its view state and posted events line up.
            ctrl.ID = Request.QueryString("nc")

            pnl_formulario.Controls.Add(ctrl)
            ' The create and edit rights are looked up per form name, using the role's permissions
            ' loaded just above. They are set after the control joins the panel and before it
            ' renders.
            ctrlASCX.a_bln_puedeCrear = l_controlSeg.f_bln_tienePermiso(Request.QueryString("nc"), "crear")
            ctrlASCX.a_bln_puedeEditar = l_controlSeg.f_bln_tienePermiso(Request.QueryString("nc"), "editar")

            ' The form is reset to the no-record state only on first load, so postbacks keep
            ' whatever state the control has moved to.
            If Not IsPostBack Then
                ctrlASCX.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.sinregistro
            End If
        Else
            pnl_formulario.Controls.Add(New LiteralControl(Resources.res_mensajes.grillaVacia))
        End If
    End Sub
    ''' <summary>
    ''' Chooses what the import/export pop-up shows. Rental detail gets the element loader, any form
    ''' whose role has "compartir" gets the generic file upload, and all other forms get the
    ''' empty-grid message.
    ''' </summary>
    Sub s_cargarImportarExportar()
        Dim l_controlSeg As New Seguridad
        l_controlSeg.s_setPermisos(web.f_str_rolActual)
        'Si la pagina que lo invoca es Detalle alquiler, cargar el control para importar elementos
        If Request.QueryString("nc") = "equ_detalleAlquiler" Then
            pnl_formNoAjax.Controls.Add(Me.LoadControl("../../controles/alq/inc_cargueElementos.ascx"))
            'Si el modulo admite compartir documentos cargar el control para incluir archivos
        ElseIf l_controlSeg.f_bln_tienePermiso(Request.QueryString("nc"), "compartir") Then
            pnl_formNoAjax.Controls.Add(Me.LoadControl("../../controles/general/cargueArchivos.ascx"))
        Else
            pnl_formNoAjax.Controls.Add(New LiteralControl(Resources.res_mensajes.grillaVacia))
        End If
    End Sub
    ''' <summary>
    ''' Loads the column editor with no permission check and no parameters.
    ''' </summary>
    Sub s_cargarColumnas()
        pnl_formulario.Controls.Add(Me.LoadControl("../../controles/general/editarColumnas.ascx"))
    End Sub

    ''' <summary>
    ''' Redirects to the report page when the role has "imprimir" on form "nc", and to a static
    ''' notice page when it does not.
    ''' </summary>
    Sub s_cargarImpresion()
        Dim l_controlSeg As New Seguridad
        Dim l_str_url As String

        l_controlSeg.s_setPermisos(web.f_str_rolActual)

        If l_controlSeg.f_bln_tienePermiso(Request.QueryString("nc"), "imprimir") Then

            ' For example, with no app setting, "nc=doc_x" and "id=5", this builds
            ' ../../forms/rep/rep_indicador.aspx?t=doc_x&key=rfi&id=5.
            l_str_url = "../../forms/" & getIndicadorPage() & "?t=" & Request.QueryString("nc") & "&key=rfi"
            If Request.QueryString("qry") <> "" Then
                ' "qry" carries extra parameters joined with pipes, so "a=1|b=2" becomes
                ' "&a=1&b=2" on the report URL.
                l_str_url += "&" & Request.QueryString("qry").Replace("|", "&")
            End If
            If Request.QueryString("id") <> "" Then
                l_str_url += "&id=" & Request.QueryString("id")
            End If
            If Request.QueryString("r") <> "" Then
                l_str_url += "&r=" & Request.QueryString("r")
            End If
        Else
            l_str_url = "../../forms/publica/actualizacion.htm"
        End If
        ' The single-argument Redirect ends the response. The title assignment that follows this
        ' call in the Load handler is therefore not reached.
        Response.Redirect(l_str_url)
    End Sub

    ''' <summary>
    ''' Opens the report page from the menu with an empty report type and the "ri" key instead of
    ''' "rfi".
    ''' </summary>
    Private Sub s_cargarImpresionDesdeMenu()
        Response.Redirect("../../forms/" & getIndicadorPage() & "?t=&key=ri")
    End Sub
    ''' <summary>
    ''' Loads the visit import pop-up into the non-AJAX panel.
    ''' </summary>
    Sub s_cargarVisitas()
        Dim l_controlSeg As New Seguridad
        l_controlSeg.s_setPermisos(web.f_str_rolActual)
        pnl_formNoAjax.Controls.Add(Me.LoadControl("../../controles/cnt/pop_cargarVisitas.ascx"))
    End Sub
    ''' <summary>
    ''' Shows the attachments of record "id" in table "tab", plus the related records returned with
    ''' it. It uses one file control per shown entry and fills the related-documents grid.
    ''' </summary>
    Public Sub s_cargarArchivos()
        Dim l_controlA As samm_controles.controlArchivo
        Dim l_bln_mostrar As Boolean
        Dim l_int_tipoArchivo As Integer
        Dim l_int_CContador As Integer
        ' Both "tab" and "id" are required. If either is empty, only the empty-grid message is
        ' shown.
        If (Not Request.QueryString("tab") = "") And Not (Request.QueryString("id") = "") Then
            ' The company's archivosEnDb setting decides the storage mode: "0" means files live in
            ' folders, and any other value means they are stored in tables.
            Dim l_str_archivosDB As String = Aplicacion.f_str_parametroGeneral(enu_config.archivosEnDb.ToString, "general", web.f_str_empresaActual("gen_config"))
            Dim l_str_archivos() As String = Nothing
            ' Each entry is an "@"-separated string. Field 0 is the table, 1 the id, 2 a show
            ' flag, 3 a caption, and 4 a further flag read in s_cargarRelacionados. The first
            ' entry must have at least five fields or the split below throws.
            l_str_archivos = Aplicacion.f_strV_propiedadesArchivos(Request.QueryString("tab"), Request.QueryString("id"), web.f_str_empresaActual)

            ' Rebuilds the first entry with the show flag forced to 1, so the record itself always
            ' gets a control. For example, "doc_documento@12@0@A-1@0" becomes
            ' "doc_documento@12@1@A-1@0".
            Dim l_str_archivo As String = l_str_archivos(0).Split("@")(0) + "@" + l_str_archivos(0).Split("@")(1) + "@" + 1.ToString + "@" + l_str_archivos(0).Split("@")(3) + "@" + l_str_archivos(0).Split("@")(4)
            l_str_archivos(0) = l_str_archivo

            ' The related-documents grid is filled from the same entries, including the rewritten
            ' first one.
            s_cargarRelacionados(l_str_archivos, l_str_archivosDB)
            l_int_CContador = 0
            l_bln_mostrar = True
            ' The two loops differ only in the control they load: archivos.ascx for folder storage
            ' and archivosBD.ascx for table storage.
            If l_str_archivosDB = "0" Then
                For Each l_str_item In l_str_archivos
                    l_controlA = Me.LoadControl("../../controles/general/archivos.ascx")
                    ' Only entries flagged 1 get a control. The counter advances only here, so
                    ' control IDs such as "doc_documento0" and "doc_pedido1" stay unique within
                    ' the panel.
                    If l_str_item.Split("@")(2) = 1 Then
                        With l_controlA
                            .ID = l_str_item.Split("@")(0) + l_int_CContador.ToString
                            .a_str_tabla = l_str_item.Split("@")(0)
                            .a_int_id = l_str_item.Split("@")(1)
                            ' Only flag-1 entries reach this point, so this is always False and
                            ' the browse button is shown.
                            .a_bln_ocultarExaminar = Not CBool(l_str_item.Split("@")(2))
                            .a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" & l_str_item.Split("@")(0)) & ": " & l_str_item.Split("@")(3)
                            ' The first entry, at counter 0, is always added. Later entries are
                            ' added only if the object check with False passes for the current
                            ' role, and the check with True sets whether the control is editable.
                            If l_int_CContador > 0 Then
                                l_bln_mostrar = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, False, web.f_str_rolActual)
                                .a_bln_esEditable = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, True, web.f_str_rolActual)
                            Else
                                .a_bln_esEditable = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, True, web.f_str_rolActual)
                            End If
                        End With
                        If l_bln_mostrar Then
                            pnl_formNoAjax.Controls.Add(l_controlA)
                        End If
                        ' The visibility flag is reset so a hidden entry does not hide the next
                        ' one.
                        l_bln_mostrar = True

                        l_int_CContador += 1
                    End If
                Next
            Else


                ' This mirrors the folder loop, with the control that reads files from the
                ' database.
                For Each l_str_item In l_str_archivos
                    l_controlA = Me.LoadControl("../../controles/general/archivosBD.ascx")
                    If l_str_item.Split("@")(2) = 1 Then
                        With l_controlA
                            .ID = l_str_item.Split("@")(0) + l_int_CContador.ToString
                            .a_str_tabla = l_str_item.Split("@")(0)
                            .a_int_id = l_str_item.Split("@")(1)
                            .a_bln_ocultarExaminar = Not CBool(l_str_item.Split("@")(2))
                            .a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" & l_str_item.Split("@")(0)) & ": " & l_str_item.Split("@")(3)
                            If l_int_CContador > 0 Then
                                l_bln_mostrar = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, False, web.f_str_rolActual)
                                .a_bln_esEditable = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, True, web.f_str_rolActual)
                            Else
                                .a_bln_esEditable = Aplicacion.f_bol_ObjetoEditable(.a_int_id, .a_str_tabla, True, web.f_str_rolActual)
                            End If
                        End With
                        If l_bln_mostrar Then
                            pnl_formNoAjax.Controls.Add(l_controlA)
                        End If
                        l_bln_mostrar = True

                        l_int_CContador += 1
                    End If
                Next
            End If

        Else
            ' Missing "tab" or "id" leaves only this message in the panel.
            pnl_formNoAjax.Controls.Add(New LiteralControl(Resources.res_mensajes.grillaVacia))
        End If
    End Sub
    ''' <summary>
    ''' Builds the related-documents grid from the "@" entries and sets lbl_titulo. It then appends
    ''' the other quotation versions that share the current document's prefix and number.
    ''' </summary>
    Private Sub s_cargarRelacionados(ByVal p_str_relaciones() As String, ByVal p_str_archivosDB As String)
        Dim l_dtt_relacionados As New Data.DataTable
        Dim l_str_relacion As String
        Dim l_drw_doc As Data.DataRow
        Dim l_str_archivos_doc As String
        Dim l_dtt_archivos As Data.DataTable
        Dim l_dtt_doc As System.Data.DataTable
        Dim l_row As Data.DataRow

        ' These columns are what grv_docs binds to. Rows are added only where a document has files
        ' or is a sibling quotation.
        l_dtt_relacionados.Columns.Add("documento", GetType(String))
        l_dtt_relacionados.Columns.Add("tipo", GetType(String))
        l_dtt_relacionados.Columns.Add("archivo_doc", GetType(String))
        l_dtt_relacionados.Columns.Add("tipo_relacion", GetType(String))
        l_dtt_relacionados.Columns.Add("lnk", GetType(String))

        For Each l_str_relacion In p_str_relaciones
            l_drw_doc = l_dtt_relacionados.NewRow
            l_str_archivos_doc = ""
            l_dtt_archivos = Nothing
            ' In folder mode the path is ../../archivos/<table>, followed by /<id> only when the
            ' id is positive. For example, "doc_pedido@7" reads ../../archivos/doc_pedido/7.
            If p_str_archivosDB = "0" Then
                l_dtt_archivos = web.f_dtt_archivosXcarpeta("../../archivos/" + l_str_relacion.Split("@")(0) & IIf(l_str_relacion.Split("@")(1) > 0, "/" + l_str_relacion.Split("@")(1), ""))
            Else
                l_dtt_archivos = web.f_dtt_archivosXTabla(l_str_relacion.Split("@")(0), l_str_relacion.Split("@")(1))
            End If

            If Not l_dtt_archivos Is Nothing Then
                If l_dtt_archivos.Rows.Count > 0 Then
                    ' An entry becomes a grid row only when it has files and its field 4 is
                    ' non-zero. Every other entry goes on to the title logic below.
                    If l_str_relacion.Split("@")(4) <> 0 Then
                        For Each l_rdr_documento As Data.DataRow In l_dtt_archivos.Rows
                            ' File names are joined with HTML breaks so each one shows on its own
                            ' line in the grid cell.
                            l_str_archivos_doc += l_rdr_documento("archivo").ToString + "<br/>"
                        Next

                        ' The caption is shortened through f_str_textoLargoCompleto with a length
                        ' of 20.
                        l_drw_doc("documento") = Miscelanea.f_str_textoLargoCompleto(l_str_relacion.Split("@")(3), 20)
                        l_drw_doc("tipo") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_" & l_str_relacion.Split("@")(0))
                        l_drw_doc("archivo_doc") = l_str_archivos_doc
                        ' The row links back to this page in attachments mode for that record. For
                        ' example, "doc_pedido@7" links to
                        ' ...formNuevo.aspx?nc=-&t=arc&tab=doc_pedido&id=7.
                        l_drw_doc("lnk") = "../../forms/general/formNuevo.aspx?nc=-&t=arc&tab=" + l_str_relacion.Split("@")(0) + "&id=" + l_str_relacion.Split("@")(1)

                        l_dtt_relacionados.Rows.Add(l_drw_doc)
                        Continue For
                    End If
                End If
            End If


            ' Only entries whose last field is 0 set the title. The label is overwritten on each
            ' pass, so the last such entry decides the final text.
            If l_str_relacion.Split("@")(l_str_relacion.Split("@").Length - 1) = 0 Then
                l_dtt_doc = samm_datos.doc_documento.f_dttdoc_documentos("id=" + CLng(l_str_relacion.Split("@")(1)).ToString, "", "", "")

                If Not l_dtt_doc Is Nothing Then
                    If l_dtt_doc.Rows.Count > 0 Then
                        ' When the entry's table name contains "doc_documento_", the title names
                        ' the document as prefix-number, for example "PED-15". Otherwise it falls
                        ' through to the generic title.
                        If l_str_relacion.Split("@")(0).Contains("doc_documento_") Then
                            lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "relacionadosdoc") + CStr(l_dtt_doc.Rows(0)("prefijo").ToString + "-" + CStr(l_dtt_doc.Rows(0)("documento_numero").ToString))
                            Continue For
                        End If
                    End If
                End If
                lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "relacionadosnodoc")
            End If
        Next

        ' The document at "id" is loaded here. Quotations, which are document type 4, also list
        ' their other versions.
        If Not Request.QueryString("id") = "" Then
            Dim l_docActual As samm_datos.doc_documento = New samm_datos.doc_documento(Request.QueryString("id"), -1)
            If l_docActual.a_int_id_tipodocumento = 4 Then
                ' This finds other quotations with the same prefix and number, excluding the
                ' current id. Single quotes in the prefix are doubled before it goes into the
                ' filter.
                Dim l_dtt_cots As System.Data.DataTable = samm_datos.doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("doc_documento_cotizacion_prefijo ='" + CStr(l_docActual.a_str_prefijo).Replace("'", "''") + "' and doc_documento_cotizacion_documento_numero= " + l_docActual.a_int_documento_numero.ToString + " and id !=" + l_docActual.a_int_id.ToString, "", "", web.f_str_empresaActual)
                If l_dtt_cots.Rows.Count > 0 Then
                    For Each l_rdr_doc As Data.DataRow In l_dtt_cots.Rows
                        Dim l_docCot As New samm_datos.doc_documento(l_rdr_doc("id"), -1)
                        If l_docCot.a_int_id_tipodocumento = 4 Then
                            l_drw_doc = l_dtt_relacionados.NewRow
                            Dim l_dcCot As New samm_datos.doc_documento_cotizacion(l_rdr_doc("id"), -1)
                            ' Each sibling version is shown as prefix-number(version), for example
                            ' "COT-15(2)".
                            l_drw_doc("documento") = l_docCot.a_str_prefijo + "-" + l_docCot.a_int_documento_numero.ToString + "(" + l_dcCot.a_int_version.ToString + ")"
                            l_drw_doc("tipo") = web.f_str_textoDesdeArchivoRecurso("res_tituloPagina", "forms_doc_documento_cotizacion")
                            l_drw_doc("archivo_doc") = ""
                            l_drw_doc("lnk") = "../../forms/general/formNuevo.aspx?nc=-&t=arc&tab=doc_documento_cotizacion&id=" + l_dcCot.a_int_id.ToString

                            l_dtt_relacionados.Rows.Add(l_drw_doc)
                        End If
                    Next
                End If
            End If
        End If
        ' The grid is bound and shown even when no rows were added.
        grv_docs.DataSource = l_dtt_relacionados
        grv_docs.DataBind()
        grv_docs.Visible = True
    End Sub

    ''' <summary>
    ''' Loads the stock control named by "nc" from controles/cat and binds it to "id". An invalid
    ''' name leaves the panel empty.
    ''' </summary>
    Private Sub s_cargarExistencias()
        If Not f_bln_nombreControlValido(Request.QueryString("nc")) Then Exit Sub
        Dim l_ctr As System.Web.UI.Control = Me.LoadControl("../../controles/cat/" & Request.QueryString("nc") & ".ascx")
        pnl_formulario.Controls.Add(l_ctr)
        ' The control is added to the panel before it is bound. It must be a Componente or the
        ' cast throws.
        CType(l_ctr, Componente).s_enlazar(Request.QueryString("id"))
    End Sub

    ''' <summary>
    ''' This works like the stock loader but takes the control from controles/doc and binds it to
    ''' "idd".
    ''' </summary>
    Private Sub s_cargarBodegas()
        If Not f_bln_nombreControlValido(Request.QueryString("nc")) Then Exit Sub
        Dim l_ctr As System.Web.UI.Control = Me.LoadControl("../../controles/doc/" & Request.QueryString("nc") & ".ascx")
        pnl_formulario.Controls.Add(l_ctr)
        CType(l_ctr, Componente).s_enlazar(Request.QueryString("idd"))
    End Sub
    ''' <summary>
    ''' Loads the answer-options control named by "nc" from controles/doc and binds it to "p".
    ''' </summary>
    Private Sub s_opcionesRespuesta()
        If Not f_bln_nombreControlValido(Request.QueryString("nc")) Then Exit Sub
        Dim l_ctr As System.Web.UI.Control = Me.LoadControl("../../controles/doc/" & Request.QueryString("nc") & ".ascx")
        pnl_formulario.Controls.Add(l_ctr)
        CType(l_ctr, Componente).s_enlazar(Request.QueryString("p"))
    End Sub
    ''' <summary>
    ''' Loads the help pop-up and binds it to the help id in "id".
    ''' </summary>
    Private Sub s_cargarAyuda()
        Dim l_ctr As System.Web.UI.Control = Me.LoadControl("../../controles/gui/pop_cargarAyuda.ascx")
        pnl_formNoAjax.Controls.Add(l_ctr)
        CType(l_ctr, Componente).s_enlazar(Request.QueryString("id"))
    End Sub
    Private Sub s_importarSaldosIniciales()
        Dim l_controlSeg As New Seguridad
        l_controlSeg.s_setPermisos(web.f_str_rolActual)
        pnl_formNoAjax.Controls.Add(Me.LoadControl("../../controles/cat/pop_importarSaldosIni.ascx"))
    End Sub
    ''' <summary>
    ''' Loads the mail form and always binds it with 0. No query value is passed to it.
    ''' </summary>
    Private Sub s_cargarEnviarMail()
        Dim l_ctr As System.Web.UI.Control = Me.LoadControl("../../controles/general/enviarmail.ascx")

        pnl_formulario.Controls.Add(l_ctr)
        CType(l_ctr, Componente).s_enlazar(0)
    End Sub
    ''' <summary>
    ''' Redirects to the ort indicator page to edit a signature, adding "firma=codigo" for users who
    ''' have an active contact with an access code.
    ''' </summary>
    Private Sub s_cargarFirma()
        Dim l_str_chfirma As String = ""

        Dim l_controlSeg As New Seguridad
        l_controlSeg.s_setPermisos(web.f_str_rolActual)

        ' The check returns an Integer, and the If treats any non-zero value as true.
        If f_bol_usuarioTerceroClave(web.f_int_usuarioActual) Then
            l_str_chfirma = "&firma=codigo"
        End If
        ' With "qry" the page uses key "f" and the pipe-joined parameters. Without it, the page
        ' uses key "rfi" and the record "id".
        If Request.QueryString("qry") <> "" Then
            Response.Redirect("../../forms/ort/rep_indicador.aspx?t=" + Request.QueryString("nc") + "&key=f&" + Request.QueryString("qry").Replace("|", "&") + l_str_chfirma)
        Else
            Response.Redirect("../../forms/ort/rep_indicador.aspx?t=" + Request.QueryString("nc") + "&key=rfi&id=" + Request.QueryString("id") + l_str_chfirma)
        End If
    End Sub
    ''' <summary>
    ''' Looks up active contacts of the given user whose access code is not empty. A null result or
    ''' zero rows both mean no code.
    ''' </summary>
    Private Function f_bol_usuarioTerceroClave(ByVal p_int_idusuario As Integer) As Integer
        Dim l_bol_tieneClave = samm_datos.ter_contacto.f_dttter_contactos(" codigoacceso<>'' and active=1 and id_usuario=" + p_int_idusuario.ToString, "", "", web.f_str_empresaActual)
        Dim l_bln_esClave As Boolean = False
        If Not l_bol_tieneClave Is Nothing Then
            If l_bol_tieneClave.Rows.Count > 0 Then l_bln_esClave = True
        End If

        ' CInt of a Boolean in VB gives -1 for True and 0 for False.
        Return CInt(l_bln_esClave)
    End Function
    ''' <summary>
    ''' Loads the hour-meter import pop-up into the non-AJAX panel.
    ''' </summary>
    Private Sub s_importarHorometros()
        Dim l_controlSeg As New Seguridad
        l_controlSeg.s_setPermisos(web.f_str_rolActual)
        pnl_formNoAjax.Controls.Add(Me.LoadControl("../../controles/equ/pop_importarHorometro.ascx"))
    End Sub
    ''' <summary>
    ''' Loads the company logo pop-up. Its branch in the Load handler sets no title.
    ''' </summary>
    Private Sub s_cargarImagenEmpresa()
        pnl_formNoAjax.Controls.Add(Me.LoadControl("../../controles/gen/pop_logoEmpresa.ascx"))
    End Sub
    ''' <summary>
    ''' Loads the report-definition pop-up and binds it to "id".
    ''' </summary>
    Private Sub s_cargarRdlReporte()
        Dim l_ctr As System.Web.UI.Control = Me.LoadControl("../../controles/rep/pop_rdlReporte.ascx")
        pnl_formNoAjax.Controls.Add(l_ctr)
        CType(l_ctr, Componente).s_enlazar(Request.QueryString("id"))
    End Sub
    ''' <summary>
    ''' Loads the expense detail loader with no binding. Its branch in the Load handler sets no
    ''' title.
    ''' </summary>
    Private Sub s_cargargastos()
        Dim l_ctr As System.Web.UI.Control = Me.LoadControl("../../controles/gas/inc_cargarDetalleGastos.ascx")
        pnl_formNoAjax.Controls.Add(l_ctr)
    End Sub
    ''' <summary>
    ''' Loads the document item loader with no binding. Its branch in the Load handler sets no
    ''' title.
    ''' </summary>
    Private Sub s_cargarItemDocumento()
        Dim l_ctr As System.Web.UI.Control = Me.LoadControl("../../controles/doc/inc_cargarItemDocumento.ascx")
        pnl_formNoAjax.Controls.Add(l_ctr)
    End Sub
    ''' <summary>
    ''' Accepts only a non-empty single file name with no invalid file-name characters and no "..".
    ''' This keeps a control name combined into "../../controles/&lt;folder&gt;/&lt;name&gt;.ascx"
    ''' inside that folder. For example, "cat_item" passes and "../web" fails.
    ''' </summary>
    Private Function f_bln_nombreControlValido(ByVal p_str_nombre As String) As Boolean
        Return Not String.IsNullOrEmpty(p_str_nombre) AndAlso p_str_nombre.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0 AndAlso Not p_str_nombre.Contains("..")
    End Function
    ''' <summary>
    ''' Returns the report page path relative to ../../forms/ that the print redirects use.
    ''' </summary>
    Private Function getIndicadorPage() As String
        Dim reporteUrl As String = System.Configuration.ConfigurationManager.AppSettings("reportePredeterminado")

        Dim default_reportUrl As String = "rep/rep_indicador.aspx"
        ' A missing or empty reportePredeterminado setting falls back to rep/rep_indicador.aspx.
        If String.IsNullOrEmpty(reporteUrl) Then
            reporteUrl = default_reportUrl
        End If

        Return reporteUrl
    End Function

End Class
