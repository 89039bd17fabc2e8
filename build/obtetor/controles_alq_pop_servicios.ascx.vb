' Popup that lists active doc_documento_ot rows for an equipment id and a document id passed as
' "equipo|alquiler". s_establecerParametro saves the parameter and calls s_cargarDocumentos, which
' queries rows filtered by both ids, swaps resource-keyed column headers and binds grv_servicios.
' No result is cached, so each page change runs the query again.
Imports samm_controles
Imports samcore
Imports samm_web

Partial Class controles_alq_pop_servicios
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        ' The parameter needs at least two "|"-separated parts; "12|30" loads equipment 12 and
        ' document 30, each part converted to Integer.
        s_cargarDocumentos(p_str.Split("|")(0), p_str.Split("|")(1))
    End Sub

    Private Sub s_cargarDocumentos(ByVal p_int_equipo As Integer, ByVal p_int_alquiler As Integer)
        ' The query returns aliased columns named documento (prefix-number), motivoservicio,
        ' subtipo and fechacierre, which the grid binds to.
        Dim tbl_modulos As DataTable = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes("active=1 and id_equipo in( " & p_int_equipo & ") and doc_documento_ot_id_documento in(" & p_int_alquiler & ")", "", "doc_documento_ot_prefijo +'-'+ cast(doc_documento_ot_documento_numero as varchar(100)) as documento,motivoservicio as 'motivoservicio',doc_documento_ot_doc_subtipodocumento_subtipodocumento as 'subtipo',doc_documento_ot_fechacierre_ff as 'fechacierre'", "")
        Dim str_campos As DataControlField
        'Damos formato a las columnas
        For Each str_campos In grv_servicios.Columns
            If str_campos.HeaderText.Contains(",") Then str_campos.HeaderText = Aplicacion.f_str_textoRecurso(str_campos.HeaderText.Split(",")(0), str_campos.HeaderText.Split(",")(1))
        Next
        '-----------------
        grv_servicios.DataSource = tbl_modulos
        grv_servicios.DataBind()
    End Sub

    Protected Sub grv_servicios_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grv_servicios.PageIndexChanging
        grv_servicios.PageIndex = e.NewPageIndex
        ' The grid is bound again through the saved parameter, which queries the database once
        ' more.
        s_establecerParametro(a_obj_pop.a_str_parametro)
    End Sub
End Class
