' Imports expense details from a spreadsheet. The user uploads a file, names a sheet and maps its
' columns through seven drop lists, then each row is matched to a work order (OT), an expense and
' a catalog entry and inserted. cargarDrops uploads the file into the inherited m_dtt_archivo and
' fills every drop list with the sheet's column names, using column ordinals as values.
' s_cargarInformacion reloads the sheet, calls s_obtenerIdsDetalle to add the id_documento.ot,
' id_catalogo and id_gasto columns, then inserts each fully resolved row through
' f_str_registrarDetalleGasto. All lookups go through f_dtt_consultar, which reaches the data
' classes by reflection, and a per-user text log of the results is written and linked.
Imports samm_web.web

Partial Class controles_gas_inc_cargarDetalleGastos
    Inherits samm_controles.cargueArchivos
    ''' <summary>
    ''' Uploads the posted file and builds the column list for the mapping drop lists; the drop
    ''' lists get their items only here.
    ''' </summary>
    Private Sub cargarDrops()
        ' The upload message starts the log, and the sheet-load message is appended after it.
        Me.txtLog.Text = f_str_subirArchivo(m_str_nombreArchivo, Me.ful_archivo.PostedFile, "*")
        Dim int_i As Integer
        Dim dtr_fila As Data.DataRow = Nothing
        Dim dtt_nombre As Data.DataTable
        dtt_nombre = New Data.DataTable
        dtt_nombre.Columns.Add("columna")
        dtt_nombre.Columns.Add("numero")
        Me.txtLog.Text &= Me.f_str_cargarHoja("*", Me.txt_hoja.Text)
        int_i = 0
        If Not Me.m_dtt_archivo Is Nothing Then
            For Each dtc_columna As Data.DataColumn In Me.m_dtt_archivo.Columns
                dtr_fila = dtt_nombre.NewRow
                ' Each entry pairs a header with its ordinal, so a sheet with columns fecha and
                ' gasto gives (fecha,0) and (gasto,1); the selected value is later used directly
                ' as a row index.
                dtr_fila("numero") = int_i
                int_i += 1
                dtr_fila("columna") = dtc_columna.ColumnName
                dtt_nombre.Rows.Add(dtr_fila)
            Next
            Me.s_dropsData(Me.drp_catalogo, dtt_nombre)
            Me.s_dropsData(Me.drp_detalle, dtt_nombre)
            Me.s_dropsData(Me.drp_ot, dtt_nombre)
            Me.s_dropsData(Me.drp_fecha, dtt_nombre)
            Me.s_dropsData(Me.drp_gasto, dtt_nombre)
            Me.s_dropsData(Me.drp_valor, dtt_nombre)
            Me.s_dropsData(Me.drp_cantidad, dtt_nombre)


        Else
            Me.txtLog.Text &= Resources.res_mensajes.errorGuardar
        End If
    End Sub


    ''' <summary>
    ''' Binds one drop list to the column table, text from "columna" and value from "numero".
    ''' </summary>
    Private Sub s_dropsData(ByRef p_drp As WebControls.DropDownList, ByVal p_dtt As Data.DataTable)
        p_drp.DataTextField = "columna"
        p_drp.DataValueField = "numero"
        p_drp.DataSource = p_dtt
        p_drp.DataBind()
        ' The placeholder item has an empty value, so f_int_valorSeleccionadoDRP reads it as -1,
        ' meaning unmapped.
        p_drp.Items.Insert(0, New WebControls.ListItem(Resources.res_controles.seleccione, ""))
        p_drp.SelectedIndex = 0
    End Sub

    Public Sub s_cargarInformacion(ByVal p_str_eid As String)
        Dim str_log As String = ""
        Dim str_StrinLog As String = ""
        Dim int_totalDetalleGastos As Integer = 0
        Dim int_general As Integer = 0
        Dim int_noEncontrados As Integer = 0
        Dim int_registrosInsertados As Integer = 0
        Dim str_respuesta As String = ""
        Dim str_CodigonoEncontrado As String = ""
        Dim int_id_ot As Integer = 0
        Dim dtr_fila As Data.DataRow
        Me.txtLog.Text = ""

        'se cargan los datos del archivo
        Me.txtLog.Text &= Me.f_str_cargarHoja("*", Me.txt_hoja.Text)
        If Not Me.m_dtt_archivo Is Nothing Then

            ' Processing continues only when loading the sheet added no text to the log.
            If Me.txtLog.Text = "" Then
                ' Rows are cleaned and the id columns are added before the loop, which reads
                ' id_gasto, id_documento.ot and id_catalogo.
                Me.s_removerFilasVacias()
                Me.s_obtenerIdsDetalle()
                ' If no OT column is mapped, int_id_ot stays 0 and the messages below show the
                ' row's first cell instead.
                If IsNumeric(Me.drp_ot.SelectedValue) Then
                    int_id_ot = CType(Me.drp_ot.SelectedValue, Integer)
                End If
                For Each dtr_fila In Me.m_dtt_archivo.Rows
                    str_StrinLog = ""
                    str_respuesta = ""
                    ' The checks run in order: missing expense and OT together, then the expense
                    ' alone, then the OT, then the catalog. A row is counted once under the first
                    ' check it fails.
                    If dtr_fila("id_gasto") = 0 And dtr_fila("id_documento.ot") = 0 Then
                        str_StrinLog &= "El gasto con el numero:" & dtr_fila("gasto") & " no esta asociado con la OT:" & dtr_fila.Item(int_id_ot) & vbNewLine
                        int_noEncontrados += 1
                    ElseIf dtr_fila("id_gasto") = 0 Then
                        str_StrinLog &= "El gasto con el numero:" & dtr_fila("gasto") & " no existe" & vbNewLine
                        int_noEncontrados += 1
                    ElseIf dtr_fila("id_documento.ot") = 0 Then
                        str_StrinLog &= "no existe la OT:" & dtr_fila.Item(int_id_ot) & vbNewLine
                        int_noEncontrados += 1
                    ElseIf dtr_fila("id_catalogo") = 0 Then
                        str_StrinLog &= "no existe el catalogo:" & dtr_fila("catalogo") & vbNewLine
                        int_noEncontrados += 1
                    Else
                        ' Only rows with all three ids non-zero are inserted. An empty reply
                        ' counts as a success, and any other reply goes to str_log, kept apart
                        ' from the not-found list.
                        str_respuesta = Me.f_str_registrarDetalleGasto(dtr_fila)
                        If str_respuesta = "" Then
                            int_registrosInsertados += 1
                        Else
                            str_log &= str_respuesta & vbNewLine
                        End If
                    End If
                    str_CodigonoEncontrado &= str_StrinLog
                Next
                str_StrinLog = CType(int_registrosInsertados, String) & " registro(s) insertados" & vbNewLine
                str_StrinLog &= CType(int_noEncontrados, String) & " registro(s) no encontrados" & vbNewLine
                str_StrinLog &= "CODIGOS NO ENCONTRADOS" & vbNewLine
                str_StrinLog &= str_CodigonoEncontrado

                ' The log puts the counts and not-found codes first, followed by the insert
                ' errors.
                str_log = str_StrinLog & str_log
                ' With m_str_tabla "gas_detalleGasto", Right drops the four-character prefix,
                ' giving temp/logdetalleGasto_<user id>.txt. The link below points to the same
                ' path.
                Me.txtLog.Text &= f_str_guardarArchivoPlano(Me.Server.MapPath("../../plantillas/temp") & "/log" & Right(Me.m_str_tabla, Me.m_str_tabla.Length - 4) & "_" & f_int_usuarioActual() & ".txt", str_log)
                Me.hprLog.Text = f_str_textoDesdeArchivoRecurso("res_controles", "verLog")
                Me.hprLog.NavigateUrl = "../../plantillas/temp/log" & Right(Me.m_str_tabla, Me.m_str_tabla.Length - 4) & "_" & f_int_usuarioActual() & ".txt"
                ' The success message appears only when neither the load nor the save appended any
                ' text.
                If Me.txtLog.Text = "" Then
                    Me.txtLog.Text = Resources.res_mensajes.actualizacionSatisfactoria
                End If
            End If
        Else
            Me.txtLog.Text &= Resources.res_mensajes.errorGuardar
        End If

    End Sub

    Private Function f_int_valorSeleccionadoDRP(ByRef p_drp As WebControls.DropDownList) As Integer
        'se revisa si el vlor seleccionado del dropList es valido, de lo contrario es -1
        If IsNumeric(p_drp.SelectedValue) Then
            Return CType(p_drp.SelectedValue, Integer)
        Else
            Return -1
        End If

    End Function
    Private Function f_obj_celdaDRP(ByVal p_dtr_fila As Data.DataRow, ByRef p_drp As WebControls.DropDownList) As Object
        'devuelve la celda de la columna elegida en el dropList, o Nothing si no se eligio ninguna
        If Me.f_int_valorSeleccionadoDRP(p_drp) = -1 Then
            Return Nothing
        End If
        ' The selected value is a column ordinal, so this indexes the row by position.
        Return p_dtr_fila(Me.f_int_valorSeleccionadoDRP(p_drp))
    End Function
    ''' <summary>
    ''' Adds three id columns to m_dtt_archivo and fills them. It queries OTs, catalog entries and
    ''' expenses once for all rows, then resolves each row against those tables in memory.
    ''' </summary>
    Private Sub s_obtenerIdsDetalle()
        Dim str_filtroOt As String = ""
        Dim str_filtroOtIds As String = ""
        Dim str_filtroOtro As String = ""
        Dim str_filtroGasto As String = ""
        Dim dtt_ots As Data.DataTable
        Dim dtt_OtroOts As Data.DataTable
        Dim dtt_gastos As Data.DataTable
        Dim int_idNumeroOT As Integer = 0
        Dim dtr_columna As Data.DataColumn

        dtt_ots = New Data.DataTable
        dtt_OtroOts = New Data.DataTable
        dtt_gastos = New Data.DataTable

        ' The OT column is the last one whose header contains '-', as the template's OT header
        ' does. If none does, column 0 is used.
        For Each dtr_columna In Me.m_dtt_archivo.Columns
            If dtr_columna.ColumnName.Contains("-") Then
                int_idNumeroOT = dtr_columna.Ordinal
            End If
        Next
        ' The id columns and filters are built only when the sheet has a "catalogo" column.
        If Me.m_dtt_archivo.Columns.Contains("catalogo") Then
            Me.m_dtt_archivo.Columns.Add("id_documento.ot")
            Me.m_dtt_archivo.Columns.Add("id_catalogo")
            Me.m_dtt_archivo.Columns.Add("id_gasto")

            For Each dtr_fila As Data.DataRow In Me.m_dtt_archivo.Rows
                ' A value like "ABC-12" becomes prefix ABC and number 12, adding
                ' "or(doc_documento_ot_documento_numero=12 and doc_documento_ot_prefijo='ABC' )".
                ' A number that does not parse adds nothing.
                If dtr_fila(int_idNumeroOT).ToString.Contains("-") Then
                    Dim str_numeroOt As String = Me.f_str_numeroFiltro(dtr_fila(int_idNumeroOT).ToString.Split("-")(1))
                    If str_numeroOt <> "" Then
                        str_filtroOt &= "or(doc_documento_ot_documento_numero=" & str_numeroOt & " and doc_documento_ot_prefijo='" & dtr_fila(int_idNumeroOT).ToString.Split("-")(0).Replace("'", "''") & "' )"
                    End If
                ElseIf dtr_fila(int_idNumeroOT).ToString <> "" Then
                    ' A value without '-' is treated as an OT id, collected into a comma list.
                    Dim str_idOt As String = Me.f_str_numeroFiltro(dtr_fila(int_idNumeroOT).ToString)
                    If str_idOt <> "" Then
                        str_filtroOtIds &= "," & str_idOt
                    End If
                End If
                ' Every row adds its catalog and expense codes as quoted literals, with single
                ' quotes doubled.
                str_filtroOtro &= ",'" & dtr_fila.Item("catalogo").ToString.Replace("'", "''") & "'"
                str_filtroGasto &= ",'" & dtr_fila.Item("gasto").ToString.Replace("'", "''") & "'"
            Next
        End If
        'si exiten ots filtro en la tabla documento_ot en el filtroOT
        If str_filtroOt <> "" Then
            ' Drops the leading "or" of the first clause.
            str_filtroOt = str_filtroOt.Remove(0, 2)
            dtt_ots = Me.f_dtt_consultar("doc_documento_ot", str_filtroOt, "")
        End If
        'si exiten ots filtro en la tabla documento_ot en el filtroOTIDS
        If str_filtroOtIds <> "" Then
            str_filtroOtIds = str_filtroOtIds.Remove(0, 1)
            If str_filtroOt <> "" Then
                ' When ids exist, this query replaces the prefix-only result and covers both id
                ' and prefix matches.
                str_filtroOt = " or " & str_filtroOt
            End If
            dtt_ots = Me.f_dtt_consultar("doc_documento_ot", "id in(" & str_filtroOtIds & ")" & str_filtroOt, "")
        End If
        'si exiten casos con otro otro como iguales al codigo del catalogo
        If str_filtroOtro <> "" Then
            str_filtroOtro = str_filtroOtro.Remove(0, 1)
            ' A catalog code may match any of three code columns, so all three are queried at
            ' once.
            dtt_OtroOts = Me.f_dtt_consultar("cat_catalogo_otro", "cat_catalogo_otro_codigoInventario in( " & str_filtroOtro & ") or cat_catalogo_otro_catalogo_codigo in(" & str_filtroOtro & ") or [catalogo.otro]in(" & str_filtroOtro & ")", "")
        End If
        If str_filtroGasto <> "" Then
            str_filtroGasto = str_filtroGasto.Remove(0, 1)
            ' Each expense row gets id_documento.ot fixed at 0, plus id_gasto and numero, for the
            ' in-memory filters below.
            dtt_gastos = Me.f_dtt_consultar("gas_gasto", " numero in(" & str_filtroGasto & ")", "0 as 'id_documento.ot',id  'id_gasto',numero")
        End If
        For Each dtr_fila As Data.DataRow In Me.m_dtt_archivo.Rows
            With dtt_ots.DefaultView
                .RowStateFilter = Data.DataViewRowState.CurrentRows
                ' A numeric cell is matched by OT id; otherwise the prefix and number are matched,
                ' and "1=0" matches nothing, which leads to 0.
                If IsNumeric(dtr_fila(int_idNumeroOT)) Then
                    .RowFilter = "id=" & dtr_fila(int_idNumeroOT)
                Else
                    Dim str_partesOt() As String = dtr_fila.Item(int_idNumeroOT).ToString.Split("-")
                    If str_partesOt.Length > 1 AndAlso Me.f_str_numeroFiltro(str_partesOt(1)) <> "" Then
                        .RowFilter = "doc_documento_ot_prefijo='" & str_partesOt(0).Replace("'", "''") & "' and doc_documento_ot_documento_numero=" & Me.f_str_numeroFiltro(str_partesOt(1))
                    Else
                        .RowFilter = "1=0"
                    End If
                End If
                ' The first matching OT wins.
                If .ToTable.Rows.Count > 0 Then
                    dtr_fila("id_documento.ot") = .ToTable.Rows(0).Item("id")
                Else
                    dtr_fila("id_documento.ot") = 0
                End If
            End With

            With dtt_OtroOts.DefaultView
                .RowStateFilter = Data.DataViewRowState.CurrentRows
                ' Inventory code is tried first, then catalog code, then [catalogo.otro]; the
                ' first column with a match supplies the id.
                .RowFilter = "cat_catalogo_otro_codigoInventario='" & dtr_fila.Item("catalogo").ToString.Replace("'", "''") & "'"
                If .ToTable.Rows.Count > 0 Then
                    dtr_fila("id_catalogo") = .ToTable.Rows(0).Item("id")
                Else
                    .RowFilter = "cat_catalogo_otro_catalogo_codigo='" & dtr_fila.Item("catalogo").ToString.Replace("'", "''") & "'"
                    If .ToTable.Rows.Count > 0 Then
                        dtr_fila("id_catalogo") = .ToTable.Rows(0).Item("id")
                    Else
                        .RowFilter = "[catalogo.otro]='" & dtr_fila.Item("catalogo").ToString.Replace("'", "''") & "'"
                        If .ToTable.Rows.Count > 0 Then
                            dtr_fila("id_catalogo") = .ToTable.Rows(0).Item("id")
                        Else
                            dtr_fila("id_catalogo") = 0
                        End If
                    End If

                End If
            End With
            ' Any id left empty or null becomes 0, so the = 0 checks in s_cargarInformacion work.
            ' id_gasto is always empty at this point and starts at 0.
            If dtr_fila("id_catalogo").ToString = System.DBNull.Value.ToString Then
                dtr_fila("id_catalogo") = 0
            End If

            If dtr_fila("id_documento.ot").ToString = System.DBNull.Value.ToString Then
                dtr_fila("id_documento.ot") = 0
            End If

            If dtr_fila("id_gasto").ToString = System.DBNull.Value.ToString Then
                dtr_fila("id_gasto") = 0
            End If

            ' If the expense table is Nothing, both the OT and the expense are marked as not
            ' found.
            If dtt_gastos Is Nothing Then
                dtr_fila("id_documento.ot") = 0
                dtr_fila("id_gasto") = 0
            Else
                With dtt_gastos.DefaultView
                    .RowStateFilter = Data.DataViewRowState.CurrentRows
                    ' The number is normalized before use in the filter, and a non-number matches
                    ' nothing through "1=0".
                    Dim str_numeroGasto As String = Me.f_str_numeroFiltro(dtr_fila("gasto").ToString)
                    If str_numeroGasto = "" Then
                        .RowFilter = "1=0"
                    Else
                        .RowFilter = "numero=" & str_numeroGasto
                    End If
                    If .ToTable.Rows.Count > 0 Then
                        ' Tries an expense tied to this row's OT id first. If none is found, it
                        ' falls back to the first expense with the same number.
                        .RowFilter = "numero=" & str_numeroGasto & " and [id_documento.ot]=" & dtr_fila("id_documento.ot")
                        If .ToTable.Rows.Count > 0 Then
                            dtr_fila("id_gasto") = .ToTable.Rows(0).Item("id_gasto")
                        Else
                            'si el gasto existe y no se enceuntra relacionado con la ot del archivo, se buscara el gasto sin importar la relacion con la ot
                            .RowFilter = "numero=" & str_numeroGasto
                            If .ToTable.Rows.Count > 0 Then
                                dtr_fila("id_gasto") = .ToTable.Rows(0).Item("id_gasto")
                            Else
                                dtr_fila("id_documento.ot") = 0
                                dtr_fila("id_gasto") = 0
                            End If
                        End If
                    Else
                        ' An unknown expense number leaves id_gasto at 0 and keeps the OT id
                        ' already found.
                        dtr_fila("id_gasto") = 0
                    End If
                End With
            End If

        Next
    End Sub

    Private Function f_str_numeroFiltro(ByVal p_str_valor As String) As String
        'devuelve el numero en formato invariante, o vacio si el texto no es un numero
        Dim dec_valor As Decimal
        ' Float style with invariant culture accepts " 12 " as 12 and "1.5" as 1.5, but rejects
        ' "1,5" and "ABC", which return "". Only parsed digits reach the filters.
        If Decimal.TryParse(p_str_valor, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dec_valor) Then
            Return dec_valor.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return ""
    End Function

    Private Function f_dtt_consultar(ByVal p_str_tabla As String, ByVal p_str_filtro As String, Optional ByVal p_str_campos As String = "") As Data.DataTable
        Dim asm_assembly As Reflection.Assembly
        Dim typ_Tipo As Type
        Dim mi_Metodo As Reflection.MethodInfo
        Dim dtt_Resultado As Data.DataTable
        Dim parametros()
        asm_assembly = Reflection.Assembly.GetAssembly(GetType(capadatos.samm_datos.cat_pruebaCheckList_atributo))
        ' The table name selects a data class, with dots becoming underscores, so
        ' "cat_catalogo.otro" finds capadatos.samm_datos.cat_catalogo_otro. An unknown name
        ' returns Nothing.
        typ_Tipo = asm_assembly.GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        dtt_Resultado = Nothing
        If Not typ_Tipo Is Nothing Then
            ' The method name is "f_dtt" plus the plural of the class name, and it is invoked as a
            ' static method with the filter and field list.
            mi_Metodo = typ_Tipo.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            parametros = New String() {p_str_filtro, "", p_str_campos, ""}
            dtt_Resultado = CType(mi_Metodo.Invoke(Nothing, parametros), Data.DataTable)
        End If
        Return dtt_Resultado

    End Function


    Private Function f_str_registrarDetalleGasto(ByVal p_dtr_fila As Data.DataRow) As String
        'se inserta el capaDtosdetalle gasto
        Dim str_resultado As String = ""
        ' Builds the detail record from the mapped cells and the resolved ids. Its link to the OT
        ' is inserted only after the detail insert succeeds, and the first non-empty error is
        ' returned.
        Dim gdt_detalleGasto As New capadatos.samm_datos.gas_detalleGasto(f_int_usuarioActual)
        Dim dtst_detalleGastot As New capadatos.samm_datos.gas_documento_ot_detalleGasto(f_int_clienteAutenticado)
        With gdt_detalleGasto
            ' The value of each drop list is a column ordinal, so these read the cells the user
            ' mapped. Value, quantity and detail are optional: an unmapped one gives no value.
            .a_dbl_valor = Me.f_obj_celdaDRP(p_dtr_fila, Me.drp_valor)
            ' The date is read straight from the column mapped in drp_fecha, with no unmapped
            ' check.
            .a_dat_fecha_ff = p_dtr_fila(Me.f_int_valorSeleccionadoDRP(Me.drp_fecha))
            .a_dbl_cantidad = Me.f_obj_celdaDRP(p_dtr_fila, Me.drp_cantidad)
            .a_str_detalleGasto = Me.f_obj_celdaDRP(p_dtr_fila, Me.drp_detalle)
            .a_int_id_catalogo = p_dtr_fila("id_catalogo")
            .a_int_id_gasto = p_dtr_fila("id_gasto")
            str_resultado = .f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            If str_resultado = "" Then
                dtst_detalleGastot.a_int_id_documento_ot = p_dtr_fila("id_documento.ot")
                ' The link uses the a_int_id read from the detail record after its insert.
                dtst_detalleGastot.a_int_id_detalleGasto = .a_int_id
                dtst_detalleGastot.a_bol_active = True
                str_resultado = dtst_detalleGastot.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            End If

        End With

        Return str_resultado


    End Function

    Private Sub s_inicializarcontroles()
        ' The upload path is per user, so users do not overwrite each other's files.
        Me.m_str_nombreArchivo = Me.Server.MapPath("../../plantillas/temp/") & "gas_detalleGasto_" & f_int_usuarioActual() & ".xls"
        ' The table name also names the log file in s_cargarInformacion.
        Me.m_str_tabla = "gas_detalleGasto"
        Me.lbl_cantidad.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_detallerepuesto_cantidad")
        Me.lbl_catalogo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo")
        Me.lbl_detalle.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_documento_ot_detallegasto_id_detallegasto")
        Me.lbl_fecha.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_fecha_ff")
        Me.lbl_gasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_gasto")
        Me.lbl_ot.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_documento_ot_detallegasto_id_documento_ot")
        Me.lbl_valor.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_valor")
        Me.lnk_plantilla.Text = f_str_textoDesdeArchivoRecurso("res_controles", "descargar")
        Me.lnk_otro.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "catalogootro")
    End Sub

    Private Sub s_plantillaGasto()
        Dim dtt_plantilla As New Data.DataTable
        dtt_plantilla.Columns.Add("fecha")
        dtt_plantilla.Columns.Add("gasto")
        ' This header contains '-', which is how s_obtenerIdsDetalle finds the OT column in a
        ' filled template.
        dtt_plantilla.Columns.Add("DocumentoOT(Prefijo de OT+'-'+Numero de OT)")
        dtt_plantilla.Columns.Add("detalle")
        dtt_plantilla.Columns.Add("catalogo")
        dtt_plantilla.Columns.Add("cantidad")
        dtt_plantilla.Columns.Add("valor")
        s_exportarExcel(dtt_plantilla, "gas_detalleGasto", Nothing)
    End Sub

    ''' <summary>
    ''' Init runs before the click handlers, so the file path, table name and labels are set for
    ''' every postback.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Me.s_inicializarcontroles()
    End Sub

    Protected Sub lnk_otro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnk_otro.Click
        ' Exports the active catalog entries with their code columns, so users can look up valid
        ' codes for the catalogo column.
        s_exportarExcel(Me.f_dtt_consultar("cat_catalogo.otro", "active=1", "[catalogo.otro] as 'otro',costo,cat_catalogo_otro_codigoInventario"), "cat_catalogo_otro", Nothing)
    End Sub

    Protected Sub lnk_plantilla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnk_plantilla.Click
        Call Me.s_plantillaGasto()
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Runs the import with the columns mapped after the Aceptar step.
        Call Me.s_cargarInformacion(f_str_empresaActual())
    End Sub

    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        ' Uploads the file and fills the mapping drop lists.
        cargarDrops()
    End Sub
End Class
