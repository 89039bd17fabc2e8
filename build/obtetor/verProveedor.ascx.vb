' Lists every supplier with, for the catalog item passed as parameter, its latest quoted and
' latest purchased unit price and the document each came from. Four text columns are added to the
' supplier table. Each row is then filled in place by f_dbl_valorPlaneado and
' f_dbl_valorEjecutado. Both query doc_itemDocumento filtered by a_int_idRegistro, so that id must
' be set before the loop.
Imports capadatos
Imports samm_logica

Partial Public Class controles_cat_cat_verProveedor
    Inherits Componente

#Region "general"

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        'cargar la lista de PRoveedor para el tercero
        '-obtener los proveedores
        Dim dtt_todos As Data.DataTable = samm_datos.ter_tercero.f_dttter_terceros("esProveedor=1", "", "id,tercero", samm_web.web.f_str_empresaActual("ter_tercero"))

        'Obtener el identificador donde buscar
        a_int_idRegistro = p_str


        '1. Agregar campos calculados
        dtt_todos.Columns.Add("valorCompra")
        ' Columns added without a type are String columns, so they hold display text such as a
        ' formatted amount.
        dtt_todos.Columns.Add("valorCompra_doc")
        dtt_todos.Columns.Add("valorCotizacion")
        dtt_todos.Columns.Add("valorCotizacion_doc")
        '2. Rellenar campos
        For Each dr As DataRow In dtt_todos.Rows
            ' Two queries run per supplier. The returned Double is discarded, because the values
            ' are written into dr.
            Me.f_dbl_valorPlaneado(dr)
            Me.f_dbl_valorEjecutado(dr)
        Next

        grd_proveedores.DataSource = dtt_todos
        grd_proveedores.DataBind()


    End Sub

#End Region

#Region "valores"

    Private Function f_dbl_valorPlaneado(ByRef t_dtr As DataRow) As Double
        ' Only items with a planned price above zero, on documents in any state of the purchase
        ' document type, count. Sorting by id_documento descending makes row 0 the one from the
        ' highest document id.
        Dim dtt_itemDocCompra As Data.DataTable = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo=" & a_int_idRegistro & " and doc_documento_id_tercero_proveedor=" & t_dtr("id") & " and valorunitarioPlaneado>0 and doc_documento_id_estadoTipoDocumento in (select id from doc_estadoTipodocumento where id_tipodocumento=" & enu_tipoDocumento.compra & ")", "id_documento desc", "id,valorunitarioPlaneado,valorunitarioEjecutado,id_documento,doc_documento_id_subtipoDocumento,doc_documento_fechaCierre_ff,doc_documento_prefijo as prefijo, doc_documento_documento_numero as numero", samm_web.web.f_str_empresaActual("doc_itemdocumento"))
        If dtt_itemDocCompra.Rows.Count > 0 Then
            t_dtr("valorCotizacion") = FormatCurrency(dtt_itemDocCompra.Rows(0).Item("valorunitarioPlaneado"), 2)
            ' The source document is shown as prefix and number, for example "OC - 15".
            t_dtr("valorCotizacion_doc") = dtt_itemDocCompra.Rows(0).Item("prefijo") & " - " & dtt_itemDocCompra.Rows(0).Item("numero")
        Else
            t_dtr("valorCotizacion") = 0
            t_dtr("valorCotizacion_doc") = ""
        End If
        Return 0
    End Function

    Private Function f_dbl_valorEjecutado(ByRef t_dtr As DataRow) As Double
        ' Same lookup as f_dbl_valorPlaneado, but on the executed price and only for purchase
        ' states coded APR or CER.
        Dim dtt_itemDocCompra As Data.DataTable = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo=" & a_int_idRegistro & " and doc_documento_id_tercero_proveedor=" & t_dtr("id") & " and valorunitarioEjecutado>0 and doc_documento_id_estadoTipoDocumento in (select id from doc_estadoTipodocumento where id_tipodocumento=" & enu_tipoDocumento.compra & " and estadoTipoDocumento_codigo in ('APR','CER'))", "id_documento desc", "id,valorunitarioPlaneado,valorunitarioEjecutado,id_documento,doc_documento_id_subtipoDocumento,doc_documento_fechaCierre_ff,doc_documento_prefijo as prefijo, doc_documento_documento_numero as numero", samm_web.web.f_str_empresaActual("doc_itemdocumento"))
        If dtt_itemDocCompra.Rows.Count > 0 Then
            t_dtr("valorCompra") = FormatCurrency(dtt_itemDocCompra.Rows(0).Item("valorunitarioEjecutado"), 2)
            t_dtr("valorCompra_doc") = dtt_itemDocCompra.Rows(0).Item("prefijo") & " - " & dtt_itemDocCompra.Rows(0).Item("numero")
        Else
            t_dtr("valorCompra") = 0
            t_dtr("valorCompra_doc") = ""
        End If
        Return 0
    End Function


#End Region

End Class
