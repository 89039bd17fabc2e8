' Shows the documents whose parent is the one given by the "id" query value, on first load only.
' Labels come from the mobile resource file, and the parent is shown as prefix and number. Each
' child row gets a "link" column whose target page depends on its type id. The rows are then bound
' to dtl_docs.
Imports samm_web.web

Partial Class mob_app_docsHijos
    Inherits samm_web.FormularioMobile


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()

            ' With no "id" value nothing is loaded, and a non-numeric value makes CInt throw.
            If Request.QueryString("id") <> "" Then
                HyperLink1.NavigateUrl = "../srv/OT.aspx?id=" & Request.QueryString("id")
                s_cargarInfo(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub

    Sub s_inicializarControles()
        lbl_doc.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_documento") & ":"
        lbl_padreTit.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "documentoPadre") & ":"
    End Sub

    Private Sub s_cargarInfo(p_int_id As Integer)
        Dim l_obj_doc As New capadatos.samm_datos.doc_documento(p_int_id, f_int_usuarioActual())
        lbl_padre.Text = l_obj_doc.a_str_prefijo & " - " & l_obj_doc.a_int_documento_numero
        lbl_doc.Visible = True
        ' Children are the rows whose id_documento equals this id. The loop below reads the
        ' aliased columns id and id_tipo.
        Dim l_dtt_hijos As DataTable = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("id_documento=" & p_int_id, "", "id,documento_numero as numero,prefijo,doc_subtipodocumento_id_tipodocumento as id_tipo", f_str_empresaActual("doc_documento"))
        ' The column is added before the loop so that each row can be given its URL.
        l_dtt_hijos.Columns.Add("link", GetType(String))
        For Each drd_dat As DataRow In l_dtt_hijos.Rows
            Dim e_tipo As samm_logica.enu_tipoDocumento = CInt(drd_dat("id_tipo"))
            ' Type id 4 goes to the com page, and every other type goes to the inv page; for
            ' example, row id 57 with type 4 gets "../com/itemCot.aspx?doc=57".
            If e_tipo = 4 Then
                drd_dat("link") = "../com/itemCot.aspx?doc=" & drd_dat("id")
            Else
                drd_dat("link") = "../inv/item.aspx?doc=" & drd_dat("id")

            End If
        Next
        dtl_docs.DataSource = l_dtt_hijos
        dtl_docs.DataBind()
    End Sub

End Class
