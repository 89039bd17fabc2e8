' A user control that imports prices from an uploaded spreadsheet into either the catalog or a
' chosen price list. imbAceptar saves the upload to a per-user temp file, reads the named sheet
' and fills five dropdowns with the sheet's column names. bti_actualizar then reloads the sheet
' and walks its rows, using the chosen column indexes to find each item by inventory code and to
' update or insert its price. Messages collect in txtLog, and a per-user summary file is written
' to the path that hprLog links to.
Imports fenvovel_web.web
Imports capadatos.fenvovel_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Class controles_cat_pop_importarPreciosIMP
    Inherits fenvovel_controles.cargueArchivos
    ''' <summary>
    ''' Kept in ViewState, so the value survives postbacks.
    ''' </summary>
    Private Property a_str_archivoSeleccionado() As String
        Get
            Return CType(ViewState("a_str_archivoSeleccionado"), String)
        End Get
        Set(ByVal Value As String)
            ViewState("a_str_archivoSeleccionado") = Value
        End Set
    End Property
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Page fields are rebuilt on every request, so the upload path is set again on each load,
        ' postbacks included; the user id in the name keeps each user's upload separate.
        Me.m_str_nombreArchivo = Server.MapPath("../../plantillas/temp/") + "importarListaPrecio_" + CStr(f_int_usuarioActual()) + ".xls"
        Me.m_str_tabla = "cat_listaPrecio"
        If Me.a_str_archivoSeleccionado <> "" Then
        End If
        If Not IsPostBack Then
            Me.s_inicializarControles()
        End If
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_actualizar.Click
        ' Passes the company value for the catalog price-list table to the import routine.
        Me.s_cargarInformacion(f_str_empresaActual("cat_listaprecio"))
    End Sub

    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        ' An empty return from the upload means success; cargarDrops then appends its own
        ' messages, and the sheet name is locked only if neither step reported anything.
        Me.txtLog.Text = f_str_subirArchivo(Me.m_str_nombreArchivo, Me.ful_archivo.PostedFile, "*")
        Me.cargarDrops()
        If Me.txtLog.Text = "" Then
            Me.txt_hoja.ReadOnly = True
        End If
    End Sub
    Private Sub s_inicializarControles()
        ' Right with Length - 4 drops the first four characters of the table name, so
        ' "cat_listaPrecio" for user 7 gives "loglistaPrecio_7.txt", the same name the import
        ' writes to.
        Me.hprLog.NavigateUrl = "../../plantillas/temp/log" + Right(Me.m_str_tabla, Me.m_str_tabla.Length - 4) & "_" & CStr(f_int_usuarioActual()) & ".txt"
        Me.lbl_hoja.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "nombreHoja")
        Me.txt_hoja.ReadOnly = False
    End Sub
    Private Sub cargarDrops()
        ' Appends rather than replaces, so upload messages already in txtLog are kept.
        Me.txtLog.Text += Me.f_str_cargarHoja("*", Me.txt_hoja.Text)
        Dim r_dtr_nuevaFila As DataRow
        Dim r_dtc_columna As DataColumn
        Dim r_dtt_datos As New DataTable
        Dim r_int_contador As Integer
        r_dtt_datos.Columns.Add("columna")
        r_dtt_datos.Columns.Add("numero")
        r_int_contador = 0
        If Me.m_dtt_archivo IsNot Nothing Then
            For Each r_dtc_columna In Me.m_dtt_archivo.Columns
                r_dtr_nuevaFila = r_dtt_datos.NewRow
                ' The value is the zero-based column position, which later indexes DataRow cells
                ' directly; columns "codigo","precio" become 0 and 1.
                r_dtr_nuevaFila("numero") = r_int_contador
                r_int_contador += 1
                r_dtr_nuevaFila("columna") = r_dtc_columna.ColumnName
                r_dtt_datos.Rows.Add(r_dtr_nuevaFila)
            Next
            ' The same column table is bound to every mapping dropdown, so any column can be
            ' chosen for any field.
            Me.s_dropsData(Me.drp_catalogo_codigo, r_dtt_datos)
            Me.s_dropsData(Me.drp_precioVenta, r_dtt_datos)
            Me.s_dropsData(Me.drp_impuesto, r_dtt_datos)
            Me.s_dropsData(Me.drp_unidad, r_dtt_datos)
            Me.s_dropsData(Me.drp_costear, r_dtt_datos)
        Else
            Me.txtLog.Text += Resources.res_mensajes.errorGuardar
        End If
    End Sub
    Private Sub s_dropsData(ByRef p_drp As DropDownList, ByVal p_dtt As DataTable)
        p_drp.DataTextField = "columna"
        p_drp.DataValueField = "numero"
        p_drp.DataSource = p_dtt
        p_drp.DataBind()
        ' The placeholder has an empty value, which f_int_valorSeleccionadoDRP turns into -1,
        ' meaning "column not mapped".
        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        p_drp.SelectedIndex = 0
    End Sub
    Public Sub s_cargarInformacion(ByVal p_str_eid As String)
        Dim p_str_insertados As String = ""
        Dim p_str_actualizados As String = ""
        Dim p_int_actualizados As Integer = 0
        Dim p_int_insertados As Integer = 0
        Dim p_int_noEncontrados As Integer = 0
        Dim p_int_contador As Integer = 1
        Dim p_str_resultado As String = ""
        Dim p_str_noEncontrados As String = ""
        Dim p_int_resultado As Integer

        ' A value of 0 makes the import write the catalog's own price; any other value targets
        ' that price list.
        Dim p_int_listaPrecio As Integer = Me.bus_listaPrecio.ValorSeleccionado
        ' Reloads the sheet on each run and replaces the log text, so messages from earlier clicks
        ' are cleared.
        Me.txtLog.Text = Me.f_str_cargarHoja("*", Me.txt_hoja.Text)
        If Me.m_dtt_archivo IsNot Nothing Then
            If Me.txtLog.Text = "" Then
                ' Code and sale price are required mappings; tax, unit and costing columns are
                ' optional.
                If Me.f_int_valorSeleccionadoDRP(Me.drp_catalogo_codigo) = -1 OrElse Me.f_int_valorSeleccionadoDRP(Me.drp_precioVenta) = -1 Then
                    Me.txtLog.Text += Resources.res_mensajes.errorGuardar
                    Exit Sub
                End If
                Me.s_removerFilasVacias()
                ' Each lookup table is loaded once, and later narrowed per row with RowFilter
                ' instead of querying per row.
                Dim p_dtv_catalogo As New System.Data.DataView(cat_catalogo.f_dttcat_catalogos("", "", "id,catalogo,catalogo_codigo,codigoInventario", f_str_empresaActual("cat_catalogo")))
                Dim p_dtv_listaPrecio As New System.Data.DataView(cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("id_listaPrecio=" + CStr(p_int_listaPrecio), "", "id,id_catalogo,cat_catalogo_catalogo as catalogo,cat_catalogo_catalogo_codigo as catalogo_codigo,cat_catalogo_codigoInventario as codigoInventario", f_str_empresaActual("cat_catalogo_listaPrecio")))
                Dim p_dtv_impuesto As New System.Data.DataView(gen_impuesto.f_dttgen_impuestos("", "", "id,impuesto_codigo", f_str_empresaActual("gen_impuesto")))
                Dim p_dtv_unidad As New System.Data.DataView(gen_unidad.f_dttgen_unidades("", "", "id,unidad_codigo", f_str_empresaActual("gen_unidad")))
                Dim p_dtr_archivo As DataRow
                Dim p_obj_catalogo As cat_catalogo
                Dim p_obj_listaPrecio As cat_catalogo_listaPrecio
                Dim p_obj_indefinido As cat_catalogo_listaPrecio
                For Each p_dtr_archivo In Me.m_dtt_archivo.Rows
                    p_str_actualizados = ""
                    p_int_resultado = -1
                    p_str_insertados = ""
                    ' Rows with an empty mapped cell are skipped without being counted in any
                    ' total.
                    If Me.f_bol_validarFila(p_dtr_archivo) Then
                        If p_int_listaPrecio = 0 Then
                            ' Single quotes are doubled for the DataView filter syntax, so a code
                            ' O'Neil becomes 'O''Neil'. The mapped code column is matched against
                            ' codigoInventario.
                            p_dtv_catalogo.RowFilter = "codigoInventario='" & CStr(p_dtr_archivo(Me.f_int_valorSeleccionadoDRP(Me.drp_catalogo_codigo))).Replace("'", "''") & "'"
                            If p_dtv_catalogo.ToTable.Rows.Count > 0 Then
                                p_obj_catalogo = New cat_catalogo(CInt(p_dtv_catalogo.ToTable.Rows(0)("id")), f_int_usuarioActual)
                                ' CDbl throws on a non-numeric price, and no Try is present, so
                                ' that ends the whole run; rows already saved stay saved.
                                p_obj_catalogo.a_dbl_precioVenta = CDbl(p_dtr_archivo(Me.f_int_valorSeleccionadoDRP(Me.drp_precioVenta)))
                                If Me.f_int_valorSeleccionadoDRP(Me.drp_impuesto) > -1 Then
                                    ' A tax code with no match yields 0, and that 0 is still
                                    ' assigned as the tax id.
                                    p_obj_catalogo.a_int_id_impuesto = Me.f_int_validarImpuesto(CStr(p_dtr_archivo(Me.f_int_valorSeleccionadoDRP(Me.drp_impuesto))), "impuesto_codigo", p_dtv_impuesto)
                                End If
                                If Me.f_int_valorSeleccionadoDRP(Me.drp_unidad) > -1 Then
                                    ' The same lookup helper serves units by passing the unit code
                                    ' field and view.
                                    p_obj_catalogo.a_int_id_unidad = Me.f_int_validarImpuesto(CStr(p_dtr_archivo(Me.f_int_valorSeleccionadoDRP(Me.drp_unidad))), "unidad_codigo", p_dtv_unidad)
                                End If
                                If Me.f_int_valorSeleccionadoDRP(Me.drp_costear) > -1 Then
                                    ' CBool accepts True/False text or numbers; any other text
                                    ' throws.
                                    p_obj_catalogo.a_bol_bloquearCostear = CBool(p_dtr_archivo(Me.f_int_valorSeleccionadoDRP(Me.drp_costear)))
                                End If
                                Me.txtLog.Text += p_obj_catalogo.f_strActualizar(Nothing)
                                p_int_actualizados += 1
                            Else
                                p_int_noEncontrados += 1
                                p_str_noEncontrados &= p_dtr_archivo(Me.f_int_valorSeleccionadoDRP(Me.drp_catalogo_codigo)) & vbCrLf
                            End If
                        Else
                            ' With a list selected, the code is first sought among that list's
                            ' existing entries.
                            p_dtv_listaPrecio.RowFilter = "codigoInventario='" & CStr(p_dtr_archivo(Me.f_int_valorSeleccionadoDRP(Me.drp_catalogo_codigo))).Replace("'", "''") & "'"
                            If p_dtv_listaPrecio.ToTable.Rows.Count > 0 Then
                                p_obj_listaPrecio = New cat_catalogo_listaPrecio(CInt(p_dtv_listaPrecio.ToTable.Rows(0)("id")), f_int_usuarioActual)
                                p_obj_listaPrecio.a_dbl_PrecioVenta = CDbl(p_dtr_archivo(Me.f_int_valorSeleccionadoDRP(Me.drp_precioVenta)))
                                Me.txtLog.Text += p_obj_listaPrecio.f_strActualizar(Nothing)
                                p_int_actualizados += 1
                            Else
                                ' Not yet in the list: the code is looked up in the full catalog
                                ' so a new list entry can be linked to the item.
                                p_dtv_catalogo.RowFilter = "codigoInventario='" & CStr(p_dtr_archivo(Me.f_int_valorSeleccionadoDRP(Me.drp_catalogo_codigo))).Replace("'", "''") & "'"
                                p_obj_indefinido = New cat_catalogo_listaPrecio(f_int_usuarioActual)
                                p_obj_indefinido.a_dbl_PrecioVenta = CDbl(p_dtr_archivo(Me.f_int_valorSeleccionadoDRP(Me.drp_precioVenta)))
                                p_obj_indefinido.a_int_id_listaPrecio = p_int_listaPrecio
                                ' A code found neither in the list nor in the catalog is dropped
                                ' silently; only the catalog-only branch counts codes as not
                                ' found.
                                If p_dtv_catalogo.ToTable.Rows.Count <> 0 Then
                                    p_obj_indefinido.a_int_id_catalogo = CInt(p_dtv_catalogo.ToTable.Rows(0)("id"))
                                    Me.txtLog.Text += p_obj_indefinido.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cat_catalogo_listaPrecio"), Nothing)
                                    p_int_insertados += 1
                                End If
                            End If
                        End If
                    End If
                Next
                ' Builds the summary, e.g. 2 inserted, 5 updated, 1 not found, followed by the
                ' list of missing codes.
                p_str_actualizados = CStr(p_int_insertados) + " registro(s) insertados" & vbCrLf
                p_str_actualizados += CStr(p_int_actualizados) + " registro(s) actualizados" & vbCrLf
                p_str_actualizados += CStr(p_int_noEncontrados) + " registro(s) no encontrados" & vbCrLf & "CODIGOS NO ENCONTRADOS" & vbCrLf & p_str_noEncontrados
                ' p_str_resultado is still empty here, so the result is just the summary.
                p_str_resultado = p_str_actualizados + p_str_resultado
                Me.txtLog.Text += f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/temp") + "/log" + Right(Me.m_str_tabla, Me.m_str_tabla.Length - 4) & "_" & CStr(f_int_usuarioActual()) & ".txt", p_str_resultado)
                ' The success message shows only when no step added any message.
                If Me.txtLog.Text = "" Then
                    Me.txtLog.Text = Resources.res_mensajes.actualizacionSatisfactoria
                End If
            End If
        Else
            Me.txtLog.Text += Resources.res_mensajes.errorGuardar
        End If
    End Sub
    ''' <summary>
    ''' The placeholder's empty value or any non-numeric value gives -1, which callers treat as
    ''' unmapped.
    ''' </summary>
    Private Function f_int_valorSeleccionadoDRP(ByRef p_drp As DropDownList) As Integer
        If IsNumeric(p_drp.SelectedValue) Then
            Return CInt(p_drp.SelectedValue)
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Code and price cells must be present; optional columns are checked only when mapped. Blank
    ''' spreadsheet cells are expected to read as DBNull.
    ''' </summary>
    Private Function f_bol_validarFila(ByVal filaArchivo As DataRow) As Boolean
        Dim p_bol_resultado As Boolean = True
        If filaArchivo(Me.f_int_valorSeleccionadoDRP(Me.drp_catalogo_codigo)) Is DBNull.Value Then
            Return False
        End If
        If filaArchivo(Me.f_int_valorSeleccionadoDRP(Me.drp_precioVenta)) Is DBNull.Value Then
            Return False
        End If
        If Me.f_int_valorSeleccionadoDRP(Me.drp_impuesto) <> -1 Then
            If filaArchivo(Me.f_int_valorSeleccionadoDRP(Me.drp_impuesto)) Is DBNull.Value Then
                Return False
            End If
        End If
        If Me.f_int_valorSeleccionadoDRP(Me.drp_unidad) <> -1 Then
            If filaArchivo(Me.f_int_valorSeleccionadoDRP(Me.drp_unidad)) Is DBNull.Value Then
                Return False
            End If
        End If
        If Me.f_int_valorSeleccionadoDRP(Me.drp_costear) <> -1 Then
            If filaArchivo(Me.f_int_valorSeleccionadoDRP(Me.drp_costear)) Is DBNull.Value Then
                Return False
            End If
        End If
        Return p_bol_resultado
    End Function
    Private Function f_int_validarImpuesto(ByVal p_str_codigo As String, ByVal p_str_campo As String, ByVal p_dtv As DataView) As Integer
        ' Resets the shared view's filter on each call and returns the id of the first match, or 0
        ' when the code is not found.
        p_dtv.RowFilter = p_str_campo & " = '" & p_str_codigo.Replace("'", "''") & "'"
        If p_dtv.ToTable.Rows.Count > 0 Then
            Return CInt(p_dtv.ToTable.Rows(0)("id"))
        Else
            Return 0
        End If
    End Function
End Class
