' Mobile page that registers a new client and then opens a quotation for it. On first load it
' fills the zone and nature drop-downs with the current company's data and sets the captions. On
' submit it checks the required fields and rejects a NIT that is already in use. It then inserts
' the client and creates its branch, plus a contact when the general parameter
' "CotClientesAsociados" is "1". Finally it redirects to the quotation page with the new id, and
' any save error is thrown rather than shown.
#Region "Imports"
Imports capadatos
Imports samm_logica
Imports samm_web.web
Imports Resources
#End Region

Partial Public Class mob_app_cliente : Inherits FormularioMobile
#Region "Eventos"
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Binding only on the first load keeps the user's drop-down choices across postbacks,
        ' because rebinding would reset them.
        If Page.IsPostBack = False Then
            s_cargarZona()
            s_cargarNaturaleza()
            s_inicializarControles()
            vsm_cat.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        End If
    End Sub

    Sub s_inicializarControles()
        hyp_volver.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "cancelar")
        hyp_menu.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        lbl_cliente.Text = res_metadata.ter_tercero_tercero
        lbl_nit.Text = res_metadata.ter_tercero_tercero_nit
        lbl_zona.Text = res_metadata.gen_zona_zona
        lbl_naturaleza.Text = res_metadata.ter_naturalezatercero_naturalezatercero
        lbl_telefono.Text = res_metadata.ter_tercero_telefono
        lbl_contacto.Text = res_metadata.ter_contacto_contacto
        lbl_email.Text = res_metadata.ter_tercero_email
        lbl_notas.Text = res_metadata.ter_tercero_notas
        ' When the page is opened from a quotation through the cot value, cancel returns to that
        ' quotation.
        If Request.QueryString("cot") <> "" Then
            hyp_volver.NavigateUrl = "nuevaCotizacion.aspx?id=" & Request.QueryString("cot")
        End If
    End Sub
#End Region

#Region "Funciones y subrutinas"
    Sub s_cargarZona()
        With drp_zona
            ' The list holds only the current company's zones, and its id values are what
            ' validation and the insert read later.
            .DataSource = samm_datos.gen_zona.f_dttgen_zonas("", "", "id,zona", f_str_empresaActual("gen_zona"))
            .DataValueField = "id"
            .DataTextField = "zona"
            .DataBind()
        End With
    End Sub

    Sub s_cargarNaturaleza()
        With drp_naturaleza
            .DataSource = samm_datos.ter_naturalezaTercero.f_dttter_naturalezaTerceros("", "", "id,naturalezaTercero", f_str_empresaActual("ter_naturalezaTercero"))
            .DataValueField = "id"
            .DataTextField = "naturalezaTercero"
            .DataBind()
        End With
    End Sub

    Protected Sub btnCrear_Click(sender As Object, e As EventArgs) Handles btnCrear.Click
        Dim str_error As String = ""
        lbl_mensaje.Text = ""

        ' A failed check only shows a generic message, and nothing is written.
        If Not f_bol_validarControles() Then
            lbl_mensaje.Text = res_mensajes.formularioIncompleto
            Exit Sub
        End If

        ' Any non-empty text returned here counts as a NIT conflict and stops the save before the
        ' insert.
        str_error = Tercero.f_str_nitExistente(0, txt_nit.Text, f_str_empresaActual("ter_tercero"), False)

        If str_error <> "" Then
            lbl_mensaje.Text = res_mensajes.nitInvalido & ": " & str_error
            Exit Sub
        End If

        Dim dtr_tercero As New samm_datos.ter_tercero(0, f_int_usuarioActual())

        'Información del tercero
        dtr_tercero.a_str_tercero = txt_cliente.Text
        ' f_bol_validarControles has already required a positive value here.
        If drp_zona.SelectedValue <> "" Then
            dtr_tercero.a_int_id_zona = CInt(drp_zona.SelectedValue)
        End If
        dtr_tercero.a_int_id_estadoTercero = 1
        If drp_naturaleza.SelectedValue <> "" Then
            dtr_tercero.a_int_id_naturalezaTercero = CInt(drp_naturaleza.SelectedValue)
        End If
        dtr_tercero.a_str_tercero_nit = txt_nit.Text
        dtr_tercero.a_str_contacto = txt_contacto.Text
        dtr_tercero.a_str_telefono = txt_telefono.Text
        dtr_tercero.a_str_email = txt_email.Text
        dtr_tercero.a_str_notas = txt_notas.Text
        dtr_tercero.a_bol_esCliente = True

        str_error = dtr_tercero.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)

        ' Each later step runs only while the previous one returned an empty string, and the
        ' contact step also needs the parameter to equal "1".
        If str_error = "" Then
            str_error = Tercero.f_str_crearSucursalParaCliente(dtr_tercero, f_int_usuarioActual())

            'Crea el contacto según el parámetro general
            If str_error = "" AndAlso Aplicacion.f_str_parametroGeneral("CotClientesAsociados", "documentos", f_str_empresaActual("gen_config")) = "1" Then
                str_error = Tercero.f_str_crearContactoParaCliente(dtr_tercero, _
                                New samm_datos.seg_usuario(f_int_usuarioActual(), -1), Nothing)
            End If
        End If
        ' Errors from the insert, branch or contact step reach the page as an exception, not in
        ' lbl_mensaje.
        If str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        End If
        ' The quotation page receives the client through the ter value.
        Response.Redirect("nuevaCotizacion.aspx?ter=" & CStr(dtr_tercero.a_int_id))

    End Sub

    Private Function f_bol_validarControles() As Boolean
        ' Every check below runs, and any single failure leaves the result False.
        f_bol_validarControles = True

        ' OrElse skips CInt on an empty value, so "" gives False without a conversion, and "0"
        ' fails the <= 0 test.
        If drp_naturaleza.SelectedValue = "" OrElse CInt(drp_naturaleza.SelectedValue) <= 0 Then
            f_bol_validarControles = False
        End If
        If drp_zona.SelectedValue = "" OrElse CInt(drp_zona.SelectedValue) <= 0 Then
            f_bol_validarControles = False
        End If
        If txt_nit.Text = "" Then
            f_bol_validarControles = False
        End If
        If txt_cliente.Text = "" Then
            f_bol_validarControles = False
        End If
        If txt_telefono.Text = "" Then
            f_bol_validarControles = False
        End If
    End Function
#End Region
End Class
