' Looks up spare-part references in the external inventory service `sw_invMina.invMina` and can
' resynchronize local warehouse stock from it, with each query text read from a template file
' under plantillas/asw. A search splits the product text on spaces, queries each token, with an
' optional warehouse filter, and merges the results into `grv_referencias`. Selecting a row loads
' that product's stock per warehouse into `grv_bodegas`. Synchronizing first zeroes the stock
' columns of `cat_catalogo_bodega`, and only if that succeeds walks every warehouse of the current
' company. For each one it updates existing catalog-warehouse rows, inserts missing ones, or
' creates the catalog part first, so references the service no longer reports stay at zero.
Option Strict Off
Imports System
Imports samm_logica
Imports capadatos
Imports capadatos.samm_datos
Imports interfaces
Imports System.Data
Imports System.Web.UI.WebControls
Imports controles

Partial Class interfaces_telrezo_invMina
    Inherits interfaces.FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Asignacion del titulo de la pagina
        lbl_tituloPagina.Text = "Sincronización Mina"
        Me.Title = lbl_tituloPagina.Text
        '-------------------------------------------
        'item del popup
        Me.popup = pop_inv
        ' Warehouses are loaded only while the list is empty, so on later postbacks the list
        ' already holds items and the user's selection is not reset.
        If drp_bodega.Items.Count = 0 Then
            Me.s_cargarBodegas()
        End If
    End Sub
    Protected Sub bti_BuscarReferencia_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_BuscarReferencia.Click
        Dim l_dtt_data As DataTable = Nothing
        ' Key PGPRDC lets `grv_referencias_SelectedIndexChanging` read the product code of the
        ' chosen row from `DataKeys`.
        grv_referencias.DataKeyNames = New String() {"PGPRDC"}
        Dim l_str_codigoBodega As String = ""
        ' "0" is the placeholder item added by `s_cargarBodegas`, so it means no warehouse filter
        ' and the code stays empty.
        If drp_bodega.SelectedValue <> "0" Then
            l_str_codigoBodega = drp_bodega.SelectedValue
        End If
        ' Each space-separated token is queried on its own; for example "AB CD" runs two queries
        ' whose rows end up in one table, and consecutive spaces yield empty tokens that are
        ' queried too.
        For Each l_str_textoReferencia As String In txt_producto.Text.Split(" "c)
            Dim l_str_codigoReferencia As String = Seguridad.f_str_AsegurarSQL(l_str_textoReferencia, True)
            ' The first token's result becomes the table and later results are merged into it.
            If l_dtt_data Is Nothing Then
                If l_str_codigoBodega = "" Then
                    ' Without a warehouse only the reference is passed; the per-warehouse template
                    ' takes the reference first and the warehouse code second.
                    l_dtt_data = (New sw_invMina.invMina).f_dtt_datos(New String() {l_str_codigoReferencia}, web.f_str_textoArchivo("plantillas/asw/minaRepuestos.txt"))
                Else
                    l_dtt_data = (New sw_invMina.invMina).f_dtt_datos(New String() {l_str_codigoReferencia, l_str_codigoBodega}, web.f_str_textoArchivo("plantillas/asw/minaRepuestosXBodega.txt"))
                End If
            Else
                If l_str_codigoBodega = "" Then
                    l_dtt_data.Merge((New sw_invMina.invMina).f_dtt_datos(New String() {l_str_codigoReferencia}, web.f_str_textoArchivo("plantillas/asw/minaRepuestos.txt")))
                Else
                    l_dtt_data.Merge((New sw_invMina.invMina).f_dtt_datos(New String() {l_str_codigoReferencia, l_str_codigoBodega}, web.f_str_textoArchivo("plantillas/asw/minaRepuestosXBodega.txt")))
                End If
            End If
        Next
        ' `Split` returns at least one element, so even an empty text box runs one query and
        ' assigns the table before binding.
        grv_referencias.DataSource = l_dtt_data
        grv_referencias.DataBind()
        ' The stock grid is cleared because it belonged to a row of the previous result list.
        grv_bodegas.DataSource = Nothing
        grv_bodegas.DataBind()
    End Sub
    Protected Sub grv_referencias_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grv_referencias.RowDataBound
    End Sub
    ''' <summary>
    ''' The selected row's PGPRDC key is sent with the existence template to list stock by
    ''' warehouse; highlighting is done by hand afterward instead of through `SelectedIndex`.
    ''' </summary>
    Protected Sub grv_referencias_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grv_referencias.SelectedIndexChanging
        'cargar bodegas
        grv_bodegas.DataSource = (New sw_invMina.invMina).f_dtt_datos(New String() {grv_referencias.DataKeys(e.NewSelectedIndex)(0)}, web.f_str_textoArchivo("plantillas/asw/minaExistencias.txt"))
        grv_bodegas.DataBind()
        Me.s_formatoGrillaReferencias(e.NewSelectedIndex)
    End Sub
    ''' <summary>
    ''' Removes the class from every row, then marks only the given index, which must be within
    ''' `grv_referencias.Rows`.
    ''' </summary>
    Public Sub s_formatoGrillaReferencias(ByVal p_int_indexSeleccionado As Integer)
        'Seleccionar fila
        For Each l_grr_fila As GridViewRow In grv_referencias.Rows
            l_grr_fila.Attributes("class") = ""
        Next
        grv_referencias.Rows(p_int_indexSeleccionado).Attributes("class") = "gri_itemSeleccionado"
        '-----------------------------------------------
    End Sub
    Protected Sub bti_sincronizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_sincronizar.Click
        ' Synchronization runs only when the reset returned an empty string, the result that
        ' `f_bol_reestablecerExistencias` treats as success.
        If Me.f_bol_reestablecerExistencias Then
            Me.s_sincronizarExistencias()
        End If
    End Sub
    Private Sub s_sincronizarExistencias()
        ' The warehouse code is what the service is queried with, while the id keys the local
        ' `cat_catalogo_bodega` rows.
        Dim l_dtt_bodegas As DataTable = gen_bodega.f_dttgen_bodegas(, , "id,bodega,bodega_codigo", web.f_str_empresaActual("gen_bodega"))
        For Each l_drw_bodega As DataRow In l_dtt_bodegas.Rows
            Me.s_sincronizarBodega(Convert.ToString(l_drw_bodega("bodega_codigo")), l_drw_bodega("id"))
        Next
    End Sub
    ''' <summary>
    ''' Reconciles one warehouse: each row the service returns is matched by reference against this
    ''' warehouse's local inventory rows, using the code p_str_bodega for the service and the id
    ''' p_int_idBodega for local rows.
    ''' </summary>
    Private Sub s_sincronizarBodega(ByVal p_str_bodega As String, ByVal p_int_idBodega As Integer)
        'cargar existencias de la bodega
        Dim l_dtt_data As DataTable = (New sw_invMina.invMina).f_dtt_datos(New String() {p_str_bodega}, web.f_str_textoArchivo("plantillas/asw/minaExistenciaBodega.txt"))
        'cargar inventario relacionado con la bodega
        Dim l_dtt_inventario As DataTable = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_bodega=" & p_int_idBodega & "", , "id,id_catalogo,cat_catalogo_codigoInventario", web.f_str_empresaActual("cat_catalogo_bodega"))
        ' One view is reused, with its `RowFilter` replaced for each service row; quotes in the
        ' reference are doubled so the filter expression stays valid.
        Dim l_dtw_inventario As New DataView(l_dtt_inventario)
        Dim l_dtt_repuesto As cat_catalogo_repuesto = Nothing
        Dim l_dtt_repuestoBodega As cat_catalogo_bodega = Nothing
        Dim l_dtt_repuestos As DataTable = Nothing
        'para cada existencia cargada
        For Each l_drw_existencia As DataRow In l_dtt_data.Rows
            'buscar referencia en la bodega
            l_dtw_inventario.RowFilter = "cat_catalogo_codigoInventario='" & Replace(CStr(l_drw_existencia("Referencia")), "'", "''") & "'"
            'si existe
            If l_dtw_inventario.Count > 0 Then
                'si tiene existencia
                If l_drw_existencia("Existencia") > 0 Then
                    ' An existing link is reloaded by the id of its first match and overwritten
                    ' with the service figures; rows with existence zero or below are skipped and
                    ' keep the zero set by the reset.
                    l_dtt_repuestoBodega = New cat_catalogo_bodega(l_dtw_inventario(0)("id"), web.f_int_usuarioActual)
                    l_dtt_repuestoBodega.a_dbl_existencia = l_drw_existencia("Existencia")
                    l_dtt_repuestoBodega.a_dbl_costo = l_drw_existencia("Costo")
                    ' An empty location from the service keeps the location already stored.
                    l_dtt_repuestoBodega.a_str_localizacion = IIf(l_drw_existencia("localizacion") = "", l_dtt_repuestoBodega.a_str_localizacion, l_drw_existencia("localizacion"))
                    l_dtt_repuestoBodega.a_dbl_disponible = l_drw_existencia("disponible")
                    l_dtt_repuestoBodega.a_dbl_reservado = l_drw_existencia("reservado")
                    l_dtt_repuestoBodega.a_dbl_enOrdenes = l_drw_existencia("ENOCS")
                    l_dtt_repuestoBodega.f_strActualizar()
                End If
                'si no existe
            Else
                ' The reference is not linked to this warehouse yet, so the catalog is searched by
                ' inventory code to decide between linking an existing part and creating one.
                l_dtt_repuestos = cat_catalogo.f_dttcat_catalogos("codigoinventario='" & Replace(CStr(l_drw_existencia("referencia")), "'", "''") & "'", , "id", web.f_str_empresaActual("cat_catalogo"))
                If l_dtt_repuestos.Rows.Count > 0 Then
                    If l_drw_existencia("Existencia") > 0 Then
                        ' A new link is created only when the service reports positive existence.
                        l_dtt_repuestoBodega = New cat_catalogo_bodega(web.f_int_usuarioActual)
                        l_dtt_repuestoBodega.a_int_id_bodega = p_int_idBodega
                        l_dtt_repuestos = cat_catalogo.f_dttcat_catalogos("codigoinventario='" & Replace(CStr(l_drw_existencia("referencia")), "'", "''") & "'", , "id", web.f_str_empresaActual("cat_catalogo"))
                        ' The first matching catalog part's id is used.
                        l_dtt_repuestoBodega.a_int_id_catalogo = l_dtt_repuestos.Rows(0)(0)
                        l_dtt_repuestoBodega.a_dbl_existencia = l_drw_existencia("Existencia")
                        l_dtt_repuestoBodega.a_dbl_costo = l_drw_existencia("Costo")
                        l_dtt_repuestoBodega.a_str_localizacion = l_drw_existencia("localizacion")
                        l_dtt_repuestoBodega.a_dbl_disponible = l_drw_existencia("disponible")
                        l_dtt_repuestoBodega.a_dbl_reservado = l_drw_existencia("reservado")
                        l_dtt_repuestoBodega.a_dbl_enOrdenes = l_drw_existencia("ENOCS")
                        l_dtt_repuestoBodega.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual)
                    End If
                Else
                    'crear repuesto
                    l_dtt_repuesto = New cat_catalogo_repuesto
                    ' An unknown reference becomes a new catalog part even if its existence is
                    ' zero; code and name both come from PGPRDC and PGDESC.
                    With l_dtt_repuesto
                        .a_bol_esNacional = True
                        .a_int_id_impuesto = 0
                        .a_int_id_subTipoCatalogo = 3
                        .a_str_codigoInventario = l_drw_existencia("PGPRDC")
                        .a_str_catalogo_codigo = .a_str_codigoInventario
                        .a_str_catalogo_repuesto = l_drw_existencia("PGDESC")
                        .a_str_catalogo = .a_str_catalogo_repuesto
                        .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual)
                    End With
                    ' The link uses `a_int_id` of the part inserted just above.
                    If l_drw_existencia("Existencia") > 0 Then
                        l_dtt_repuestoBodega = New cat_catalogo_bodega(web.f_int_usuarioActual)
                        l_dtt_repuestoBodega.a_int_id_bodega = p_int_idBodega
                        l_dtt_repuestoBodega.a_int_id_catalogo = l_dtt_repuesto.a_int_id
                        l_dtt_repuestoBodega.a_dbl_existencia = l_drw_existencia("Existencia")
                        l_dtt_repuestoBodega.a_dbl_costo = l_drw_existencia("Costo")
                        l_dtt_repuestoBodega.a_str_localizacion = l_drw_existencia("localizacion")
                        l_dtt_repuestoBodega.a_dbl_disponible = l_drw_existencia("disponible")
                        l_dtt_repuestoBodega.a_dbl_reservado = l_drw_existencia("reservado")
                        l_dtt_repuestoBodega.a_dbl_enOrdenes = l_drw_existencia("ENOCS")
                        l_dtt_repuestoBodega.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual)
                    End If
                End If
            End If
        Next
    End Sub
    Private Function f_bol_reestablecerExistencias() As Boolean
        ' Zeroes existence, ordered, available and reserved in every row of `cat_catalogo_bodega`;
        ' any non-empty return string counts as failure.
        Dim l_str_res As String = samm_datos.Idae.f_str_ejecutarComandoSQL("update cat_catalogo_bodega set existencia=0,enordenes=0,disponible=0,reservado=0")
        Return l_str_res = ""
    End Function
    ''' <summary>
    ''' `bodega_codigo` is aliased as id so the dropdown value is the code the search sends; the "0"
    ''' placeholder is appended last and then selected.
    ''' </summary>
    Private Sub s_cargarBodegas()
        'bodegas
        Dim l_dtt_bodegas As DataTable = gen_bodega.f_dttgen_bodegas(, , "bodega_codigo as id,bodega", web.f_str_empresaActual("gen_bodega"))
        'insertar item inicial
        Dim l_drw_item As DataRow = l_dtt_bodegas.NewRow
        l_drw_item("bodega") = "-seleccione-"
        l_drw_item("id") = "0"
        l_dtt_bodegas.Rows.Add(l_drw_item)
        drp_bodega.DataSource = l_dtt_bodegas
        drp_bodega.DataTextField = "bodega"
        drp_bodega.DataValueField = "id"
        drp_bodega.DataBind()
        drp_bodega.SelectedValue = "0"
        '----------------------------------------------
    End Sub
End Class
