' Merges one record, chosen in the origin selector bus_Origen, into another chosen in the
' destination selector bus_Destino, for a configurable table. It can also delete the origin and
' copy its attached files. The table and filter properties are pushed to both selectors, and
' s_enlazar must run before they are used. On accept, f_bln_unificarRegistros asks Aplicacion to
' merge, copies files, repeats the merge for catalog tables and, when the catalog type affects
' inventory, combines per-warehouse stock rows kept in ViewState. Errors travel as text in
' lbl_respuesta, which the merge logic also reads back to judge success.
Imports capadatos.samm_datos
Imports samm_logica
Imports Resources.Resource


Partial Class controles_general_unificar
    Inherits System.Web.UI.UserControl


#Region "Propiedades"

    ''' <summary>
    ''' The origin id is held only by the origin selector; no field of this control backs it.
    ''' </summary>
    Public Property a_int_idOrigen() As Integer
        Get
            Return bus_Origen.ValorSeleccionado
        End Get
        Set(ByVal value As Integer)
            bus_Origen.ValorSeleccionado = value
        End Set
    End Property

    ''' <summary>
    ''' The setter writes both selectors so origin and destination search the same table, and the
    ''' getter reads the destination on the assumption that both stay equal.
    ''' </summary>
    Public Property a_str_tabla() As String
        Get
            Return bus_Destino.a_str_tabla
        End Get
        Set(ByVal value As String)
            bus_Origen.a_str_tabla = value
            bus_Destino.a_str_tabla = value
        End Set
    End Property

    ''' <summary>
    ''' Like a_str_tabla, the same filter is applied to both selectors so both offer the same set of
    ''' records.
    ''' </summary>
    Public Property a_str_filtro() As String
        Get
            Return bus_Destino.a_str_filtros
        End Get
        Set(ByVal value As String)
            bus_Origen.a_str_filtros = value
            bus_Destino.a_str_filtros = value
        End Set
    End Property

    Public Property a_bol_eliminarOrigen() As Boolean
        Get
            Return chb_eliminarOrigen.Checked
        End Get
        Set(ByVal value As Boolean)
            chb_eliminarOrigen.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Controls whether the delete-origin checkbox is shown; a_bol_eliminarOrigen holds its checked
    ''' state.
    ''' </summary>
    Public Property a_bol_OpcionEliminarOrigen() As Boolean
        Get
            Return chb_eliminarOrigen.Visible
        End Get
        Set(ByVal value As Boolean)
            chb_eliminarOrigen.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Kept in ViewState so the table survives postbacks; it stays Nothing until
    ''' s_cargarDatosCatalogos fills it.
    ''' </summary>
    Public Property a_dtt_origen() As DataTable
        Get
            Return CType(ViewState("a_dtt_origen"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_origen") = value
        End Set
    End Property

    Public Property a_dtt_destino() As DataTable
        Get
            Return CType(ViewState("a_dtt_destino"), DataTable)
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_destino") = value
        End Set
    End Property
#End Region

#Region "Eventos"
    ''' <summary>
    ''' The label is cleared first because the merge writes specific error text into it; on failure
    ''' the generic error message is appended after that text.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        lbl_respuesta.Text = ""
        If f_bln_unificarRegistros() Then
            lbl_respuesta.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        Else
            lbl_respuesta.Text &= samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorGuardar")
        End If
    End Sub
#End Region

#Region "funciones"
    ''' <summary>
    ''' Returns True only when the record merge, any catalog merge and any stock merge all succeed
    ''' and file copying reports no error. Steps run in this order: merge, copy files, catalog
    ''' merge, load stock, delete origin, merge stock.
    ''' </summary>
    Public Function f_bln_unificarRegistros() As Boolean
        If a_bol_OpcionEliminarOrigen Then
            a_bol_eliminarOrigen = chb_eliminarOrigen.Checked
        End If

        ' Merging a record into itself is rejected before any data call is made.
        If bus_Destino.ValorSeleccionado = bus_Origen.ValorSeleccionado Then
            lbl_respuesta.Text = Resources.res_etiquetas.origenydestino
            Return False
        Else
            ' The merge runs before file copying, so a copy error returns False even though the
            ' records are already merged.
            Dim bln_resultado As Boolean = Aplicacion.f_bol_unificarRegistros(a_str_tabla, bus_Origen.ValorSeleccionado, bus_Destino.ValorSeleccionado, a_bol_eliminarOrigen)
            ' An empty result means either that copying succeeded or that it was not requested.
            Dim str_copia As String = If(chb_copiarArchivos.Checked, f_str_copiarArchivos(), "")
            If str_copia <> "" Then
                lbl_respuesta.Text = str_copia & " "
                Return False
            Else
                ' This is a substring test, so any table name containing "catalogo" takes this
                ' path. The merge is then repeated against the fixed table "cat_catalogo" only
                ' when the earlier one succeeded.
                Dim bln_afectaInventario As Boolean = False
                If a_str_tabla.Contains("catalogo") Then
                    bln_resultado = bln_resultado AndAlso Aplicacion.f_bol_unificarRegistros("cat_catalogo", bus_Origen.ValorSeleccionado, bus_Destino.ValorSeleccionado, a_bol_eliminarOrigen)
                    ' The catalog type is read from the origin record, and its inventory flag
                    ' decides whether stock rows must be combined.
                    Dim t_int_tipoCatalogo As Integer = New cat_catalogo(bus_Origen.ValorSeleccionado, -1).a_int_id_tipoCatalogo
                    bln_afectaInventario = New cat_tipoCatalogo(t_int_tipoCatalogo).a_bol_afectaInventario
                    If bln_afectaInventario Then
                        ' Both stock tables are loaded here, before s_eliminarOrigen may remove
                        ' the origin's data.
                        s_cargarDatosCatalogos(bus_Origen.ValorSeleccionado, bus_Destino.ValorSeleccionado)
                    End If
                End If
                If a_bol_eliminarOrigen Then
                    s_eliminarOrigen()
                End If
                If a_str_tabla.Contains("catalogo") Then
                    If bln_afectaInventario Then
                        s_unificarCatalogo()
                        ' s_unificarCatalogo reports errors only through the label, so an empty
                        ' label means the stock merge succeeded.
                        bln_resultado = bln_resultado AndAlso lbl_respuesta.Text = ""
                    End If
                End If
                Return bln_resultado
            End If
        End If
    End Function

    Public Sub s_eliminarOrigen()
        ' Dots in the table name become underscores, so "a.b" is passed as "a_b".
        Catalogo.s_eliminarOrigen(a_str_tabla.Replace(".", "_"), bus_Origen.ValorSeleccionado, samm_web.web.f_int_usuarioActual)
    End Sub

    ''' <summary>
    ''' Both selectors are made mandatory before binding, and the destination is bound first.
    ''' </summary>
    Public Sub s_enlazar()
        chb_copiarArchivos.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "unificarArchivos")
        bus_Origen.a_bln_obligatorio = True
        bus_Destino.a_bln_obligatorio = True
        bus_Destino.s_enlazar()
        bus_Origen.s_enlazar()
    End Sub

    Private Sub s_cargarDatosCatalogos(ByVal p_int_origen As Integer, ByVal p_int_destino As Integer)
        a_dtt_origen = Catalogo.f_dtt_cargarDatosCatalogos(p_int_origen, samm_web.web.f_str_empresaActual)
        a_dtt_destino = Catalogo.f_dtt_cargarDatosCatalogos(p_int_destino, samm_web.web.f_str_empresaActual)
    End Sub

    ''' <summary>
    ''' For each origin stock row, looks for destination rows in the same warehouse. On a match, the
    ''' destination row is updated with summed quantities: origin existencia 5 plus destination 3
    ''' gives 8, and reservado and disponible are summed the same way. With no match, a stock row is
    ''' inserted for the destination. The loop stops at the first error text.
    ''' </summary>
    Private Sub s_unificarCatalogo()
        Dim lstr_resultado As String = ""
        Dim t_int_usuario As Integer = samm_web.web.f_int_usuarioActual()

        Dim rv_datos As DataView
        rv_datos = a_dtt_destino.DefaultView()
        ' CurrentRows leaves deleted rows out of the view.
        rv_datos.RowStateFilter = DataViewRowState.CurrentRows
        For Each lrw_origen As DataRow In a_dtt_origen.Rows
            ' The filter is replaced on every pass, so only destination rows of this origin row's
            ' warehouse remain.
            rv_datos.RowFilter = "id_bodega=" & lrw_origen.Item("id_bodega")

            If rv_datos.ToTable.Rows.Count > 0 Then
                For Each lrw_destino As DataRow In rv_datos.ToTable.Rows
                    If lstr_resultado <> "" Then
                        Exit For
                    End If
                    lstr_resultado = Catalogo.f_str_actualizarExistencia(lrw_destino.Item("id"), lrw_origen.Item("id"), lrw_origen.Item("existencia") + lrw_destino.Item("existencia"), lrw_origen.Item("reservado") + lrw_destino.Item("reservado"), lrw_origen.Item("disponible") + lrw_destino.Item("disponible"), t_int_usuario)
                Next
            Else
                If lstr_resultado = "" Then
                    lstr_resultado = Catalogo.f_str_insertarExistencia(lrw_origen.Item("id"), t_int_usuario, bus_Destino.ValorSeleccionado, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual)
                End If
            End If
            If lstr_resultado <> "" Then
                Exit For
            End If
        Next

        rv_datos = Nothing

        ' Origin stock is removed only when every update and insert returned no error and deletion
        ' was requested.
        If lstr_resultado = "" And a_bol_eliminarOrigen Then
            ' a_int_idOrigen reads the origin selector's current value.
            lstr_resultado = (New cat_catalogo(-1)).f_str_eliminarExistencias(a_int_idOrigen)
        End If
        lbl_respuesta.Text = lstr_resultado
    End Sub


    ''' <summary>
    ''' Returns the accumulated error text; an empty string means every file was copied.
    ''' </summary>
    Private Function f_str_copiarArchivos() As String
        Dim ls_resultado As String = ""
        Dim str_empresa = samm_web.web.f_str_empresaActual("gen_archivo")
        Dim str_licencia = samm_web.web.f_str_licencia(True)
        Dim int_usuario As Integer = samm_web.web.f_int_usuarioActual()

        ' When the general parameter "archivosEnBD" equals "1", files are stored in the database
        ' and copied as new rows; otherwise they are copied as files on disk.
        If Aplicacion.f_str_parametroGeneral("archivosEnBD", "general", str_empresa) = "1" Then
            Dim dt_archivos = gen_archivo.f_dttgen_archivos("tabla='" & a_str_tabla.Replace(".", "_").Replace("'", "''") & "' and idObjeto='" & bus_Origen.ValorSeleccionado & "'", "", "id,archivo,archivo_codigo,tabla,descripcion,archivoBinario", str_empresa)
            For Each dr_Archivo As DataRow In dt_archivos.Rows
                Dim rgen_archivo As capadatos.samm_datos.gen_archivo
                rgen_archivo = New capadatos.samm_datos.gen_archivo(int_usuario)
                ' Each copy points at the destination record and is never marked as principal.
                rgen_archivo.a_bol_esPrincipal = False
                rgen_archivo.a_int_idObjeto = bus_Destino.ValorSeleccionado
                rgen_archivo.a_str_archivo = dr_Archivo.Item("archivo")
                rgen_archivo.a_str_archivo_codigo = dr_Archivo.Item("archivo_codigo")
                rgen_archivo.a_str_archivoBinario = dr_Archivo.Item("archivoBinario")
                rgen_archivo.a_str_descripcion = dr_Archivo.Item("descripcion")
                rgen_archivo.a_str_tabla = dr_Archivo.Item("tabla")
                ' Results are concatenated so that any message from any insertion reaches the
                ' caller.
                ls_resultado &= rgen_archivo.f_strInsertar(str_licencia, str_empresa, Nothing)
            Next
        Else
            ' On disk, files live in folders named archivos/table/id, and the list is taken from
            ' the origin's folder.
            Dim dtt_archivos = samm_web.web.f_dtt_archivosXcarpeta("../../archivos/" & a_str_tabla.Replace(".", "_") & "/" & bus_Origen.ValorSeleccionado)

            Dim str_archivosDestino As String = "../../archivos/" & a_str_tabla.Replace(".", "_") & "/" & bus_Destino.ValorSeleccionado
            str_archivosDestino = System.Web.HttpContext.Current.Server.MapPath(str_archivosDestino) & "\"

            Dim str_archivosOrigen As String = "../../archivos/" & a_str_tabla.Replace(".", "_") & "/" & bus_Origen.ValorSeleccionado
            str_archivosOrigen = System.Web.HttpContext.Current.Server.MapPath(str_archivosOrigen) & "\"
            ' File.Copy without overwrite throws when the target file exists; any exception ends
            ' the loop and its message becomes the result.
            Try
                If Not System.IO.Directory.Exists(str_archivosDestino) Then
                    System.IO.Directory.CreateDirectory(str_archivosDestino)
                End If
                For Each dr_archivos As DataRow In dtt_archivos.Rows
                    System.IO.File.Copy(str_archivosOrigen & "\" & dr_archivos.Item("archivo"), str_archivosDestino & "\" & dr_archivos.Item("archivo"))
                Next
            Catch ex As Exception
                ls_resultado = ex.Message
            End Try
        End If

        Return ls_resultado
    End Function
#End Region

End Class
