Imports System.Web.UI.WebControls

Partial Class controles_equ_pop_afiliarEquipos
    Inherits Componente

    ''' <summary>
    ''' Makes a click on each row's first cell post back as if that row's bti_seleccionar had been
    ''' clicked; this is done in Render so rows bound late in the lifecycle are covered, and True
    ''' registers the postback for event validation.
    ''' </summary>
    Protected Overrides Sub Render(ByVal writer As System.Web.UI.HtmlTextWriter)
        For idx As Int32 = 0 To grv_equipos.Rows.Count - 1
            grv_equipos.Rows(idx).Cells(0).Attributes("onclick") = _
            Page.ClientScript.GetPostBackClientHyperlink(grv_equipos.Rows(idx).FindControl("bti_seleccionar"), "", True)
        Next
        MyBase.Render(writer)
    End Sub

    ''' <summary>
    ''' metdo estableer parámetros
    ''' </summary>
    ''' <param name="p_str"></param>
    ''' <remarks></remarks>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        chb_equiposTercero.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "equiposTercero")
        chk_tarifastempario.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "tarifasTempario")
        ' The parameter is the document ID that the equipment filter and the item inserts both
        ' use.
        Me.a_int_idRegistro = p_str
        s_cargarEquipos()

    End Sub
    Private Sub s_cargarEquipos()
        ' The base query keeps equipment at branches of third parties flagged esempresapropia;
        ' each checked box adds a condition joined with AND.
        Dim str_filtro As String = ""
        Dim dtt_equipos As DataTable
        If chb_equiposTercero.Checked Then
            ' Keeps only equipment bought from an active third party flagged as a supplier.
            str_filtro = " and id_tercero_comprado in(select id from ter_tercero where active=1 and esproveedor=1) "
        End If
        If chk_tarifastempario.Checked Then
            ' Keeps only equipment whose catalog tempario has a detail that is an active "otro"
            ' with periodoalquiler > 0 and already appears as an active item on this document.
            str_filtro &= " and id in (select id_equipo from [cat_catalogo.equipo_catalogo.tempario] equtem inner join cat_detalletempario detalle on detalle.[id_catalogo.tempario]= equtem.[id_catalogo.tempario] inner join [cat_catalogo.otro] otro on otro.id=detalle.id_catalogo and otro.periodoalquiler>0 inner join doc_itemdocumento item on item.id_catalogo =otro.id and otro.active=1 and item.active=1 and equtem.active=1 and detalle.active=1 and item.id_documento=" & a_int_idRegistro & " )"
        End If

        ' Headers written as "resource,key" are localized once; after replacement they normally no
        ' longer contain a comma.
        For Each col As DataControlField In Me.grv_equipos.Columns
            If col.HeaderText.Contains(",") Then
                col.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(",")(0), col.HeaderText.Split(",")(1))


            End If
        Next

        ' For each equipment, the projection adds the creation date, state and subtype of its
        ' latest work order (highest doc_documento.ot id); state and subtype are restricted to
        ' id_tipodocumento 2.
        dtt_equipos = capadatos.samm_datos.equ_equipo.f_dttequ_equipos("(id_sucursal in (select ter_sucursal.id from ter_sucursal inner join ter_tercero on ter_tercero.id =ter_sucursal.id_tercero and ter_tercero . esempresapropia=1))" & str_filtro, "", " view_equ_equipo.id as 'id_equipo',equipo,equipo_serial,ter_sucursal_sucursal as sucursal,(select top 1 [doc_documento.ot].fechacreacion from [doc_documento.ot] where [doc_documento.ot].id_equipo=view_equ_equipo.id  and view_equ_equipo.id>0 order by [doc_documento.ot].id desc ) as 'fechacreacion' ,(select top 1 doc_estadotipodocumento.estadotipodocumento from [doc_documento.ot]  inner join doc_documento on doc_documento.id=[doc_documento.ot].id inner join doc_estadotipodocumento on doc_estadotipodocumento.id =doc_documento.id_estadotipodocumento and doc_estadotipodocumento.id_tipodocumento=2 where [doc_documento.ot].id_equipo=view_equ_equipo.id order by [doc_documento.ot].id desc ) as 'estadodocumento' ,(select top 1 doc_subtipodocumento.subtipodocumento  from [doc_documento.ot] inner join doc_documento on doc_documento.id=[doc_documento.ot].id inner join doc_subtipodocumento on doc_subtipodocumento.id=doc_documento.id_subtipodocumento and doc_documento.id_subtipodocumento>0 and doc_subtipodocumento.id_tipodocumento=2 where [doc_documento.ot].id_equipo=view_equ_equipo.id order by [doc_documento.ot].id desc)as 'tipodocumento'", samm_web.web.f_str_empresaActual)
        ' If the query returns Nothing, the grid keeps whatever it was last bound to.
        If dtt_equipos IsNot Nothing Then
            grv_equipos.DataSource = dtt_equipos
            grv_equipos.DataBind()
        End If

    End Sub
    ''' <summary>
    ''' Controlador para el evento del grid de equipos cuando se ejecuta un comando de fila
    ''' </summary>
    ''' <param name="sender">Objeto que ejecuta el evento</param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Protected Sub grv_equipos_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grv_equipos.RowCommand
        lbl_mensaje.Text = ""
        ' Acts only on Select with a positive argument; And evaluates both operands, so a
        ' non-numeric argument throws even for other commands.
        If e.CommandName = "Select" And CInt(e.CommandArgument) > 0 Then
            Dim int_equipo As Integer
            Dim dtt_itemDocumentosVal, dtt_Tempario As DataTable
            Dim itm_doc As capadatos.samm_datos.doc_itemDocumento
            int_equipo = CType(CType(e.CommandSource, controles.BotonImagen).CommandArgument, Integer)
            ' Rental-rate items already on the document: items whose catalog is an active "otro"
            ' with periodoalquiler > 0.
            dtt_itemDocumentosVal = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento =" & a_int_idRegistro & " and  id_catalogo in (select id from [cat_catalogo.otro]where active= 1 and periodoalquiler>0 ) ", "", "", samm_web.web.f_str_empresaActual)
            ' Tempario details of this equipment's catalog that are rental-rate catalogs (active
            ' "otro" with periodoalquiler > 0).
            dtt_Tempario = capadatos.samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("[id_catalogo.tempario]in(select tem.[id_catalogo.tempario] from [cat_catalogo.equipo_catalogo.tempario] tem   inner join equ_equipo equipo on tem.active =1 and  tem.[id_catalogo.equipo]= equipo.[id_catalogo.equipo] and equipo.id=" & int_equipo & ") and id_catalogo in(select id from [cat_catalogo.otro] where active=1 and periodoalquiler>0  )", "", "", samm_web.web.f_str_empresaActual)
            ' If every such detail is already on the document, nothing is added; for example, 3
            ' details with 3 matches gives existeTarifasDoc, and an empty tempario also matches (0
            ' = 0).
            If dtt_Tempario.Select("id_catalogo in (" & samm_logica.Miscelanea.f_str_campoToComas(dtt_itemDocumentosVal, "id_Catalogo", ",") & ") ").Length = dtt_Tempario.Rows.Count Then
                lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "existeTarifasDoc")
            Else
                Dim dtt_tempario_tarifa As DataTable

                ' Catalog "otro" entries from any tempario detail of the equipment that are not
                ' yet active items of the document; unlike the check above, this query has no
                ' periodoalquiler condition.
                dtt_tempario_tarifa = capadatos.samm_datos.cat_catalogo_otro.f_dttcat_catalogo_otros("id not in(select id_catalogo from doc_itemdocumento where active=1 and id_documento=" & a_int_idRegistro & ") and id in( select detalle.id_catalogo from [cat_detalletempario] detalle inner join [cat_catalogo.equipo_catalogo.tempario] tem on tem.[id_catalogo.tempario]=detalle.[id_catalogo.tempario] inner join equ_equipo equipo on equipo.[id_catalogo.equipo] = tem.[id_catalogo.equipo] and equipo.id=" & int_equipo & "  )", "", "", samm_web.web.f_str_empresaActual)
                If dtt_tempario_tarifa.Rows.Count > 0 Then
                    For Each drw_tempario_tarifa As DataRow In dtt_tempario_tarifa.Rows
                        ' Each entry becomes one item with quantity 1, using the catalog's sale
                        ' price as the planned unit price.
                        itm_doc = New capadatos.samm_datos.doc_itemDocumento(samm_web.web.f_int_usuarioActual)
                        itm_doc.a_int_id_documento = a_int_idRegistro
                        itm_doc.a_int_id_catalogo = CType(drw_tempario_tarifa("id"), Int32)
                        itm_doc.a_str_itemDocumento = drw_tempario_tarifa("catalogo.otro")
                        itm_doc.a_dbl_valorUnitarioPlaneado = CType(drw_tempario_tarifa("cat_catalogo_otro_precioventa"), Double)
                        itm_doc.a_dbl_cantidadPlaneado = 1
                        ' Insert results are appended to the message; any non-empty text keeps the
                        ' popup open.
                        lbl_mensaje.Text += itm_doc.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual)
                    Next



                Else

                    lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "equiposSinTemparioTarifa")
                End If


            End If


        End If
        ' An empty message covers a successful insert run and any command that skipped the block;
        ' in those cases OnAceptar is raised with the arguments ("", True).
        lbl_mensaje.Visible = (lbl_mensaje.Text <> "")
        If lbl_mensaje.Visible = False Then
            OnAceptar(New CommandEventArgs("", True))
        End If
    End Sub


   
End Class
