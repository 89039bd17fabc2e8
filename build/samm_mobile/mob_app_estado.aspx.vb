' Shows the state of the work order tied to a technical report given in the query string "r", and
' lets the user move that order to another allowed state. On first load the page sets its
' localized labels and a signing link. If "r" is numeric, it also loads the order number, client
' and current state and binds the states the user may choose. Accept reloads the order from the
' same report id and asks the document logic to change its state with the chosen value and notes.
' On success it shows follow-up links and disables the button; otherwise it shows the returned
' error.
Imports samm_web
Imports capadatos.samm_datos
Imports samm_logica

Partial Class mob_app_estado
    Inherits FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
            ' Data loads only when "r" is a non-empty number; otherwise the order fields and the
            ' state list stay empty.
            If Request.QueryString("r") <> "" AndAlso IsNumeric(Request.QueryString("r")) Then
                HyperLink1.NavigateUrl = "rep_6.aspx?r=" & Request.QueryString("r")
                s_cargarcontroles()
            End If

        End If
    End Sub
    Sub s_inicializarControles()
        'ETIQUETAS
        lbl_paso5.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "txt_paso7") & ":"
        lbl_ot.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ot_Abreviado") & ":"
        lbl_cli.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") & ":"

        lbl_estadoAct.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "estadoActual") & ":"
        lbl_estadop.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_id_estadotipodocumento") & ":"
        lbl_notas.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "notas") & ":"
        hyp_otes.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_ot")
        hyp_rq.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_rq")
        hyp_imprimir.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_imprimir")
        If Not IsPostBack Then
            Dim i_int_id As Integer
            ' Looks up the report id for the "formatos/reporteTecnico" layout in the current
            ' company's report table; the signing link uses it as its "r" parameter.
            i_int_id = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/reporteTecnico", f_str_empresaActual("rep_reporte"))
            hyp_firmar.Text = "[" & f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "firmar") & "]"
            ' The "nc" query value names the table when present, else "ort_reporteTecnico". For
            ' example, r=15, a resolved id of 3 and no "nc" give
            ' "...?t=ort_reporteTecnico&key=f&r=3&id=15&acep=1".
            hyp_firmar.NavigateUrl = "../../forms/ort/rep_indicador.aspx?t=" & If(Request.QueryString("nc"), "ort_reporteTecnico") & _
                 "&key=f&r=" & i_int_id & "&id=" & Request.QueryString("r") & "&acep=1"
            Dim userAgent As String
            userAgent = HttpContext.Current.Request.ServerVariables("HTTP_USER_AGENT")
            ' The signing link is hidden when the browser's user agent contains "PPC".
            hyp_firmar.Visible = Not userAgent.Contains("PPC")
        End If
    End Sub
    Sub s_cargarcontroles()
        Dim ldt_programacion As DataTable
        Dim lo_reporteTecnico As New ort_reporteTecnico(Request.QueryString("r"), -1)
        ' Asks only for the id and order columns of the schedule rows linked to the report. The
        ' first row is taken as the one naming the order, so at least one row must exist.
        ldt_programacion = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & lo_reporteTecnico.a_int_id, "", "id,[id_documento.ot]", f_str_empresaActual())
        Dim lo_ot As New doc_documento_ot(ldt_programacion.Rows(0).Item("id_documento.ot"), -1)

        ' Shown as prefix and number, e.g. prefix "OT" and number 120 give "OT - 120".
        lblOT.Text = lo_ot.a_str_prefijo & " - " & lo_ot.a_int_documento_numero
        lblCliente.Text = (New ter_tercero(lo_ot.a_int_id_tercero_cliente, -1)).a_str_tercero
        hyp_terminar.NavigateUrl = "OT.aspx?id=" & lo_ot.a_int_id
        btnAceptar.Enabled = True
        lbl_estadoActual.Text = (New doc_estadoTipoDocumento(lo_ot.a_int_id_estadoTipoDocumento, -1)).a_str_estadoTipoDocumento
        ' Passes the schedule id so the state list can reach the order through the schedule
        ' record.
        s_enlazarEstados((ldt_programacion.Rows(0).Item("id")))
    End Sub
    Sub s_enlazarEstados(ByVal p_int_programacion As Integer)
        Dim ldt_estados As DataTable
        Dim lo_equipo As equ_equipo

        Dim lo_programacion As New ort_programacion(p_int_programacion, -1)
        Dim lo_ot As New doc_documento_ot(lo_programacion.a_int_id_documento_ot, -1)
        lo_equipo = New equ_equipo(lo_ot.a_int_id_equipo, -1)

        Dim lo_usuario As New seg_usuario(f_int_usuarioActual, -1)

        ' The choices depend on the order, the current user and that user's profile. The table
        ' must provide the "estado" and "id" columns bound below.
        ldt_estados = samm_logica.Documento.f_dtt_estadosDocumentoActual(lo_ot.a_int_id, lo_usuario.a_int_id, f_str_empresaActual("doc_estadoTipoDocumento"), lo_usuario.a_int_id_perfil)

        With drpEstado
            .DataSource = ldt_estados
            .DataTextField = "estado"
            .DataValueField = "id"
            .DataBind()
        End With
        ' Overrides the earlier enabling, so accept works only when at least one state can be
        ' chosen.
        btnAceptar.Enabled = ldt_estados.Rows.Count > 0
    End Sub


    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        Dim ldt_programacion As DataTable
        Dim lint_reporteTecnico As Integer
        ' If "r" is missing or not a number, TryParse leaves the id at 0.
        Integer.TryParse(Request.QueryString("r"), lint_reporteTecnico)
        ldt_programacion = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & lint_reporteTecnico, , , f_str_empresaActual)
        Dim lo_ot As New doc_documento_ot(ldt_programacion.Rows(0).Item("id_documento.ot"), f_int_usuarioActual)
        Dim lstr_error As String = ""
        Dim lo_documento As New samm_logica.Documento
        ' An empty string means the change succeeded; any other text is the message shown to the
        ' user.
        lstr_error = lo_documento.f_str_cambiarEstadoDocumento(lo_ot, CInt(drpEstado.SelectedValue), _
                                    f_str_empresaActual("doc_documento"), _
                                    f_str_licencia(), _
                                    f_int_usuarioActual, f_str_empresaActual("gen_config"), _
                                    f_str_empresaActual("doc_flujodocumento"), txt_notas.Text)

        If lstr_error = "" Then
            hyp_rq.NavigateUrl = "../inv/rq_confirm.aspx?ot=" & lo_ot.a_int_id
            hyp_otes.Visible = True
            hyp_rq.Visible = True
            hyp_imprimir.Visible = True
            hyp_imprimir.NavigateUrl = "../../forms/rep/exportarReporte.aspx?r=1&acep=1&t=doc_documento_ot&key=rfi&id=" & lo_ot.a_int_id & "&exportPDF=1"
            ' Disabling accept stops the same change from being submitted twice from this view.
            btnAceptar.Enabled = False
        Else
            lbl_mensaje.Text = lstr_error
        End If
    End Sub

End Class
