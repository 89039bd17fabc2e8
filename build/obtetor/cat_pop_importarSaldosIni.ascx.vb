' Imports initial stock balances per warehouse from an uploaded spreadsheet into catalog-warehouse
' records and their locations. Uploading the file saves it under a per-user name, reads the named
' sheet and fills seven dropdowns with its column positions so the user can map each field to a
' column. The update button then reads the sheet again. For each valid row it resolves the
' warehouse by name and finds the catalog-warehouse record by inventory code, updating that record
' or inserting a new one, then updates or inserts a location when the warehouse uses them. Counts
' and the codes with no catalog match are written to a per-user log file. Processing depends on
' the upload, sheet read and column mapping having happened first, and shares the file path, table
' name and loaded sheet through the inherited members.
Imports System.Data
Imports fenvovel_web.web
Imports capadatos.fenvovel_datos
Imports fenvovel_logica
Imports Resources

Partial Class controles_cat_pop_importarSaldosIni
    Inherits fenvovel_controles.cargueArchivos

#Region "Propiedades"

    ''' <summary>
    ''' Set when the control instance is created, so it marks the start of the current request;
    ''' s_modificarDatos compares each record's stored modification date against it to choose
    ''' between replacing and adding quantities.
    ''' </summary>
    Dim t_datt_fechaactual As DateTime = Now

    'Datos personalizados
    Private Property a_str_archivoSeleccionado() As String
        Get
            Return ViewState("a_str_archivoSeleccionado")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_archivoSeleccionado") = value
        End Set
    End Property

#End Region

#Region "Eventos"

    ''' <summary>
    ''' cargar datos iniciales del componente
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Runs on every load, postbacks included, so the inherited upload and sheet-reading
        ' members always have the path before any click handler runs. For user 7 the file is
        ' plantillas/temp/importarsaldoInicial_7.xls.
        Me.m_str_nombreArchivo = Me.Server.MapPath("../../plantillas/temp/") & "importarsaldoInicial_" & f_int_usuarioActual.ToString & ".xls"
        ' The table name also feeds the log file name built in s_inicializarControles and
        ' s_cargarInformacion.
        Me.m_str_tabla = "gen_bodega"
        If Not Me.IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Cargar datos
    ''' </summary>
    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        ' The company value looked up under "cat_listaprecio" becomes the last argument of the
        ' location query for each row.
        s_cargarInformacion(f_str_empresaActual("cat_listaprecio"))
    End Sub

    ''' <summary>
    ''' subir el archivo al servidor
    ''' </summary>
    Protected Sub imbAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        ' The log box receives the upload result; an empty string is treated as success further
        ' down.
        txtLog.Text = f_str_subirArchivo(m_str_nombreArchivo, ful_archivo.PostedFile, "*")
        ' cargarDrops appends any sheet-reading message to the same log, so the check below covers
        ' both the upload and the read.
        cargarDrops()

        ' The sheet name is locked only after a clean upload and read, so the sheet processed
        ' later is the one whose columns filled the dropdowns.
        If txtLog.Text = "" Then
            txt_hoja.ReadOnly = True
        End If
    End Sub
#End Region

#Region "Metodos"

#Region "Inicializar"

    ''' <summary>
    ''' Inicializa cada componente de la pagina
    ''' </summary>
    Private Sub s_inicializarControles()
        ' Right(table, length - 4) drops the first four characters: "gen_bodega" (10 chars) gives
        ' "bodega", so user 7 links to plantillas/temp/logbodega_7.txt, the same file
        ' s_cargarInformacion writes.
        hprLog.NavigateUrl = "../../plantillas/temp/log" & Right(Me.m_str_tabla, Me.m_str_tabla.Length - 4) & "_" & f_int_usuarioActual() & ".txt"
        lbl_hoja.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "nombreHoja")
        txt_hoja.ReadOnly = False
        lbl_bodega.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_bodega_bodega")
    End Sub


    ''' <summary>
    ''' Cargar la hoja 
    ''' </summary>
    Private Sub cargarDrops()
        ' Whether the read produced data is checked below through m_dtt_archivo, not through this
        ' message.
        txtLog.Text &= Me.f_str_cargarHoja("*", txt_hoja.Text)

        Dim t_dtr As DataRow 'añadir fila

        Dim t_dtt_columnas As New DataTable 'Datatable para almacenar los encabezados
        t_dtt_columnas.Columns.Add("columna")
        t_dtt_columnas.Columns.Add("numero")
        ' Positions are zero-based and match the sheet's column order, e.g. columns Codigo, Costo,
        ' Cantidad get 0, 1, 2; each mapped dropdown value is later used as an index into the row.
        Dim pos_ As Integer = 0

        If Not Me.m_dtt_archivo Is Nothing Then
            For Each t_datc_columna As DataColumn In m_dtt_archivo.Columns
                t_dtr = t_dtt_columnas.NewRow
                t_dtr("numero") = pos_
                pos_ += 1
                t_dtr("columna") = t_datc_columna.ColumnName
                t_dtt_columnas.Rows.Add(t_dtr)
            Next

            ' All seven dropdowns share one table, so any field can be mapped to any column, and
            ' the same column can be chosen for more than one field.
            Me.s_dropsData(drp_catalogo_codigo, t_dtt_columnas)
            Me.s_dropsData(drp_costo, t_dtt_columnas)
            Me.s_dropsData(drp_existencia, t_dtt_columnas)
            Me.s_dropsData(drp_existenciaMin, t_dtt_columnas)
            Me.s_dropsData(drp_existenciaMax, t_dtt_columnas)
            Me.s_dropsData(drp_localizacion, t_dtt_columnas)
            Me.s_dropsData(drp_bodega, t_dtt_columnas)

        Else
            txtLog.Text &= res_mensajes.errorGuardar
        End If
    End Sub

    ''' <summary>
    ''' Paso de datos al dropdownlist
    ''' </summary>
    Private Sub s_dropsData(ByRef p_drp As DropDownList, ByVal p_dtt As DataTable)
        'Crear DropDowns
        p_drp.DataTextField = "columna"
        p_drp.DataValueField = "numero"
        p_drp.DataSource = p_dtt
        p_drp.DataBind()
        ' The placeholder has an empty value, which f_int_valorSeleccionadoDRP turns into -1 to
        ' mean the field is not mapped.
        p_drp.Items.Insert(0, New ListItem(res_controles.seleccione, ""))
        p_drp.SelectedIndex = 0
    End Sub
#End Region

    ''' <summary>
    ''' procesar las filas del archivo y guardar los saldos por bodega
    ''' </summary>
    Public Sub s_cargarInformacion(ByVal p_str_eid As String)
        ' The counters start at 0 and only feed the summary written to the log file.
        Dim t_int_insertados As Integer
        Dim t_int_actualizados As Integer
        Dim t_int_existe_Loc As Integer

        Dim t_str_modificar As String = ""
        Dim t_str_mensajeLog As String = ""

        Dim t_int_noEncontrados As Integer = 0
        Dim t_int_filasProcesadas As Integer = 1

        Dim t_str_noEncontrados As String = ""
        Dim t_str_noEncontradosCodigo As String = ""

        Dim t_obj_LOC As gen_localizacion = Nothing

        Dim t_int_codigo As Integer = 0

        Dim t_obj_bodega As New gen_bodega(f_int_usuarioActual)
        ' The sheet is read again here and the log starts over with its result. Rows are processed
        ' only if reading the sheet gave no message.
        txtLog.Text = Me.f_str_cargarHoja("*", txt_hoja.Text)

        If Not Me.m_dtt_archivo Is Nothing Then
            If txtLog.Text = "" Then
                'Remover filas vacias
                s_removerFilasVacias()
                ' The catalog list is loaded once and reused, through its filter, for every row
                ' that has no record in the warehouse.
                Dim t_dtv_catalogos As New DataView(cat_catalogo.f_dttcat_catalogos("", "", "id,catalogo,catalogo_codigo,codigoInventario", f_str_empresaActual("cat_catalogo")))
                Dim t_dtv_catals As DataView
                Dim t_dtv_localizaciones As DataView
                Dim t_obj_catalogo_bodega As cat_catalogo_bodega
                ' Only active warehouses are loaded, once per run; a row naming an inactive or
                ' unknown warehouse resolves to id 0.
                Dim t_dttBodegaSaldo As DataTable = gen_bodega.f_dttgen_bodegas("active=1", "", "id, bodega", f_str_empresaActual("cat_catalogo_bodega"))
                For Each t_dtr_CatBod As DataRow In m_dtt_archivo.Rows
                    ' Per-row state is reset here, including the warehouse id and object.
                    t_int_codigo = 0
                    t_obj_bodega = New gen_bodega(f_int_usuarioActual)
                    t_str_modificar = ""
                    t_int_existe_Loc = -1
                    t_str_mensajeLog = ""
                    ' Rows that fail validation are skipped without being counted or logged.
                    If f_bol_validarFila(t_dtr_CatBod) Then
                        'id de la bodega
                        For Each t_dtr_bodegaSaldo As DataRow In t_dttBodegaSaldo.Rows
                            ' Case-insensitive match on the warehouse name, only when its column
                            ' is mapped. If nothing matches, t_int_codigo and t_obj_bodega keep
                            ' the values set at the start of the row (0 and an empty warehouse).
                            If f_int_valorSeleccionadoDRP(drp_bodega) > -1 AndAlso String.Compare(CStr(t_dtr_bodegaSaldo("bodega")), CStr(t_dtr_CatBod(f_int_valorSeleccionadoDRP(drp_bodega))), True) = 0 Then
                                ' If several warehouses share a name, the last match in the loop
                                ' wins.
                                t_int_codigo = t_dtr_bodegaSaldo("id")
                                t_obj_bodega = New gen_bodega(t_int_codigo, f_int_usuarioActual)
                            End If
                        Next

                        ' Locations are limited to records belonging to the resolved warehouse;
                        ' with id 0 the subquery selects records whose warehouse id is 0.
                        t_dtv_localizaciones = New DataView(gen_localizacion.f_dttgen_localizaciones(" id_catalogo_bodega in(select id from view_cat_catalogo_bodega where id_bodega=" & t_int_codigo & ")", "", "", p_str_eid))
                        ' Catalog-warehouse records are queried again for every row rather than
                        ' once per run.
                        t_dtv_catals = New DataView(cat_catalogo_bodega.f_dttcat_catalogo_bodegas("", "", "id,id_catalogo,cat_catalogo_codigoInventario as codigoInventario,id_bodega", f_str_empresaActual("cat_catalogo_bodega")))
                        ' Single quotes are doubled for the filter expression, so a code O'B
                        ' becomes 'O''B'; the code column must be mapped or the row indexer gets
                        ' -1.
                        t_dtv_catals.RowFilter = "codigoInventario='" & CStr(t_dtr_CatBod(f_int_valorSeleccionadoDRP(drp_catalogo_codigo))).Replace("'", "''") & "' and  id_bodega=" & t_int_codigo

                        ' A match means the item already has a record in this warehouse, so it is
                        ' updated rather than inserted.
                        If t_dtv_catals.ToTable.Rows.Count > 0 Then
                            t_obj_catalogo_bodega = New cat_catalogo_bodega(t_dtv_catals.ToTable.Rows(0)("id"), f_int_usuarioActual)
                            ' Quantities are applied before the location step because the location
                            ' reads the same row values and the record's id.
                            s_modificarDatos(t_obj_catalogo_bodega, t_dtr_CatBod, t_int_codigo)
                            ' Locations are handled only when the warehouse uses them and the
                            ' location column is mapped; otherwise only the record is saved.
                            If t_obj_bodega.a_bol_usaLocalizacion AndAlso f_int_valorSeleccionadoDRP(drp_localizacion) > -1 Then
                                ' The location name from the file and the record id must both
                                ' match for the existing location to be reused.
                                t_dtv_localizaciones.RowFilter = "localizacion='" & t_dtr_CatBod(f_int_valorSeleccionadoDRP(drp_localizacion)) & "' and id_catalogo_bodega=" & t_obj_catalogo_bodega.a_int_id
                                If t_dtv_localizaciones.ToTable.Rows.Count > 0 Then
                                    t_obj_LOC = New gen_localizacion(t_dtv_localizaciones.ToTable.Rows(0)("id"), f_int_usuarioActual)
                                    txtLog.Text &= f_str_actualizarLocalizaciones(t_obj_LOC, t_dtr_CatBod)
                                Else
                                    ' The new location is linked to the record;
                                    ' f_str_actualizarLocalizaciones inserts it when its id is 0.
                                    t_obj_LOC = New gen_localizacion(f_int_usuarioActual)
                                    t_obj_LOC.a_int_id_catalogo_bodega = t_obj_catalogo_bodega.a_int_id
                                    txtLog.Text &= f_str_actualizarLocalizaciones(t_obj_LOC, t_dtr_CatBod)
                                End If
                            End If
                            txtLog.Text &= t_obj_catalogo_bodega.f_strActualizar(Nothing)
                            ' Counted as updated whatever message the update returned.
                            t_int_actualizados += 1
                        Else

                            ' No record for this code in this warehouse, so the code is looked up
                            ' in the whole catalog to create one.
                            t_dtv_catalogos.RowFilter = "codigoInventario='" & CStr(t_dtr_CatBod(f_int_valorSeleccionadoDRP(drp_catalogo_codigo))).Replace("'", "''") & "'"

                            t_obj_catalogo_bodega = New cat_catalogo_bodega(f_int_usuarioActual)
                            s_modificarDatos(t_obj_catalogo_bodega, t_dtr_CatBod, t_int_codigo)
                            ' A record is inserted only when the inventory code exists in the
                            ' catalog; otherwise the row is counted as not found and its code is
                            ' listed in the log.
                            If t_dtv_catalogos.ToTable.Rows.Count > 0 Then
                                t_obj_catalogo_bodega.a_int_id_catalogo = t_dtv_catalogos.ToTable.Rows(0)("id")
                                ' The insert comes before the location step, which links any
                                ' location to this record's a_int_id.
                                txtLog.Text &= t_obj_catalogo_bodega.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cat_catalogo_listaPrecio"), Nothing)

                                If t_obj_bodega.a_bol_usaLocalizacion AndAlso f_int_valorSeleccionadoDRP(drp_localizacion) > -1 Then
                                    t_dtv_localizaciones.RowFilter = "localizacion='" & t_dtr_CatBod(f_int_valorSeleccionadoDRP(drp_localizacion)) & "' and id_catalogo_bodega=" & t_obj_catalogo_bodega.a_int_id
                                    If t_dtv_localizaciones.ToTable.Rows.Count > 0 Then
                                        t_obj_LOC = New gen_localizacion(t_dtv_localizaciones.ToTable.Rows(0)("id"), f_int_usuarioActual)
                                        txtLog.Text &= f_str_actualizarLocalizaciones(t_obj_LOC, t_dtr_CatBod)
                                    Else
                                        t_obj_LOC = New gen_localizacion(f_int_usuarioActual)
                                        t_obj_LOC.a_int_id_catalogo_bodega = t_obj_catalogo_bodega.a_int_id
                                        txtLog.Text &= f_str_actualizarLocalizaciones(t_obj_LOC, t_dtr_CatBod)
                                    End If
                                End If

                                t_int_insertados += 1
                            Else

                                t_int_noEncontrados += 1
                                ' Codes are collected one per line for the log file.
                                t_str_noEncontradosCodigo &= t_dtr_CatBod(f_int_valorSeleccionadoDRP(drp_catalogo_codigo)) & vbNewLine
                            End If
                        End If
                    End If
                Next

                ' With 3 inserted, 2 updated and 1 not found, the summary has three count lines
                ' followed by the heading and the one missing code.
                t_str_mensajeLog = t_int_insertados & " registro(s) insertados" & vbNewLine
                t_str_mensajeLog &= t_int_actualizados & " registro(s) actualizados" & vbNewLine
                t_str_mensajeLog &= t_int_noEncontrados & " registro(s) no encontrados" & vbNewLine & "CODIGOS NO ENCONTRADOS" & vbNewLine & t_str_noEncontradosCodigo
                t_str_noEncontrados = t_str_mensajeLog & t_str_noEncontrados 'añadir los mensajes.

                ' Overwrites the per-user log that hprLog points to; any message from writing it
                ' is appended to the on-screen log.
                txtLog.Text &= f_str_guardarArchivoPlano(Me.Server.MapPath("../../plantillas/temp") & "/log" & Right(Me.m_str_tabla, Me.m_str_tabla.Length - 4) & "_" & f_int_usuarioActual() & ".txt", t_str_noEncontrados)

                ' The success message appears only when no step, including the sheet read, added
                ' any text.
                If txtLog.Text = "" Then
                    txtLog.Text = res_mensajes.actualizacionSatisfactoria
                End If
            End If
        Else
            txtLog.Text &= res_mensajes.errorGuardar
        End If
    End Sub

    ''' <summary>
    ''' al actualizar los datos en la base
    ''' </summary>
    ''' <param name="p_catalogo_bodega">Objeto con los datos del catalogo</param>
    ''' <param name="p_filaArchivo">Fila actual de archivo</param>
    ''' <param name="p_idBodega">Id de bodega actual</param>
    Public Sub s_modificarDatos(ByRef p_catalogo_bodega As cat_catalogo_bodega, ByRef p_filaArchivo As DataRow, ByVal p_idBodega As Integer)
        ' New records (id 0) keep this value, which is later than t_datt_fechaactual, so their
        ' quantities take the add branch below.
        Dim t_date_fechaActualizacion As DateTime = Now

        'Obtener la fecha del item inventario
        If p_catalogo_bodega.a_int_id <> 0 Then
            ' For an existing record the stored modification date is fetched; the record is
            ' assumed to exist, since Rows(0) is read without a check.
            Dim t_dttCatalogo As DataTable = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id=" & p_catalogo_bodega.a_int_id, "", "fechaModificacion as fec_modificacion", f_str_empresaActual("cat_catalogo_bodega"))
            t_date_fechaActualizacion = t_dttCatalogo.Rows(0)("fec_modificacion")
        End If

        If Me.f_int_valorSeleccionadoDRP(drp_existenciaMin) > -1 Then
            ' Row values are assigned through implicit conversion, so a mapped cell holding
            ' non-numeric text raises an error here.
            p_catalogo_bodega.a_dbl_existenciaMinima = p_filaArchivo(Me.f_int_valorSeleccionadoDRP(drp_existenciaMin))
        End If
        If Me.f_int_valorSeleccionadoDRP(drp_existencia) > -1 Then
            ' A record last modified before this request began has its stock replaced, e.g. stored
            ' 10 and file 5 gives 5; one whose stored date is at or after that moment gets the
            ' file value added, giving 15.
            If t_date_fechaActualizacion < t_datt_fechaactual Then
                p_catalogo_bodega.a_dbl_existencia = p_filaArchivo(Me.f_int_valorSeleccionadoDRP(drp_existencia))
            Else
                p_catalogo_bodega.a_dbl_existencia += p_filaArchivo(Me.f_int_valorSeleccionadoDRP(drp_existencia))
            End If
        End If
        If Me.f_int_valorSeleccionadoDRP(drp_costo) > -1 Then
            p_catalogo_bodega.a_dbl_costo = p_filaArchivo(Me.f_int_valorSeleccionadoDRP(drp_costo))
        End If
        If Me.f_int_valorSeleccionadoDRP(drp_existenciaMax) > -1 Then
            ' Maximum stock follows the same replace-or-add rule as stock, while minimum stock and
            ' cost are always replaced.
            If t_date_fechaActualizacion < t_datt_fechaactual Then
                p_catalogo_bodega.a_dbl_existenciaMaxima = p_filaArchivo(Me.f_int_valorSeleccionadoDRP(drp_existenciaMax))
            Else
                p_catalogo_bodega.a_dbl_existenciaMaxima += p_filaArchivo(Me.f_int_valorSeleccionadoDRP(drp_existenciaMax))
            End If
        End If
        If Me.f_int_valorSeleccionadoDRP(drp_localizacion) > -1 Then
            p_catalogo_bodega.a_str_localizacion = p_filaArchivo(Me.f_int_valorSeleccionadoDRP(drp_localizacion))
        End If
        If Me.f_int_valorSeleccionadoDRP(drp_bodega) > -1 Then
            ' The warehouse id is set only when the warehouse column is mapped, and may be 0 when
            ' the name did not match.
            p_catalogo_bodega.a_int_id_bodega = p_idBodega
        End If

    End Sub

    ''' <summary>
    ''' Obtener el valor seleccionado en los DropDownList
    ''' </summary>
    Private Function f_int_valorSeleccionadoDRP(ByRef p_drp As DropDownList) As Integer
        ' The placeholder "" is not numeric and gives -1; a selected column value such as "3"
        ' gives 3.
        If IsNumeric(p_drp.SelectedValue) Then
            Return CInt(p_drp.SelectedValue)
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Valida que los datos escogidos en los dropDowns sean correctos
    ''' </summary>
    Private Function f_bol_validarFila(ByVal filaArchivo As DataRow) As Boolean
        ' The code and stock columns are checked without a -1 guard, so both must be mapped; the
        ' row indexer raises an error for -1. Only DBNull cells fail validation, so empty text
        ' passes.
        If filaArchivo(f_int_valorSeleccionadoDRP(drp_catalogo_codigo)) Is DBNull.Value Then
            Return False
        ElseIf Me.f_int_valorSeleccionadoDRP(drp_costo) <> -1 AndAlso filaArchivo(f_int_valorSeleccionadoDRP(drp_costo)) Is DBNull.Value Then
            Return False
        ElseIf filaArchivo(f_int_valorSeleccionadoDRP(drp_existencia)) Is DBNull.Value Then
            Return False
        ElseIf Me.f_int_valorSeleccionadoDRP(drp_existenciaMin) <> -1 AndAlso filaArchivo(f_int_valorSeleccionadoDRP(drp_existenciaMin)) Is DBNull.Value Then
            Return False
        ElseIf Me.f_int_valorSeleccionadoDRP(drp_existenciaMax) <> -1 AndAlso filaArchivo(f_int_valorSeleccionadoDRP(drp_existenciaMax)) Is DBNull.Value Then
            Return False
        ElseIf Me.f_int_valorSeleccionadoDRP(drp_localizacion) <> -1 AndAlso filaArchivo(f_int_valorSeleccionadoDRP(drp_localizacion)) Is DBNull.Value Then
            Return False
        ElseIf Me.f_int_valorSeleccionadoDRP(drp_bodega) <> -1 AndAlso filaArchivo(f_int_valorSeleccionadoDRP(drp_bodega)) Is DBNull.Value Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Obtener el id del registro cuyo campo coincide con el codigo
    ''' </summary>
    Private Function f_int_validarImpuesto(ByVal p_str_codigo As String, ByVal p_str_campo As String, ByVal p_dtv As DataView) As Integer
        ' The code is placed in the filter as given; the id of the first matching row is returned,
        ' or 0 when none match.
        p_dtv.RowFilter = p_str_campo & " = '" & p_str_codigo & "'"
        If p_dtv.ToTable().Rows.Count > 0 Then
            Return p_dtv.ToTable.Rows(0)("id")
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Insertar o actualizar la localizacion de los saldos
    ''' </summary>
    Private Function f_str_actualizarLocalizaciones(ByVal p_obj_LOC As gen_localizacion, ByVal p_dtr As DataRow) As String
        Dim t_str_modificado As String = ""

        With p_obj_LOC
            ' Stock is always copied from the file, so the stock column must be mapped; maximum
            ' stock is copied only when mapped.
            .a_int_existencia = p_dtr(Me.f_int_valorSeleccionadoDRP(drp_existencia))
            If Me.f_int_valorSeleccionadoDRP(drp_existenciaMax) <> -1 Then
                .a_int_existenciaMaxima = p_dtr(Me.f_int_valorSeleccionadoDRP(drp_existenciaMax))
            End If
            ' The location name is set only on insert; an existing location keeps its name and
            ' only its quantities change.
            If .a_int_id = 0 Then
                .a_str_localizacion = p_dtr(Me.f_int_valorSeleccionadoDRP(drp_localizacion))
                ' The insert passes f_str_empresaActual() without a key, unlike the other calls in
                ' this control.
                t_str_modificado = .f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            Else
                t_str_modificado = .f_strActualizar(Nothing)
            End If
        End With

        ' Returns the insert or update message so the caller can append it to the log.
        Return t_str_modificado
    End Function

#End Region

End Class
