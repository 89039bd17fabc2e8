' Moves the document named by the "doc" query value to a state the user picks. On first load the
' page shows the document and its link, then fills drp_estados with the allowed next states, minus
' those removed per type. On click, the document is read again from the query string, since the
' page keeps no copy between requests. The click then redirects type 4 approvals to aprobarCot,
' blocks a cancellation that f_bln_puedeCancelar refuses, or applies the change. The string
' returned by the change is turned into a message, an exception or a redirect.
Imports samm_web.web
Imports capadatos

Partial Public Class mob_app_cambiarEstado
    Inherits samm_web.FormularioMobile


#Region "Propiedades"


#End Region


#Region "Eventos de la pagina"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then
            s_inicializarControles()

            ' Without "doc" no document or states are bound, and a non-numeric value makes CInt
            ' throw.
            If Request.QueryString("doc") <> "" Then
                s_enlazarDocumento(CInt(Request.QueryString("doc")))
            End If

        End If

    End Sub

    Private Sub s_inicializarControles()
        hyp_menu.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        lbl_documento.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_documento") & ":"
        lbl_estado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pasarDocumentoAEstado")
        lbl_notas.Text = Resources.res_metadata.doc_documento_estadotipodocumento_notas
        btnCrear.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "guardar")
    End Sub


#End Region

#Region "Metodos de llenado de controles"

    'Enlaza los controles de la pagina con la info del documento
    Private Sub s_enlazarDocumento(p_int_idDoc As Integer)
        Dim l_obj_doc As New samm_datos.doc_documento(p_int_idDoc, f_int_usuarioActual())

        ' Type 4 shows the version from doc_documento_cotizacion and points the menu link at
        ' menuComercial. Other types leave hyp_menu's NavigateUrl as it was.
        If l_obj_doc.a_int_id_tipodocumento = 4 Then
            Dim l_obj_cot As New samm_datos.doc_documento_cotizacion(p_int_idDoc, f_int_usuarioActual())

            lbl_doc.Text = l_obj_doc.a_str_prefijo & " - " & l_obj_doc.a_int_documento_numero & " v. " & l_obj_cot.a_int_version
            lbl_doc.NavigateUrl = "../com/nuevaCotizacion.aspx?id=" & l_obj_doc.a_int_id
            hyp_menu.NavigateUrl = "menuComercial.aspx"
        Else
            lbl_doc.Text = l_obj_doc.a_str_prefijo & " - " & l_obj_doc.a_int_documento_numero
            lbl_doc.NavigateUrl = "../inv/item.aspx?doc=" & l_obj_doc.a_int_id
        End If


        s_cargarEstados(l_obj_doc)
    End Sub

    ''' <summary>
    ''' Binds the states returned for the current user, company and role, after the per-type filter,
    ''' with "estado" shown and "id" as value.
    ''' </summary>
    Private Sub s_cargarEstados(p_obj_doc As samm_datos.doc_documento)

        'cargar estados posibles
        Dim dt_estados As DataTable = samm_logica.Documento.f_dtt_estadosDocumentoActual(p_obj_doc.a_int_id, f_int_usuarioActual(), f_str_empresaActual("doc_estadoTipoDocumento_subtipodocumento"), f_str_rolActual)

        ' filtrar los estados que requieren datos adicionales
        dt_estados = f_dtt_filtrarXTipoDocumento(dt_estados, p_obj_doc.a_int_id_tipodocumento)

        drp_estados.DataSource = dt_estados
        drp_estados.DataTextField = "estado"
        drp_estados.DataValueField = "id"
        drp_estados.DataBind()

        ' When filtering leaves no states, the button is hidden, so no change can be posted.
        btnCrear.Visible = dt_estados.Rows.Count > 0

    End Sub

    ''' <summary>
    ''' Type 1 drops the CER state and type 2 drops CER and APR; other types pass through
    ''' unfiltered. For example, if CER is 7 and APR is 9 for type 2, RowFilter becomes "id&lt;&gt;7
    ''' and id&lt;&gt; 9". ToTable returns a new table either way.
    ''' </summary>
    Private Function f_dtt_filtrarXTipoDocumento(ByRef p_dtt As DataTable, p_int_tipoDoc As samm_logica.enu_tipoDocumento) As DataTable
        Dim l_dtt_estados As DataTable
        Dim dtv As New DataView(p_dtt)

        If p_int_tipoDoc = 1 Then
            dtv.RowFilter = "id<>" & samm_logica.Documento.f_int_estadoDocumento("CER", p_int_tipoDoc, f_str_empresaActual("doc_tipodocumento"))
        End If

        If p_int_tipoDoc = 2 Then
            Dim l_int_estadoCE As Integer = samm_logica.Documento.f_int_estadoDocumento("CER", p_int_tipoDoc, f_str_empresaActual("doc_tipodocumento"))
            Dim l_int_estadoAP As Integer = samm_logica.Documento.f_int_estadoDocumento("APR", p_int_tipoDoc, f_str_empresaActual("doc_tipodocumento"))
            dtv.RowFilter = "id<>" & l_int_estadoCE & " and id<> " & l_int_estadoAP
        End If

        l_dtt_estados = dtv.ToTable()

        Return l_dtt_estados
    End Function

#End Region

#Region "Eventos de Botones"

    Protected Sub btnCrear_Click(sender As Object, e As System.EventArgs) Handles btnCrear.Click
        s_cambiarDeEstado()
    End Sub

#End Region

#Region "Metodos"

    Private Sub s_cambiarDeEstado()

        ' With no selected state, the click does nothing.
        If drp_estados.SelectedValue <> Nothing Then

            Dim l_str_msgs As String = ""
            lbl_mensaje.Text = ""
            Dim l_int_idEstado As Integer = CInt(drp_estados.SelectedValue)

            Dim l_obj_doc As New samm_datos.doc_documento(CInt(Request.QueryString("doc")), f_int_usuarioActual())

            Dim l_obj_estado As New samm_datos.doc_estadoTipoDocumento(l_int_idEstado)

            ' For type 4 with APR, no change is made here; the flow moves to aprobarCot, with any
            ' notes URL-encoded in "not". A CAN state refused by f_bln_puedeCancelar only shows
            ' the cancelarDocumentoHijos message.
            If l_obj_doc.a_int_id_tipodocumento = 4 And l_obj_estado.a_str_estadoTipoDocumento_codigo = "APR" Then
                If txtNotas.Text <> "" Then
                    Response.Redirect("aprobarCot.aspx?doc=" & l_obj_doc.a_int_id & "&not=" & Server.UrlEncode(txtNotas.Text))
                Else
                    Response.Redirect("aprobarCot.aspx?doc=" & l_obj_doc.a_int_id)
                End If

            ElseIf l_obj_estado.a_str_estadoTipoDocumento_codigo = "CAN" AndAlso Not samm_logica.Documento.f_bln_puedeCancelar(l_obj_doc) Then
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "cancelarDocumentoHijos")
            Else

                Dim l_obj_docLog As New samm_logica.Documento
                ' Notes go along with Date.MinValue, True and three Nothing arguments. The
                ' returned string is decoded by s_manejoDeMensajes.
                l_str_msgs = l_obj_docLog.f_str_cambiarEstadoDocumento(l_obj_doc, l_int_idEstado, f_str_empresaActual("doc_documento"), f_str_licencia(True),
                                 f_int_usuarioActual(), f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), txtNotas.Text, Date.MinValue, True, Nothing, Nothing, Nothing)

                s_manejoDeMensajes(l_str_msgs, l_obj_doc)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order: "@" or "#" show actualizarBodegas, and "|" or "$" show
    ''' documentosAfectados. A string with both "@" and "|" therefore gets the first message. Any
    ''' other non-empty text is thrown as an exception.
    ''' </summary>
    Private Sub s_manejoDeMensajes(p_str_error As String, Optional p_obj_doc As samm_datos.doc_documento = Nothing)
        'El proceso fue aplazado
        If p_str_error.Contains("@") Then
            lbl_mensaje.Text = Resources.res_mensajes.actualizarBodegas
        ElseIf p_str_error.Contains("#") Then
            lbl_mensaje.Text = Resources.res_mensajes.actualizarBodegas

            'Se generaron cruces de cuentas
        ElseIf p_str_error.Contains("|") Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentosAfectados")
        ElseIf p_str_error.Contains("$") Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "documentosAfectados")
            'hubo cruce de inventario
        Else
            If p_str_error <> "" Then
                Throw New Exception(p_str_error)
            End If
            ' lbl_mensaje was cleared before the change, so an empty result reaches a redirect.
            ' This path reads p_obj_doc, so it needs a document even though the parameter is
            ' optional.
            If lbl_mensaje.Text = "" Then
                If p_obj_doc.a_int_id_tipodocumento = 4 Then
                    Response.Redirect("../com/nuevaCotizacion.aspx?id=" & p_obj_doc.a_int_id)
                Else
                    ' Reloading RawUrl keeps "doc", so the first-load binding runs again and shows
                    ' the states reachable from the new one.
                    Response.Redirect(Request.RawUrl)
                End If
            End If

        End If
    End Sub


#End Region

End Class
