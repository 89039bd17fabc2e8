' Shows one client's details on a mobile page, using the numeric "id" in the query string. On the
' first request it fills the caption labels and then the value labels. Each value label is filled
' from a ter_tercero record built from that id. The zone, state and nature ids are shown as names
' by building a lookup object for each one.
Imports capadatos.samm_datos
Imports samm_web.web
Imports Resources

Partial Class mob_app_detalleCliente
    Inherits FormularioMobile

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Nothing is bound on a postback or when id is missing or empty. A non-numeric id such as
        ' "abc" makes CInt throw.
        If Not Page.IsPostBack AndAlso Request.QueryString("id") <> "" Then

            Call s_inicializarControles()
            Call s_enlazarCliente(CInt(Request.QueryString("id")))

        End If

    End Sub

    Private Sub s_inicializarControles()

        hyp_volver.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        hyp_menu.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")

        ' These four captions come from res_etiquetas_mobile with ":" appended. The six below come
        ' from res_metadata with no colon.
        lbl_direccionP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_direccionubicacion") & ":"
        lbl_zonaP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_id_zona") & ":"
        lbl_telefonoP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_telefono") & ":"
        lbl_contactoP.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_contacto") & ":"

        lbl_terceroP.Text = res_metadata.ter_tercero_tercero
        lbl_nitP.Text = res_metadata.ter_tercero_tercero_nit
        lbl_nombreCortoP.Text = res_metadata.ter_tercero_tercero_nombrecorto
        lbl_emailP.Text = res_metadata.ter_tercero_email
        lbl_estadoP.Text = res_metadata.ter_tercero_id_estadotercero
        lbl_naturalezaP.Text = res_metadata.ter_tercero_id_naturalezatercero

    End Sub

    Private Sub s_enlazarCliente(ByVal p_id As Integer)

        ' The record is loaded with the current user's id as well as the client id.
        With New ter_tercero(p_id, f_int_usuarioActual)

            lbl_direccion.Text = .a_str_direccion
            ' Each id-to-name lookup builds its own object, passing 1 as the second argument.
            lbl_zona.Text = New gen_zona(.a_int_id_zona, 1).a_str_zona
            lbl_telefono.Text = .a_str_telefono
            lbl_contacto.Text = .a_str_contacto

            lbl_tercero.Text = .a_str_tercero
            lbl_nit.Text = .a_str_tercero_nit
            lbl_nombreCorto.Text = .a_str_tercero_nombreCorto
            lbl_email.Text = .a_str_email
            lbl_estado.Text = New ter_estadoTercero(.a_int_id_estadoTercero, 1).a_str_estadoTercero
            lbl_naturaleza.Text = New ter_naturalezaTercero(.a_int_id_naturalezaTercero, 1).a_str_naturalezaTercero

        End With

    End Sub

End Class
