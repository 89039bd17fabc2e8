Imports capadatos.samm_datos
Imports samm_web.web
Imports System.Net.Mail
Imports samm_logica
Imports samm_logica.samm_notificacion
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Partial Class controles_ort_pop_correoReporte
    Inherits Componente
    ''' <summary>
    ''' Kept in ViewState so the flag survives postbacks; before anything is assigned, the stored
    ''' Nothing converts to False.
    ''' </summary>
    Public Property a_bol_adjuntos() As Boolean
        Get
            Return CType(Me.ViewState("a_bol_adjuntos"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.ViewState("a_bol_adjuntos") = value
        End Set
    End Property
    ''' <summary>
    ''' The script include is registered only on the first request, but the controls are
    ''' reinitialized and the recipient list is rebound on every load, postbacks included.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then
            ''registrando script de documentos
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version())
        End If
        s_inicializarControles()


    End Sub

    ''' <summary>
    ''' enviarCorreo signals success with an empty string, so any other text is shown as the error
    ''' and the button stays enabled for another try; on success the button is disabled so the same
    ''' mail cannot be sent twice from this view.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim mensaje = enviarCorreo()
        If (mensaje <> "") Then
            lbl_mensaje.Text = mensaje
        Else
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "envioCorreoCorrecto")
            bti_aceptar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The parameter is pipe-delimited and only its first segment is used as the record id, e.g.
    ''' "42|abc" sets a_int_idRegistro to 42. Controls are reinitialized so the list reflects that
    ''' record; an empty parameter keeps the previous id.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        If ((p_str <> "")) Then
            a_int_idRegistro = p_str.Split("|")(0)
            s_inicializarControles()
        End If
    End Sub
    ''' <summary>
    ''' Shared setup run from both Page_Load and s_establecerParametro; it finishes with s_cargar,
    ''' so every call also rebinds the recipient list.
    ''' </summary>
    Private Sub s_inicializarControles()
        Dim l_seg As samm_logica.Seguridad = New samm_logica.Seguridad()
        l_seg.s_setPermisos(f_str_rolActual)
        Dim l_bol_permiso As Boolean = l_seg.f_bln_tienePermiso("pop_archivos", "adjuntarArchivo")
        rev_correosAlternativos.ValidationExpression = "((([\w-\.]+)@((?:[\w-\.]+)+)([a-zA-Z]{2,4})\s*\,\s*)*)([\w-\.]+)@((?:[\w-\.]+)+)([a-zA-Z]{2,4})"
        rev_correosAlternativos.ErrorMessage = f_str_textoDesdeArchivoRecurso("res_mensajes", "formatoCorreoIncorrecto")
        rev_correosAlternativos.Enabled = False
        txt_correosAlternativos.TextMode = TextBoxMode.MultiLine
        txt_correosAlternativos.ReadOnly = False
        lbl_info.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "reglaCorreo")
        ' The attach checkbox appears only when the current role has the "adjuntarArchivo"
        ' permission on "pop_archivos".
        chk_adjuntar.Visible = (l_bol_permiso)
        chk_adjuntar.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "adjuntarReporte")
        ' The client alert runs in the browser before the postback that sends the mail.
        bti_aceptar.OnClientClick = "alert('aguarde un momento');"
        s_cargar()
    End Sub

    ''' <summary>
    ''' Returns a table of tipodestinatario, destinatario and correo strings. Rows are added only
    ''' when an envioCorreo configuration with a code starting with 5 exists and has an active cargo
    ''' link; otherwise the table comes back with columns and no rows.
    ''' </summary>
    Private Function f_dtt_tablaEmails(ByVal p_int_idRegistro As Integer) As DataTable
        Dim l_dtt_tabla As New DataTable
        Dim l_dtc_tipodestinatario As New DataColumn
        Dim l_dtc_Destinatario As New DataColumn
        Dim l_dtc_correo As New DataColumn

        l_dtc_tipodestinatario.ColumnName = "tipodestinatario"
        l_dtc_tipodestinatario.DataType = Type.GetType("System.String")
        l_dtt_tabla.Columns.Add(l_dtc_tipodestinatario)
        l_dtc_Destinatario.ColumnName = "destinatario"
        l_dtc_Destinatario.DataType = Type.GetType("System.String")
        l_dtt_tabla.Columns.Add(l_dtc_Destinatario)
        l_dtc_correo.ColumnName = "correo"
        l_dtc_correo.DataType = Type.GetType("System.String")
        l_dtt_tabla.Columns.Add(l_dtc_correo)

        ''Recopilacion de los correos programados
        Dim l_dtt_enviocorreo = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos("envioCorreo_codigo like '" & 5 & "_%'", "", "id,envioCorreo,estrategia,envioCorreo_codigo,tabla,id_reporte,correoAdicional,plantillaAdjunto", f_str_empresaActual("gen_envioCorreos"))
        If l_dtt_enviocorreo.Rows.Count > 0 Then
            ' Only the first matching configuration row is used for the cargo check.
            Dim l_int_enviocorreo As Integer = l_dtt_enviocorreo.Rows(0)("id")
            Dim l_dtt_ccos_tecnicos As DataTable = seg_cargo_envioCorreo.f_dttseg_cargo_envioCorreos("active=1 and id_enviocorreo=" & l_int_enviocorreo, "", "id_cargo", f_str_empresaActual("seg_cargo_envioCorreos"))
            ' Serves only as a gate: the users added below come from the per-configuration query,
            ' not from this cargo.
            If l_dtt_ccos_tecnicos.Rows.Count > 0 Then
                Dim l_int_idCargo As Integer = l_dtt_ccos_tecnicos.Rows(0)("id_cargo")
                Dim l_dtt_estrategias_supervisor = gen_envioCorreo.f_dttgen_envioCorreos("estrategia>0 and envioCorreo_codigo like '" & 5 & "_%'", "", "id,envioCorreo,estrategia,envioCorreo_codigo,tabla,id_reporte,correoAdicional,plantillaAdjunto", f_str_empresaActual("gen_envioCorreos"))
                Dim l_dtt_supervisor = seg_usuario.f_dttseg_usuarios("id_cargo=" & l_int_idCargo, "", "nombre,email", f_str_empresaActual("seg_usuario"))
                For Each row As DataRow In l_dtt_estrategias_supervisor.Rows
                    ' Selects active users with a non-empty email whose cargo is actively linked
                    ' to this configuration. A user linked to several configurations is added once
                    ' per configuration.
                    Dim l_dtt_usuarios As DataTable = seg_usuario.f_dttseg_usuarios("active=1 and email<>'' and id_cargo in(select id_cargo from seg_cargo_enviocorreo where active=1 and id_envioCorreo=" & row("id") & ")", "", "nombre,email", f_str_empresaActual("seg_usuario"))
                    ' Every added row gets the same resource label as its recipient type.
                    l_dtt_tabla = f_dtt_llenarTabla(l_dtt_tabla, l_dtt_usuarios, f_str_textoDesdeArchivoRecurso("res_controles", "contactosDocumento"))

                Next
            End If
        End If
        Return l_dtt_tabla
    End Function
    ''' <summary>
    ''' Appends to p_dttTotal in place and returns that same table. The source must have nombre and
    ''' email columns; an empty source leaves the total unchanged.
    ''' </summary>
    Private Function f_dtt_llenarTabla(ByVal p_dttTotal As DataTable, ByVal p_dttnueva As DataTable, ByVal p_str_tipodestinatario As String) As DataTable
        If p_dttnueva.Rows.Count > 0 Then
            For Each row As DataRow In p_dttnueva.Rows
                Dim l_new_Row As DataRow = p_dttTotal.NewRow
                l_new_Row("tipodestinatario") = p_str_tipodestinatario
                l_new_Row("destinatario") = row("nombre")
                l_new_Row("correo") = row("email")
                p_dttTotal.Rows.Add(l_new_Row)
            Next
        End If
        Return p_dttTotal
    End Function
    ''' <summary>
    ''' Returns the notifier's message, or an empty string when no notification is attempted, which
    ''' the click handler then reports as success.
    ''' </summary>
    Public Function enviarCorreo() As String
        Dim l_str_mensaje As String = ""
        Dim l_seg As New samm_logica.Seguridad()
        l_seg.s_setPermisos(f_str_rolActual)
        ' The page name is taken from the raw URL: drop the query, keep the last path segment, cut
        ' at ".aspx". For example, "/app/doc/ver.aspx?id=3" gives "ver".
        Dim l_bol_permiso = l_seg.f_bol_tienePermisoArchivosDeBarraHerramientas(f_str_rolActual(), Split(Request.RawUrl.Split("?")(0).Split("/")(Request.RawUrl.Split("?")(0).Split("/").Length() - 1), ".aspx")(0), "adjuntarArchivo")
        Dim l_str_fecha As String = ""
        Dim l_dtt_Emails As New DataTable
        Dim l_dtc_email As DataColumn = New DataColumn
        Dim l_drn_fila As DataRow

        Dim l_int_rolDestinatario As Integer = 0
        l_dtc_email.ColumnName = "email"
        l_dtc_email.DataType = Type.GetType("System.String")
        l_dtt_Emails.Columns.Add(l_dtc_email)
        If (txt_correosAlternativos.Text <> "") Then
            For Each l_str_correo As String In txt_correosAlternativos.Text.Split(",")
                l_drn_fila = l_dtt_Emails.NewRow
                l_drn_fila("email") = l_str_correo.Trim
                l_dtt_Emails.Rows.Add(l_drn_fila)
            Next
        End If

        Dim l_str_pathsAdjuntos = ""
        ' The report path is built only when attaching is checked. Otherwise the array below still
        ' has one element, an empty string.
        If chk_adjuntar.Checked Then
            Dim l_int_idReporte = Request.QueryString("r")
            l_str_pathsAdjuntos = f_str_pathReporte(CInt(Request.QueryString("id")), l_int_idReporte)
        End If
        Dim l_str_paths() As String = {l_str_pathsAdjuntos}

        Dim l_notificacion As New samm_logica.samm_notificacion.Correo(Aplicacion.f_str_sitioWeb, f_str_empresaActual("ort_programacion"))

        ' The "t" query value picks the branch: document notifications versus technical-report
        ' notifications.
        If Request.QueryString("t").ToString.Contains("doc_documento") Then
            Dim l_int_idDocumento = CInt(Request.QueryString("id"))
            Dim l_doc = New doc_documento(l_int_idDocumento, f_int_usuarioActual)
            ' The document state changes, with the same attachment paths, only when a record id
            ' arrived through s_establecerParametro. This happens before the signed-document mail
            ' is sent.
            If Me.a_int_idRegistro > 0 Then
                Dim l_str_return = New samm_logica.Documento().f_str_cambiarEstadoDocumento(l_doc, Me.a_int_idRegistro, f_str_empresaActual("doc_documento"), f_str_licencia, f_int_usuarioActual, f_str_empresaActual("gen_config"), f_str_empresaActual("doc_estadoTipoDocumento"), False, "", Date.MinValue, True, Nothing, Nothing, l_str_paths, True)
            End If
            l_str_mensaje = l_notificacion.f_str_envioCorreoDocumentoFirmado(l_int_idDocumento, f_str_empresaActual("ort_programacion"), f_str_licencia, f_int_usuarioActual, l_str_paths, l_dtt_Emails, l_doc.a_int_id_subtipoDocumento)

        Else
            ' TryParse leaves 0 when "id" is missing or not numeric. The lookup then takes the
            ' first programacion of that report. If none exists, no mail is sent and the message
            ' stays empty.
            Dim l_int_idReporteTecnico As Integer = 0
            Integer.TryParse(Request.QueryString("id"), l_int_idReporteTecnico)
            Dim l_dtt_programaciones = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & l_int_idReporteTecnico, , "top 1 id", f_str_empresaActual("ort_programacion"))
            If l_dtt_programaciones.Rows.Count > 0 Then
                l_str_mensaje = l_notificacion.f_str_envioCorreoReporteTecnicoFirmado(l_dtt_programaciones.Rows(0)("id"), f_str_empresaActual("ort_programacion"), f_str_licencia, f_int_usuarioActual, l_str_paths, l_dtt_Emails)
            End If
        End If

        Return l_str_mensaje
    End Function
    ''' <summary>
    ''' Hides the email and type labels with an inline style so each item shows only the name. The
    ''' labels stay in the markup, so s_agregarCorreoaLista can still read their text.
    ''' </summary>
    Public Sub s_mostrarNombre()
        Dim l_lbl_texto As Label
        Dim l_lbl_tipo As Label
        For Each l_dti_item As DataListItem In dtl_correos.Items
            l_lbl_texto = l_dti_item.FindControl("lbl_correo")
            l_lbl_texto.Attributes("style") = "display:none"
            l_lbl_tipo = l_dti_item.FindControl("lbl_tipodestinatario")
            l_lbl_tipo.Attributes("style") = "display:none"
        Next
    End Sub
    ''' <summary>
    ''' Each item's table gets an onclick that passes the alternate-address textbox and that item's
    ''' email to the client function cambiarTexto. The email is JavaScript-encoded so quotes cannot
    ''' break the generated script.
    ''' </summary>
    Public Sub s_agregarCorreoaLista()
        Dim l_lbl_texto As Label
        Dim l_tbl_texto As HtmlTable
        For Each l_dti_item As DataListItem In dtl_correos.Items
            l_lbl_texto = l_dti_item.FindControl("lbl_correo")
            l_tbl_texto = l_dti_item.FindControl("tbl_correos")
            l_tbl_texto.Attributes("onclick") = "javascript:cambiarTexto(document.getElementById('" & txt_correosAlternativos.ClientID & "'), '" & HttpUtility.JavaScriptStringEncode(l_lbl_texto.Text) & "');"
        Next
    End Sub
    ''' <summary>
    ''' Order matters: both loops walk the items that DataBind creates, so they must run after
    ''' binding.
    ''' </summary>
    Public Sub s_cargar()
        Dim l_dtt_DatosCorreos As DataTable = f_dtt_tablaEmails(Me.a_int_idRegistro)
        With Me.dtl_correos
            .DataSource = l_dtt_DatosCorreos
            .DataBind()
        End With
        s_mostrarNombre()
        s_agregarCorreoaLista()
    End Sub
End Class
