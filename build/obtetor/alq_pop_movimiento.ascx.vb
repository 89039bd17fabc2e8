' Lists the stock movements of one catalog item within one rental and shows a running balance
' beside each movement. s_establecerParametro splits a "catalog|rental" string into two
' ViewState-backed ids and calls consultarmovimiento. That method queries the document items,
' works out the balance from oldest to newest, keeps the table in ViewState and binds it.
' RowDataBound then styles each row by its state code.
Imports samcore
Imports capadatos
Imports System.Data
Imports System.Linq
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports System.Math
Partial Class controles_alq_pop_movimiento
    Inherits Componente


    ''' <summary>
    ''' Kept in ViewState, so the whole table is serialized into the page and comes back on
    ''' postback.
    ''' </summary>
    Private Property a_dtt_Movimientos() As DataTable
        Get
            Return CType(ViewState("a_dtt_Movimientos"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_Movimientos") = value
        End Set
    End Property

    ''' <summary>
    ''' Read back from ViewState; before any value is set, CInt of Nothing gives 0.
    ''' </summary>
    Private Property a_int_catalogo() As Integer
        Get
            Return CInt(ViewState("a_int_catalogo"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_catalogo") = value
        End Set
    End Property
    Private Property a_int_alquiler() As Integer
        Get
            Return CInt(ViewState("a_int_alquiler"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_alquiler") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        ' For "15|230" the catalog is 15 and the rental is 230. A string with no "|" has no second
        ' part, so the next line throws.
        Me.a_int_catalogo = p_str.Split("|")(0)
        Me.a_int_alquiler = p_str.Split("|")(1)
        consultarmovimiento()
    End Sub

    Protected Sub consultarmovimiento()
        Dim l_int_saldoinventario As Integer

        ' Takes the catalog's items in non-cancelled documents of type 5 or 6 tied to the rental,
        ' newest closing date first. cantidad is positive when the subtype belongs to type 6 and
        ' negated otherwise. norecibido is the executed quantity of the first matching
        ' non-cancelled item with this row's id_documento, or 0 if there is none. saldo starts at
        ' 0 and is filled below.
        Me.a_dtt_Movimientos = capadatos.samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("id_catalogo=" & Me.a_int_catalogo & " and id_documento in(select doc.id from doc_documento doc inner join doc_estadotipodocumento est on est.id=doc.id_estadotipodocumento and est.active=1 and doc.active=1 and est.id_tipodocumento in(5,6) and est.estadotipodocumento_codigo not in ('CAN') where doc.id_documento in(" & Me.a_int_alquiler & "))" _
        , "doc_documento_fechacierre_ff desc",
         "( case when (select count (subtipo.id ) from doc_subtipodocumento  subtipo where subtipo.id_tipodocumento in(6) and subtipo.id=doc_documento_id_subtipodocumento)>0  then cantidadEjecutado else cantidadEjecutado *-1 end) as cantidad , doc_documento_prefijo +'-'+ cast(doc_documento_documento_numero as varchar(100)) as documento ,(select tip.tipoDocumento from doc_subtipoDocumento  sub inner join doc_tipoDocumento tip on sub.id_tipoDocumento =tip.id where sub.id=doc_documento_id_subtipodocumento) as tipo, id_documento, doc_documento_fechacierre_ff as fechacierre, gen_bodega_bodega as bodega,(select est.estadotipodocumento from doc_estadotipodocumento est where est.active=1 and est.id = doc_documento_id_estadotipodocumento ) as estado, " _
                                                                    + " (select est.estadotipodocumento_codigo from doc_estadotipodocumento est where est.active=1 and est.id = doc_documento_id_estadotipodocumento ) as codestado,isnull((select top 1 itemno.cantidadejecutado" _
                                                                    + " from doc_itemdocumento itemno inner join doc_documento docno on docno .id=itemno.id_documento " _
                                                                    + " inner join doc_estadotipodocumento est on est.id=docno.id_estadotipodocumento and est.estadotipodocumento_codigo not  in ('CAN') " _
                                                                    + "where  docno.id_documento =view_doc_itemdocumento.id_documento and itemno.active=1 " _
                                                                    + " and itemno.id_catalogo =" & Me.a_int_catalogo & " ),0) as norecibido,isnull((select top 1 docno.prefijo +'-'+ cast(docno.documento_numero as varchar(100))" _
                                                                    + " from doc_itemdocumento itemno inner join doc_documento docno on docno .id=itemno.id_documento " _
                                                                    + " inner join doc_estadotipodocumento est on est.id=docno.id_estadotipodocumento and est.estadotipodocumento_codigo not  in ('CAN') " _
                                                                    + "where  docno.id_documento =view_doc_itemdocumento.id_documento and itemno.active=1" _
                                                                    + " and itemno.id_catalogo =" & Me.a_int_catalogo & " ),'')  as  docnorecibido" _
                                                                    + ",(select doc.fechacreacion from doc_documento doc where doc.id=view_doc_itemdocumento.id_documento) as fechacreacion, 0 as 'saldo'  " _
                                                                    , samm_web.web.f_str_empresaActual)
        ' Same "file,key" header translation as in the other popups, done before binding so the
        ' grid shows the resource text.
        For Each l_obj_columna As DataControlField In grv_movimientos.Columns
            If l_obj_columna.HeaderText.Contains(",") Then
                l_obj_columna.HeaderText = samcore.Aplicacion.f_str_textoRecurso(l_obj_columna.HeaderText.Split(",")(0), l_obj_columna.HeaderText.Split(",")(1))
            End If
        Next

        ' The last row is the oldest movement, so it seeds the balance with its own cantidad minus
        ' norecibido. With no rows the balance stays 0 and the loop below runs zero times.
        If Me.a_dtt_Movimientos.Rows.Count > 0 Then
            l_int_saldoinventario = CInt(a_dtt_Movimientos.Rows(a_dtt_Movimientos.Rows.Count - 1).Item("cantidad")) - CInt(a_dtt_Movimientos.Rows(a_dtt_Movimientos.Rows.Count - 1).Item("norecibido"))
        End If

        ' Walks from oldest to newest, adding each row's cantidad minus norecibido, so each saldo
        ' is the balance after that movement. The seed row is skipped so it is not counted twice.
        ' For newest-first rows 5/0, -3/1 and 10/2, saldo becomes 8, then 4, then 9.
        For i As Integer = Me.a_dtt_Movimientos.Rows.Count - 1 To 0 Step -1
            If i <> a_dtt_Movimientos.Rows.Count - 1 Then
                l_int_saldoinventario = l_int_saldoinventario + (CInt(a_dtt_Movimientos.Rows(i).Item("cantidad")) - CInt(a_dtt_Movimientos.Rows(i).Item("norecibido")))
            End If
            a_dtt_Movimientos.Rows(i).Item("saldo") = l_int_saldoinventario
        Next

        grv_movimientos.DataSource = Me.a_dtt_Movimientos
        grv_movimientos.DataBind()


    End Sub

    ''' <summary>
    ''' Runs once for each bound row. Only data rows carry a DataRowView, so header and footer rows
    ''' are skipped.
    ''' </summary>
    Protected Sub grv_movimientos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grv_movimientos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim l_row As DataRowView = e.Row.DataItem
            If l_row.Row.Item("codestado") = "CAN" Then
                e.Row.CssClass = "lbl_estadoFormulario"
            End If
        End If
    End Sub
End Class
