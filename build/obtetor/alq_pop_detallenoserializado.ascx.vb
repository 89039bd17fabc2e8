' Shows, in a popup grid, the document items that match one rental detail's catalog item and
' rental document, leaving out cancelled documents. The host passes the detail id to
' s_establecerParametro, which keeps it in the popup object so that paging can reload the same
' detail.
Imports capadatos
Imports System.Web.UI.WebControls
Imports samcore

Partial Class controles_alq_pop_detalleNoSerializado
    Inherits Componente
    ''' <summary>
    ''' The parameter must be a numeric detail id. It is converted implicitly to Integer when passed
    ''' on, so any other text throws.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        s_cargardetalle(p_str)
    End Sub
    Private Sub s_cargardetalle(ByVal p_int_detalle As Integer)
        Dim l_obj_detalle As New samm_datos.equ_detalleAlquiler(p_int_detalle, samm_web.web.f_int_usuarioActual)
        Dim l_dtt_consultadetalle As DataTable
        l_dtt_consultadetalle = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("active=1 and id_catalogo =" & l_obj_detalle.a_int_id_catalogo _
        & " and active=1 and doc_documento_id_documento in (" & l_obj_detalle.a_int_id_documento_alquiler & ")" _
        & " and doc_documento_id_estadotipodocumento in ( select id from doc_estadotipodocumento where estadotipodocumento_codigo not in ('CAN')) " _
        , "doc_documento_fechacierre_ff desc", _
            "doc_documento_fechacierre_ff as cierre, doc_documento_prefijo +'-'+ cast(doc_documento_documento_numero as varchar(100)) as documento, cantidadejecutado," + _
            "(select tipo.tipodocumento from doc_tipodocumento tipo inner join doc_subtipodocumento  subtipo on subtipo.id_tipodocumento=tipo.id where subtipo.active=1 and subtipo.id = doc_documento_id_subtipodocumento)as tipodocumento," + _
            "(select estado.estadotipodocumento from doc_estadotipodocumento estado where estado.active=1 and estado.id =doc_documento_id_estadotipodocumento ) as estado  " _
            , "")

        ' A header written as "file,key" is replaced by that resource text. Once it is translated
        ' it usually holds no comma, so later reloads leave it alone.
        For Each l_obj_columna As DataControlField In grd_detalle.Columns
            If l_obj_columna.HeaderText.Contains(",") Then
                l_obj_columna.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(l_obj_columna.HeaderText.Split(",")(0), l_obj_columna.HeaderText.Split(",")(1))
            End If
        Next
        grd_detalle.DataSource = l_dtt_consultadetalle
        grd_detalle.DataBind()
    End Sub

    Protected Sub grd_detalle_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_detalle.PageIndexChanging
        ' The grid does not keep its data source between postbacks, so after a page change the
        ' data is queried again using the id saved in the popup object.
        grd_detalle.PageIndex = e.NewPageIndex
        s_cargardetalle(a_obj_pop.a_str_parametro)
    End Sub
End Class
