' Lists the documents linked to a rental in a grid, grouped by document subtype. Document ids come
' from traceability records and from active payment details of that rental, merged into one table,
' then joined with commas into an id filter for a document query sorted by subtype. Each change of
' subtype inserts a header row before that subtype's documents. Document rows carry a prefixed,
' truncated title, a prefix-number label and a link to the form page for the document's type.
Imports System.Data
Imports capadatos.samm_datos
Imports samm_logica
Imports capadatos
Imports samm_web

Partial Class controles_equ_inc_documentosAlquiler
    Inherits Componente


    Public Overloads Overrides Sub s_enlazar(ByVal p_idAlquiler As Integer)
        MyBase.s_enlazar(p_idAlquiler)
        a_int_idRegistro = p_idAlquiler

        ' Ids of zero or less skip the document lookup entirely, so the grid is not rebound.
        If p_idAlquiler > 0 Then
            s_enlazarDocumentos(p_idAlquiler)
        End If
    End Sub


    Private Sub s_enlazarDocumentos(ByVal p_idAlquiler As Integer)

        Dim dtt_temporal As DataTable = f_dtt_cargarRegistros(p_idAlquiler)
        Dim dtt_documentos As DataTable = Nothing
        Dim drw As DataRow
        If dtt_temporal.Rows.Count > 0 Then
            dtt_documentos = samm_datos.doc_documento.f_dttdoc_documentos("id in (" & samm_logica.Miscelanea.f_str_campoToComas(dtt_temporal, "id_documento", ",") & ")", "id_subtipoDocumento", "id,documento,prefijo,documento_numero as numero,id_subtipodocumento,doc_subtipoDocumento_subtipoDocumento as subtipo,doc_prioridadDocumento_prioridadDocumento as prioridad,doc_estadoTipoDocumento_estadoTipoDocumento as estado,fecha_fh as fecha,fechaCierre_ff as fechaCierre,doc_subtipoDocumento_id_tipodocumento as id_tipoDocumento", f_str_empresaActual("doc_documento"))
        Else
            ' With no linked documents the grid is bound without a new data source and the method
            ' stops before building an "id in (...)" filter, which needs at least one id.
            grd_documentos.DataBind()
            Exit Sub
        End If

        Dim dtt As New DataTable
        dtt.Columns.Add("id")
        dtt.Columns.Add("documento")
        dtt.Columns.Add("documento_todo")
        dtt.Columns.Add("numero")
        dtt.Columns.Add("estado")
        dtt.Columns.Add("prioridad")
        dtt.Columns.Add("fecha")
        dtt.Columns.Add("fechaCierre")
        dtt.Columns.Add("lnk")
        ' i holds the subtype of the previous document, so the first document emits a header
        ' unless its subtype id is 0.
        Dim i As Integer = 0
        For Each r As DataRow In dtt_documentos.Rows
            drw = dtt.NewRow
            ' Documents arrive sorted by id_subtipoDocumento, so a change of value starts a new
            ' group: subtypes 4, 4, 7 give header 4, two documents, header 7, one document. Header
            ' rows use id 0 and blank fields.
            If i <> r("id_subtipoDocumento") Then
                i = r("id_subtipoDocumento")
                drw("id") = 0
                drw("documento") = r("subtipo")
                drw("numero") = ""
                drw("estado") = ""
                drw("prioridad") = ""
                drw("fecha") = ""
                drw("fechaCierre") = ""
                drw("lnk") = ""
                dtt.Rows.Add(drw)
                drw = dtt.NewRow
            End If
            drw("id") = r("id")
            ' The shown title is f_str_espacios(3) plus the document name, cut to 50 characters
            ' including that prefix; the full name is kept in documento_todo.
            Dim documento As String = samm_logica.Miscelanea.f_str_espacios(3) & r("documento")
            drw("documento_todo") = r("documento")
            If documento.Length > 50 Then documento = documento.Substring(0, 50)
            drw("documento") = documento
            drw("numero") = r("prefijo") & "-" & r("numero")
            drw("estado") = r("estado")
            drw("prioridad") = r("prioridad")
            drw("fecha") = r("fecha")
            drw("fechaCierre") = r("fechaCierre")
            ' The page name comes from the enu_tipoDocumento member name for the type id, so each
            ' document type needs a matching doc_documento_ form page.
            drw("lnk") = "../../forms/doc/doc_documento_" & CType(CInt(r("id_tipoDocumento")), enu_tipoDocumento).ToString() & ".aspx?id=" & r("id")
            dtt.Rows.Add(drw)
        Next
        grd_documentos.DataSource = dtt
        grd_documentos.DataBind()
    End Sub


    Public Function f_dtt_cargarRegistros(ByVal p_int_alquiler As Integer) As DataTable
        Dim t As DataTable = Nothing
        ' Distinct document ids come first from traceability records of the rental, then from
        ' details of the rental's active payments. Merge appends the second set, so an id found in
        ' both sources appears twice, which the later "id in" filter tolerates.
        t = equ_trazabilidad.f_dttequ_trazabilidades("[id_documento.alquiler]=" & p_int_alquiler, "id_documento", "distinct id_documento", f_str_empresaActual("equ_trazabilidad"))
        t.Merge(equ_detallePagoAlquiler.f_dttequ_detallePagoAlquileres("id_pagoAlquiler in(select id from equ_pagoAlquiler where  active =1 and [id_documento.alquiler]=" & p_int_alquiler & ")", "id_documento", "distinct id_documento", f_str_empresaActual()))
        Return t
    End Function

End Class
