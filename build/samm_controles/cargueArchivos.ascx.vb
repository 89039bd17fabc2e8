#Region "Directivas"
Imports System.Data.Common
Imports samm_logica.Aplicacion
Imports capadatos
Imports samm_web.web
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Reflection
Imports Resources
#End Region

Partial Class controles_generales_cargueArchivos
Inherits cargueArchivos

#Region "Atributos"
#End Region
#Region "Página"
    ''' <summary>
    ''' Runs on every request, including postbacks. Server-side handlers need the table name and
    ''' file path that s_inicializarVariables derives from the query string. Labels, links and
    ''' checkbox defaults are set only on the first request, so the user's choices on later
    ''' postbacks are not overwritten.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: Page_Init
        ''Descripción: Evento Init de la página.
        '''''''''''''''''''''''''''''''''''''''''''''
        s_inicializarVariables()
        ' Controls keep their values across postbacks, so re-running s_inicializarControles here
        ' would reset chb_codigoUnico and txtNombreHoja to their defaults.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
#Region "Controles"
    ''' <summary>
    ''' Starts the load of the mapped sheet into the table. The company id is resolved from the
    ''' dotted table name, so catalog and document sub-tables are checked under their own name.
    ''' </summary>
    Protected Sub imbAceptarIniciar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptarIniciar.Click
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: imbAceptarIniciar_Click
        ''Descripción: Evento click del botón aceptar iniciar.
        '''''''''''''''''''''''''''''''''''''''''''''
        Dim eid As String = f_str_empresaActual(m_str_tablaConPunto)
        ' A load is allowed when the current company is a leaf, or when the table is not
        ' multi-company. A multi-company table under a non-leaf company only gets a message naming
        ' the company field, and nothing is written.
        If f_bln_empresaActualEsHoja() Or Not f_bol_tablaMultiempresa(m_str_tablaConPunto) Then
            s_cargarInformacion(eid)
        Else
            ' The status message is built from resource strings, with the company field label in
            ' parentheses.
            txtLog.Text = res_mensajes.estadoNoPermitidoGuardar + "(" + res_metadata.gen_empresa_empresa + ")"
        End If
        ' Focus moves to the log box in both branches, so the result or the refusal is visible at
        ' once.
        txtLog.Focus()
    End Sub
    ''' <summary>
    ''' First step of an import: it uploads the file, then opens the sheet, then reads the sheet's
    ''' columns. Each helper returns an empty string on success. The first non-empty result is left
    ''' in txtLog and the later steps are skipped.
    ''' </summary>
    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: imbAceptar_Click
        ''Descripción: Evento click del botón aceptar.
        '''''''''''''''''''''''''''''''''''''''''''''
        If ful_archivo.PostedFile.ContentLength > 0 Then
            ' The posted file is saved under m_str_nombreArchivo, the per-table, per-user path
            ' built in s_inicializarVariables. Two users importing the same table therefore write
            ' to different files.
            txtLog.Text = f_str_subirArchivo(m_str_nombreArchivo, ful_archivo.PostedFile)
            ' Runs only after a successful upload. f_str_cargarHoja is called with no sheet name
            ' here; s_cargarInformacion later calls it again with txtNombreHoja.Text.
            If txtLog.Text = "" Then txtLog.Text = f_str_cargarHoja()
            ' Fills m_dtt_columnasArchivo with the sheet's column list. s_marcarDrops later binds
            ' that list to every drpColumna, using its "columna" and "columnaMinus" fields.
            If txtLog.Text = "" Then txtLog.Text = f_str_columnasArchivo(m_dtt_columnasArchivo)
            ' The mapping grid is built only when all three steps returned no message. On failure
            ' the grid keeps its previous contents and the message gets focus.
            If txtLog.Text = "" Then
                s_bindColumnas()
            Else
                txtLog.Focus()
            End If
        Else
            ' ContentLength of zero means no file was chosen (or an empty one was sent), so the
            ' user gets a message and nothing is saved.
            txtLog.Text = f_str_textoRecurso("res_etiquetas", "seleccioneSuRed")
        End If
    End Sub
    ''' <summary>
    ''' Exports a template workbook for the current table, named after m_str_tabla. It differs from
    ''' lnkDescargarIds_Click only in the explicit False second argument to f_dtt_plantilla.
    ''' </summary>
    Protected Sub lnkDescargar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkDescargar.Click
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: lnkDescargar_Click
        ''Descripción: Evento Click del Link Descargar.
        '''''''''''''''''''''''''''''''''''''''''''''
        s_exportarExcel(f_dtt_plantilla(, False), m_str_tabla)
    End Sub
    ''' <summary>
    ''' Same export as lnkDescargar_Click, but f_dtt_plantilla is called with all default arguments.
    ''' </summary>
    Protected Sub lnkDescargarIds_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkDescargarIds.Click
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: lnkDescargarIds_Click
        ''Descripción: Evento Click del Link Descargar.
        '''''''''''''''''''''''''''''''''''''''''''''
        s_exportarExcel(f_dtt_plantilla(,), m_str_tabla)
    End Sub
#End Region
#End Region
#Region "Métodos publicos"
    ''' <summary>
    ''' Sets up the page on the first request only. The title, download links and log link are built
    ''' from the table name in the query string. The unique-code and existence checkboxes are then
    ''' enabled or shown depending on which table is being imported.
    ''' </summary>
    Sub s_inicializarControles()
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: s_inicializarControles
        ''Descripción: inicializa los controles.
        '''''''''''''''''''''''''''''''''''''''''''''
        Dim rm As New System.Resources.ResourceManager("Resources.res_tituloPagina", Assembly.Load("App_GlobalResources"))
        ' Despite the str_ prefix this is a Boolean. It is true for any cat_catalogo table and for
        ' equ_equipo, seg_usuario and ter_tercero; for these the unique-code option is switched
        ' off below.
        Dim str_tablasSinCodigoInventario As Boolean = (m_str_tabla.StartsWith("cat_catalogo")) Or (m_str_tabla = "equ_equipo") Or _
                                                       (m_str_tabla = "seg_usuario") Or (m_str_tabla = "ter_tercero")
        ' The page title is looked up as "forms_" plus the nc query value in the res_tituloPagina
        ' resources. These are loaded from the App_GlobalResources assembly, so each table needs a
        ' matching forms_ entry.
        lbl_titulo.Text = res_etiquetas.importar + "  -  " + rm.GetString("forms_" + Request.QueryString("nc"))
        ' The link text includes raw HTML for the Excel icon, which the link renders as markup,
        ' not as text.
        lnkDescargar.Text = res_controles.descargar + "&nbsp;<img border=0 src='../../images/iconos/excel.gif'>"
        lnkDescargarIds.Text = res_controles.descargarConId + "&nbsp;<img border=0 src='../../images/iconos/excel.gif'>"
        ' Points to the same log file that s_cargarInformacion writes. The first four characters
        ' of the table name are dropped. Example: m_str_tabla "equ_equipo" and user 7 give
        ' "../../plantillas/temp/logequipo_7.txt".
        hprLog.NavigateUrl = "../../plantillas/temp/log" & Right(m_str_tabla, m_str_tabla.Length - 4) & _
                             "_" & CStr(f_int_usuarioActual()) & ".txt"
        ' Shows the configured maximum divided by 1024 with two decimals. A limit of 4096 displays
        ' as "4.00 Mb".
        lbl_tamañoArchivo.Text = res_etiquetas.tamañoArchivo + " " + _
                        String.Format("{0:F2}", f_int_tamanoMaximoArchivo() / 1024) + " Mb"
        ' Document tables always import with the unique-code check on, and the user cannot turn it
        ' off.
        If m_str_tabla.StartsWith("doc_documento") Then
            chb_codigoUnico.Checked = True
            chb_codigoUnico.Enabled = False
        Else
            ' For the tables in str_tablasSinCodigoInventario the checkbox is disabled. For all
            ' other non-document tables the user may choose.
            chb_codigoUnico.Enabled = Not str_tablasSinCodigoInventario
            ' A disabled checkbox is also forced unchecked, so s_cargarInformacion never applies
            ' the unique-code lookup to those tables.
            If Not chb_codigoUnico.Enabled Then chb_codigoUnico.Checked = False
        End If
        ' Defaults the sheet name to the table name. s_cargarInformacion reads the sheet by this
        ' name, so the workbook's sheet must match unless the user edits it.
        txtNombreHoja.Text = m_str_tabla
        ' The equipment-attribute option is only offered for equ_equipo, the one table for which
        ' s_cargarInformacion acts on chb_editarExistencia.
        If (m_str_tabla = "equ_equipo") Then
            chb_editarExistencia.Visible = True
        End If
        lblNombreHoja.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "nombreHoja")
        lblArchivo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "nombreArchivo")
    End Sub
    ''' <summary>
    ''' Called on every request from Page_Init. Every handler relies on the three fields set here:
    ''' the upload path, the raw table name and its dotted form.
    ''' </summary>
    Sub s_inicializarVariables()
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: s_inicializarVariables
        ''Descripción: inicializa las variables.
        '''''''''''''''''''''''''''''''''''''''''''''
        m_str_nombreArchivo = Server.MapPath("../../plantillas/temp/") & System.IO.Path.GetFileName(Request.QueryString("nc")) & "_" & CStr(f_int_usuarioActual()) & ".xls"
        ' m_str_tabla keeps the raw query value with underscores. m_str_tablaConPunto turns the
        ' base-table prefix into "base.sub", the form used for column metadata, resources and
        ' lookups.
        m_str_tabla = Request.QueryString("nc")
        ' Example: "cat_catalogo_equipo" becomes "cat_catalogo.equipo". A table that is just
        ' "cat_catalogo" does not match "cat_catalogo_" and stays unchanged.
        If m_str_tabla.StartsWith("cat_catalogo_") Then
            m_str_tablaConPunto = m_str_tabla.Replace("catalogo_", "catalogo.")
        Else
            ' Reached only when the name does not start with "cat_catalogo_". The replace then
            ' only changes names that contain that text further in.
            m_str_tablaConPunto = m_str_tabla.Replace("cat_catalogo_", "cat_catalogo.")
        End If
        ' Applied after either branch, so document sub-tables also get the dotted form. Example:
        ' "doc_documento_orden" becomes "doc_documento.orden", while "doc_documento" alone stays
        ' unchanged.
        m_str_tablaConPunto = m_str_tablaConPunto.Replace("doc_documento_", "doc_documento.")
    End Sub
    ''' <summary>
    ''' Fills the mapping grid with one row per column of the target table, then calls s_marcarDrops
    ''' to fill and preselect the drop-downs in each row. The "requerido" flags are adjusted before
    ''' binding, so the grid shows which columns the user must map.
    ''' </summary>
    Sub s_bindColumnas()
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: s_bindColumnas
        ''Descripción: Enlaza las columnas del archivo a las columnas de sistema
        '''''''''''''''''''''''''''''''''''''''''''''
        With gvColumnas
            ' Column metadata is requested by the dotted table name, so a sub-table such as
            ' "cat_catalogo.equipo" gets its own column list.
            Dim ldt_columnas As DataTable = f_dtt_columnasTabla(m_str_tablaConPunto, True)
            For Each ldr_columna As DataRow In ldt_columnas.Rows
                ' A required column that has a default value and whose name does not contain "id_"
                ' is shown as optional, since the default can fill it. Columns containing "id_"
                ' stay required even when they have a default.
                If ldr_columna("requerido") = True And Not samm_logica.Miscelanea.f_bol_esDBNULL(ldr_columna("defecto").GetType) And Not ldr_columna("columna").ToString.Contains("id_") Then
                    ldr_columna("requerido") = False
                End If
                ' The "id" column is never marked required. s_cargarInformacion uses a file column
                ' named "id" to find the row to update, and otherwise searches by the key field.
                If ldr_columna("columna") = "id" Then
                    ldr_columna("requerido") = False
                End If
            Next
            .DataSource = ldt_columnas
            .DataBind()
        End With
        ' Must run after DataBind, because it walks gvColumnas.Rows and the controls inside each
        ' row.
        s_marcarDrops()
    End Sub
    ''' <summary>
    ''' For each grid row it translates the column label and binds drpColumna to the file's columns,
    ''' preselecting a match by name. For columns whose key starts with "id_" it also fills
    ''' drpForanea with the fields that can identify the referenced record.
    ''' </summary>
    Sub s_marcarDrops()
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: s_marcarDrops
        ''Descripción: Selecciona el valor automàtico del drop down list en las columnas del gridView.
        '''''''''''''''''''''''''''''''''''''''''''''
        Dim drp_ud As System.Web.UI.WebControls.DropDownList
        ' Builds a template table; nothing in this method reads it after this line.
        Dim ldt_correspondencia As DataTable = f_dtt_plantilla(True, True)
        ' ldt_id lists key columns per table, with "tabla" and "columna" fields. The DataView over
        ' it is re-filtered for each foreign-key row below.
        Dim ldt_id As DataTable = capadatos.samm_datos.columnas.f_dtt_columnasClave()
        Dim ldv_id As New DataView(ldt_id)
        Dim lbl_colN As Web.UI.WebControls.Label
        Dim str_traducion As String

        For Each l_gvr As System.Web.UI.WebControls.GridViewRow In gvColumnas.Rows
            drp_ud = l_gvr.FindControl("drpColumna")
            lbl_colN = l_gvr.Cells(0).FindControl("lbl_col")
            ' The label is translated in two tries. The first uses the full dotted table name as
            ' the resource set (e.g. "cat_catalogo.equipo"); if that gives nothing, the base table
            ' before the dot is used (e.g. "cat_catalogo"). The label text stays unchanged when
            ' neither has an entry.
            str_traducion = f_str_textoRecurso(lbl_colN.Text, m_str_tablaConPunto)
            If str_traducion <> "" Then
                lbl_colN.Text = str_traducion
                ' After a successful translation, lbl_colN points to lbl_col1, which holds the
                ' same text. The preselection below then uses the translated text.
                lbl_colN = l_gvr.Cells(0).FindControl("lbl_col1")
                lbl_colN.Text = str_traducion
            Else
                str_traducion = f_str_textoRecurso(lbl_colN.Text, m_str_tablaConPunto.Split(".")(0))
                If str_traducion <> "" Then
                    lbl_colN.Text = str_traducion
                    lbl_colN = l_gvr.Cells(0).FindControl("lbl_col1")
                    lbl_colN.Text = str_traducion
                End If
            End If
            With drp_ud
                ' Every row's drop-down lists all file columns: the visible text is the original
                ' header and the value is "columnaMinus".
                .DataSource = m_dtt_columnasArchivo
                .DataTextField = "columna"
                .DataValueField = "columnaMinus"
                .DataBind()
                ' The blank first item means "not mapped". f_dtt_correspondencia skips rows whose
                ' drpColumna value is empty.
                .Items.Insert(0, New ListItem("", ""))
                ' Auto-matching lowercases the label and removes spaces. A translated label "Fecha
                ' Compra" preselects the file column whose columnaMinus is "fechacompra".
                .SelectedValue = lbl_colN.Text.ToLower.ToLower.Replace(" ", "")
            End With

            drp_ud = l_gvr.FindControl("drpForanea")
            ' Hidden by default. It is shown only for key columns that start with "id_" and are
            ' longer than three characters.
            drp_ud.Visible = False
            If CStr(CType(l_gvr.FindControl("lbl_id"), Label).Text).ToString.Length > 3 AndAlso Left(CType(l_gvr.FindControl("lbl_id"), Label).Text, 3) = "id_" Then
                Dim i As Integer
                drp_ud.Visible = True

                With drp_ud
                    ' The first three characters are dropped. For "id_tercero" the text "tercero"
                    ' is resolved to a table name through f_str_nombreTabla before the key columns
                    ' are matched.
                    Dim str_tabla As String = Right(CStr(CType(l_gvr.FindControl("lbl_id"), Label).Text).ToString, CType(l_gvr.FindControl("lbl_id"), Label).Text.ToString.Length - 3)
                    str_tabla = f_str_nombreTabla(str_tabla)
                    ' Without wildcards, LIKE acts as an exact match. Only key columns of that
                    ' exact table are added as candidate lookup fields.
                    ldv_id.RowFilter = "tabla like '" & str_tabla & "'"
                    For i = 0 To ldv_id.Count - 1
                        .Items.Add(ldv_id.Item(i).Item("columna"))
                    Next
                    ' Extra lookup fields beyond the declared key columns: codigoInventario for
                    ' catalog references and tercero_nit for third parties.
                    If str_tabla = "cat_catalogo" Then
                        .Items.Add("codigoInventario")
                    End If
                    If str_tabla = "ter_tercero" Then
                        .Items.Add("tercero_nit")
                    End If
                    ' For a dotted target such as "cat_catalogo.equipo", the options also include
                    ' the base table's key columns with a "cat_catalogo_equipo_" prefix, plus
                    ' "cat_catalogo_equipo_codigoInventario" when the base is cat_catalogo.
                    If str_tabla.Contains(".") Then
                        If str_tabla.Split(".")(0) = "cat_catalogo" Then
                            .Items.Add(str_tabla.Replace(".", "_") + "_codigoInventario")
                        End If
                        ldv_id.RowFilter = "tabla like '" + str_tabla.Split(".")(0) + "'"
                        For i = 0 To ldv_id.Count - 1
                            .Items.Add(str_tabla.Replace(".", "_") + "_" & ldv_id.Item(i).Item("columna"))
                        Next
                    End If
                    ' The last generic options are the referenced name without "id_" and plain
                    ' "id", so the file may also carry the foreign id directly.
                    .Items.Add(Right(CStr(CType(l_gvr.FindControl("lbl_id"), Label).Text).ToString, CType(l_gvr.FindControl("lbl_id"), Label).Text.ToString.Length - 3))
                    .Items.Add("id")
                    ' "nueva_sucursal" is offered only when importing equ_equipo and the reference
                    ' is ter_sucursal. f_dtt_correspondencia adds an extra mapping row when it is
                    ' chosen.
                    If (Request.QueryString("nc") = "equ_equipo" And str_tabla = "ter_sucursal") Then
                        .Items.Add("nueva_sucursal")
                    End If

                End With
            End If
        Next
    End Sub
    ''' <summary>
    ''' Turns the user's grid choices into a mapping table. Each row gives a target column, its type
    ''' and size, the file column feeding it, the lookup field for foreign keys and the parent flag.
    ''' s_cargarInformacion and s_crearHistorico both rebuild it from the grid, so it always
    ''' reflects the current selections.
    ''' </summary>
    Function f_dtt_correspondencia() As DataTable
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: f_dtt_correspondencia
        ''Descripción: Devuelve la tabla de correspondencia entre las columnas del archivo importado y las columnas de la 
        ''             base de datos
        '''''''''''''''''''''''''''''''''''''''''''''
        Dim ldt_correspondencia As New DataTable
        ' Remembers the file column of the last mapped row. A "nueva_sucursal" row reuses it as
        ' its source.
        Dim str_columnaArchivo As String = ""
        Dim ldr_correspondencia As DataRow

        With ldt_correspondencia
            .Columns.Add(New DataColumn("columna"))
            .Columns.Add(New DataColumn("tipo"))
            .Columns.Add(New DataColumn("tamano"))
            .Columns.Add(New DataColumn("campoArchivo"))
            .Columns.Add(New DataColumn("campoForanea"))
            ' Only esTablaPadre is typed as Boolean. The label text ("True"/"False") is converted
            ' when assigned.
            .Columns.Add(New DataColumn("esTablaPadre", GetType(Boolean)))
        End With
        For Each ldr_fila As System.Web.UI.WebControls.GridViewRow In gvColumnas.Rows
            ' Unmapped grid rows (blank selection) produce no mapping row, so those columns are
            ' left out of inserts and updates.
            If CType(ldr_fila.FindControl("drpColumna"), System.Web.UI.WebControls.DropDownList).SelectedValue <> "" Then
                ldr_correspondencia = ldt_correspondencia.NewRow
                ldr_correspondencia.Item("columna") = CType(ldr_fila.Cells(1).FindControl("lbl_id"), Label).Text
                ' Type and size come from fixed cell positions 5 and 6, so changing the grid's
                ' column layout changes these values. Empty cells render as "&nbsp;", which is why
                ' synthetic rows elsewhere use that text for size.
                ldr_correspondencia.Item("tipo") = ldr_fila.Cells(5).Text
                ldr_correspondencia.Item("tamano") = ldr_fila.Cells(6).Text
                ldr_correspondencia.Item("esTablaPadre") = CType(ldr_fila.FindControl("lbl_esPadre"), Label).Text
                ldr_correspondencia.Item("campoArchivo") = CType(ldr_fila.FindControl("drpColumna"), System.Web.UI.WebControls.DropDownList).SelectedValue
                ldr_correspondencia.Item("campoForanea") = CType(ldr_fila.FindControl("drpForanea"), System.Web.UI.WebControls.DropDownList).SelectedValue
                str_columnaArchivo = CType(ldr_fila.FindControl("drpColumna"), System.Web.UI.WebControls.DropDownList).SelectedValue
                ldt_correspondencia.Rows.Add(ldr_correspondencia)
            End If
            'Para aquellos casos en los que la columna del id no está en el tercero
            If CType(ldr_fila.FindControl("drpForanea"), System.Web.UI.WebControls.DropDownList).SelectedValue = "nueva_sucursal" Then
                ' Adds a second row for the same target column, typed varchar(100). Its file
                ' column is the one remembered in str_columnaArchivo and its lookup field is
                ' "nueva_sucursal".
                ldr_correspondencia = ldt_correspondencia.NewRow
                ldr_correspondencia.Item("columna") = CType(ldr_fila.Cells(1).FindControl("lbl_id"), Label).Text
                ldr_correspondencia.Item("tipo") = "varchar"
                ldr_correspondencia.Item("tamano") = "100"
                ldr_correspondencia.Item("esTablaPadre") = CType(ldr_fila.FindControl("lbl_esPadre"), Label).Text
                ldr_correspondencia.Item("campoArchivo") = str_columnaArchivo
                ldr_correspondencia.Item("campoForanea") = CType(ldr_fila.FindControl("drpForanea"), System.Web.UI.WebControls.DropDownList).SelectedValue
                ldt_correspondencia.Rows.Add(ldr_correspondencia)
            End If
        Next
        Return ldt_correspondencia
    End Function
    ''' <summary>
    ''' Imports the sheet row by row. It builds the mapping, checks the search key, drops empty rows
    ''' and duplicate keys, then looks up each row, decides between insert, update or nothing, and
    ''' writes a numbered log. At the end it advances the consecutive and records document history
    ''' if anything was inserted. p_str_eid is the company id for inserts and attribute-section
    ''' lookups.
    ''' </summary>
    Public Sub s_cargarInformacion(ByVal p_str_eid As String)
        '''''''''''''''''''''''''''''''''''''''''''''
        ''Nombre: s_cargarInformacion
        ''Descripción: Realiza la lectura y actualizaciones de la tabla.
        '''''''''''''''''''''''''''''''''''''''''''''
        Dim str_registrosActualizados As String = "", str_log As String = "", str_observacionesDoc As String = ""
        ' Holds the insert count at the end of the loop. Step 701 runs the consecutive and history
        ' steps only when it is greater than zero.
        Dim int_consecutivo As String = 0
        Dim ldt_correspondencia As DataTable = f_dtt_correspondencia()
        ' Element 1 is the database field used for searching, element 0 is the file column holding
        ' the value. Both come from the current mapping and the unique-code choice.
        Dim str_campoBusqueda As String = f_strV_campoBusqueda(ldt_correspondencia, chb_codigoUnico.Checked)(1)
        Dim str_campoNumero As String = f_strV_campoBusqueda(ldt_correspondencia, chb_codigoUnico.Checked)(0)
        Dim int_registrosActualizados As Integer = 0, int_registrosInsertados As Integer = 0, int_registrosDuplicados As Integer = 0
        Dim int_contador As Integer = 1
        Dim str_registrosRepetidos As String = ""
        Dim str_error As String
        Dim ldr_correspondencia As DataRow = Nothing

        ' Re-reads the sheet by the name in txtNombreHoja. A non-empty result is an error message
        ' and stops the import.
        txtLog.Text = f_str_cargarHoja(,txtNombreHoja.Text)
        ' iniciar actualizaci&oacute;n
        If str_campoNumero = "" Then
            txtLog.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "campoNumero")
        End If

        If txtLog.Text = "" Then
            ' These steps run in this order: empty rows are dropped, the mapping is applied to
            ' m_dtt_archivo, the file column list is refreshed, and then duplicate keys are
            ' removed. Duplicate detection works on the cleaned, mapped table.
            s_removerFilasVacias()
            s_correspondencia(ldt_correspondencia)
            f_str_columnasArchivoExcel(m_dtt_archivo)
            'eliminación de duplicados en Archivo
            int_registrosDuplicados = f_int_removerClavesDuplicadasEnArchivo(m_str_tablaConPunto, str_campoNumero, str_campoBusqueda, str_registrosRepetidos)
            'si no se eliminaron duplicados, cargue la infromación
            If str_registrosRepetidos = "" Then
                ' Branch rows are sorted ascending by the file column mapped to id_sucursal before
                ' loading. ToTable replaces m_dtt_archivo with the sorted copy, and it runs even
                ' when no such mapping exists.
                If m_str_tabla = "ter_sucursal" Then
                    If (ldt_correspondencia.Select("columna='id_sucursal'").Length > 0) Then
                        m_dtt_archivo.DefaultView.Sort = ldt_correspondencia.Select("columna='id_sucursal'")(0)("campoarchivo") & " asc "
                    End If
                    m_dtt_archivo = m_dtt_archivo.DefaultView.ToTable()
                End If
                For Each ldr_archivoEXC As DataRow In m_dtt_archivo.Rows
                    str_registrosActualizados = ""
                    str_observacionesDoc = ""
                    ' Result of the lookup: -1 means not found, -2 means more than one match, and
                    ' a positive value is the id of the existing record.
                    Dim int_retorno As Integer = -1
                    str_error = ""
                    'BUSCAR LA ENTIDAD PADRE
                    If m_dtt_archivo.Columns.Contains("id") Then
                        If ldr_archivoEXC("id").GetType.ToString <> "System.DBNull" Then
                            If IsNumeric(ldr_archivoEXC("id")) Then
                                int_retorno = CInt(ldr_archivoEXC("id"))
                            Else
                                str_error = "La columna id no contiene un valor numerico"
                            End If
                        End If
                    Else
                        ' Without an "id" column the row is looked up by its key value. Rows with
                        ' a blank key keep -1.
                        If str_campoNumero <> "" AndAlso ldr_archivoEXC(str_campoNumero).GetType.ToString <> "System.DBNull" Then
                            If m_str_tablaConPunto.Contains(".") Then
                                ' No lookup is done for doc_documento sub-tables, so int_retorno
                                ' stays -1 for them unless the unique-code fallback below finds a
                                ' record.
                                If m_str_tablaConPunto.Split(".")(0) = "doc_documento" Then
                                Else
                                    int_retorno = f_int_buscarValor("[" + str_campoBusqueda + "]", CStr(ldr_archivoEXC(str_campoNumero)), str_error)
                                End If
                            Else
                                int_retorno = f_int_buscarValor("[" + str_campoBusqueda + "]", CStr(ldr_archivoEXC(str_campoNumero)), str_error)
                                ' For equ_equipo, ter_tercero and catalog tables, several matches
                                ' are reported as an existing record. The error text makes the row
                                ' skip the action step.
                                If int_retorno = -2 And (m_str_tablaConPunto = "equ_equipo" Or m_str_tablaConPunto = "ter_tercero" Or m_str_tablaConPunto.StartsWith("cat_catalogo")) Then
                                    str_error = "Registro ya existe. [" + str_campoBusqueda + "]=" & ldr_archivoEXC(str_campoNumero)
                                End If
                            End If
                            ' Fallback search by the table's own code column when the key search
                            ' found nothing, the unique-code option is on and the key field is not
                            ' already a "codigo" field.
                            If int_retorno = -1 And chb_codigoUnico.Checked And (Not str_campoBusqueda.EndsWith("codigo")) Then
                                Dim str_columnaC As String = "", str_columnaA As String = ""
                                If m_str_tablaConPunto.Contains("documento.") Or m_str_tablaConPunto = "doc_documento" Then
                                    ' Code column per table form: "doc_documento" or
                                    ' "doc_documento.orden" gives "documento_numero";
                                    ' "cat_catalogo.equipo" gives "catalogo_codigo"; and
                                    ' "equ_equipo" gives "equipo_codigo" after the first four
                                    ' characters are dropped.
                                    str_columnaC = m_str_tablaConPunto.Split("_")(1).Split(".")(0) & "_numero"
                                ElseIf m_str_tablaConPunto.Contains(".") Then
                                    str_columnaC = CStr(m_str_tablaConPunto.Split("_")(1).Split(".")(0) & "_codigo")
                                Else
                                    str_columnaC = Right(m_str_tablaConPunto, m_str_tablaConPunto.Length - 4) & "_codigo"
                                End If
                                ' Finds which file column is mapped to the code column. Without a
                                ' mapping the row gets an error, not an insert.
                                str_columnaA = f_str_campoEnExcel(ldt_correspondencia, str_columnaC)
                                If str_columnaA <> "" Then
                                    If m_str_tablaConPunto.Contains(".") Then
                                        ' For dotted tables the search field gets the table
                                        ' prefix, e.g. "cat_catalogo_equipo_catalogo_codigo" for
                                        ' "cat_catalogo.equipo".
                                        str_columnaC = m_str_tablaConPunto.Replace(".", "_") + "_" + str_columnaC
                                        int_retorno = f_int_buscarValor(str_columnaC, ldr_archivoEXC.Item(str_columnaA), str_error)
                                    Else
                                        int_retorno = f_int_buscarValor(str_columnaC, ldr_archivoEXC.Item(str_columnaA), str_error)
                                    End If
                                Else
                                    str_error = "la columna " + str_columnaC + " no tiene correspondencia en el archivo de excel..."
                                End If
                            End If
                        End If
                    End If

                    'en el caso de equipos, cargar nombre de la sucursal para almacenar el id para el id_zona
                    If (m_str_tabla = "equ_equipo") Then
                        Dim rows_id As DataRow() = ldt_correspondencia.Select("columna = 'id_sucursal'")
                        If (rows_id.Length > 0) Then
                            ' Builds a filter "campoForanea = 'value'" from the row's branch
                            ' value. Single quotes are doubled to keep the literal intact.
                            Dim ldt_sucursal As DataTable = samm_datos.ter_sucursal.f_dttter_sucursales(rows_id(0).Item("campoForanea") & " = '" & ldr_archivoEXC.Item(rows_id(0).Item("campoArchivo")).ToString.Replace("'", "''") & "'")
                            If (ldt_sucursal.Rows.Count > 0) Then
                                Dim l_ter_sucursal As New samm_datos.ter_sucursal(ldt_sucursal.Rows(0)("id"), f_int_usuarioActual())
                                '1. si el id_sucursal esta, pero el id_zona y shucal no estan, se agrega el id_zona y nombre de la sucursal para que complete el campo faltante
                                Dim str_campoArchivo As String = ""
                                Dim rows_idZona As DataRow() = ldt_correspondencia.Select("columna = 'id_zona'")
                                ' If id_zona is already mapped, the branch value is used only
                                ' where the row's cell is blank. Values the user supplied are
                                ' kept.
                                If (rows_idZona.Length > 0) Then
                                    str_campoArchivo = rows_idZona(0).Item("campoArchivo")
                                    If IsDBNull(ldr_archivoEXC.Item(str_campoArchivo)) Then
                                        ldr_archivoEXC.Item(str_campoArchivo) = l_ter_sucursal.a_int_id_zona
                                    End If
                                Else
                                    ' If id_zona is not mapped, the value is written into a column
                                    ' named "id_zona" (created if missing) and a mapping row is
                                    ' appended. Later rows then take the mapped path above and
                                    ' only fill blank cells.
                                    If ldr_archivoEXC.Table.Columns.Contains("id_zona") Then
                                        ldr_archivoEXC.Item("id_zona") = l_ter_sucursal.a_int_id_zona
                                    Else
                                        m_dtt_archivo.Columns.Add("id_zona")
                                        ldr_archivoEXC.Item("id_zona") = l_ter_sucursal.a_int_id_zona
                                    End If

                                    Dim ldr_idZona As DataRow = ldt_correspondencia.NewRow
                                    ldr_idZona("columna") = "id_zona"
                                    ldr_idZona("tipo") = "int"
                                    ' "&nbsp;" matches what an empty size cell in the grid yields,
                                    ' keeping synthetic rows in line with rows from
                                    ' f_dtt_correspondencia.
                                    ldr_idZona("tamano") = "&nbsp;"
                                    ldr_idZona("campoArchivo") = "id_zona"
                                    ldr_idZona("campoForanea") = "id"
                                    ldr_idZona("esTablaPadre") = "True"
                                    ldt_correspondencia.Rows.Add(ldr_idZona)
                                End If
                                ' The same fill-or-add pattern as id_zona, here for "ubicacion",
                                ' which gets the branch name as a varchar(300) column.
                                rows_idZona = ldt_correspondencia.Select("columna = 'ubicacion'")
                                If (rows_idZona.Length > 0) Then
                                    str_campoArchivo = rows_idZona(0).Item("campoArchivo")
                                    If IsDBNull(ldr_archivoEXC.Item(str_campoArchivo)) Then
                                        ldr_archivoEXC.Item(str_campoArchivo) = l_ter_sucursal.a_str_sucursal
                                    End If
                                Else
                                    If ldr_archivoEXC.Table.Columns.Contains("ubicacion") Then
                                        ldr_archivoEXC.Item("ubicacion") = l_ter_sucursal.a_str_sucursal
                                    Else
                                        m_dtt_archivo.Columns.Add("ubicacion")
                                        ldr_archivoEXC.Item("ubicacion") = l_ter_sucursal.a_str_sucursal
                                    End If

                                    Dim ldr_idZona As DataRow = ldt_correspondencia.NewRow
                                    ldr_idZona("columna") = "ubicacion"
                                    ldr_idZona("tipo") = "varchar"
                                    ldr_idZona("tamano") = "300"
                                    ldr_idZona("campoArchivo") = "ubicacion"
                                    ldr_idZona("campoForanea") = ""
                                    ldr_idZona("esTablaPadre") = "True"
                                    ldt_correspondencia.Rows.Add(ldr_idZona)
                                End If
                                ' Same pattern for the contact phone, taken from the branch.
                                rows_idZona = ldt_correspondencia.Select("columna = 'telefonocontacto'")
                                If (rows_idZona.Length > 0) Then
                                    str_campoArchivo = rows_idZona(0).Item("campoArchivo")
                                    If IsDBNull(ldr_archivoEXC.Item(str_campoArchivo)) Then
                                        ldr_archivoEXC.Item(str_campoArchivo) = l_ter_sucursal.a_str_telefono
                                    End If
                                Else
                                    If ldr_archivoEXC.Table.Columns.Contains("telefonocontacto") Then
                                        ldr_archivoEXC.Item("telefonocontacto") = l_ter_sucursal.a_str_telefono
                                    Else
                                        m_dtt_archivo.Columns.Add("telefonocontacto")
                                        ldr_archivoEXC.Item("telefonocontacto") = l_ter_sucursal.a_str_telefono
                                    End If

                                    Dim ldr_idZona As DataRow = ldt_correspondencia.NewRow
                                    ldr_idZona("columna") = "telefonocontacto"
                                    ldr_idZona("tipo") = "varchar"
                                    ldr_idZona("tamano") = "300"
                                    ldr_idZona("campoArchivo") = "telefonocontacto"
                                    ldr_idZona("campoForanea") = ""
                                    ldr_idZona("esTablaPadre") = "True"
                                    ldt_correspondencia.Rows.Add(ldr_idZona)
                                End If
                                ' Same pattern for the contact name, taken from the branch. The
                                ' Select filter matches the column name "nombreContacto" as
                                ' written.
                                rows_idZona = ldt_correspondencia.Select("columna = 'nombreContacto'")
                                If (rows_idZona.Length > 0) Then
                                    str_campoArchivo = rows_idZona(0).Item("campoArchivo")
                                    If IsDBNull(ldr_archivoEXC.Item(str_campoArchivo)) Then
                                        ldr_archivoEXC.Item(str_campoArchivo) = l_ter_sucursal.a_str_contacto
                                    End If
                                Else
                                    If ldr_archivoEXC.Table.Columns.Contains("nombreContacto") Then
                                        ldr_archivoEXC.Item("nombreContacto") = l_ter_sucursal.a_str_contacto
                                    Else
                                        m_dtt_archivo.Columns.Add("nombreContacto")
                                        ldr_archivoEXC.Item("nombreContacto") = l_ter_sucursal.a_str_contacto
                                    End If

                                    Dim ldr_idZona As DataRow = ldt_correspondencia.NewRow
                                    ldr_idZona("columna") = "nombreContacto"
                                    ldr_idZona("tipo") = "varchar"
                                    ldr_idZona("tamano") = "300"
                                    ldr_idZona("campoArchivo") = "nombreContacto"
                                    ldr_idZona("campoForanea") = ""
                                    ldr_idZona("esTablaPadre") = "True"
                                    ldt_correspondencia.Rows.Add(ldr_idZona)
                                End If
                            End If
                        Else
                            'En el caso de terceros, cargar el nombre de la zona para almacenar el id para el id_zona
                            Dim rows_idt As DataRow() = ldt_correspondencia.Select("columna = 'id_tercero'")
                            If (rows_idt.Length > 0) Then
                                ' Third-party fallback, used only when id_sucursal is not mapped.
                                ' The third party is found by its lookup field, with quotes in the
                                ' value escaped.
                                Dim ldt_tercero As DataTable = samm_datos.ter_tercero.f_dttter_terceros(rows_idt(0).Item("campoForanea") & " = '" & ldr_archivoEXC.Item(rows_idt(0).Item("campoArchivo")).ToString.Replace("'", "''") & "'")
                                If (ldt_tercero.Rows.Count > 0) Then
                                    Dim l_ter_tercero As New samm_datos.ter_tercero(ldt_tercero.Rows(0)("id"), f_int_usuarioActual())
                                    '1. si el id_tercero esta, pero el id_zona y Localidad no estan, se agrega el id_zona y nombre de la sucursal para que complete el campo faltante
                                    Dim str_campoArchivo As String = ""
                                    ' Fills the zone from the third party, keeping cells that
                                    ' already have a value and adding the column and its mapping
                                    ' when it is not mapped.
                                    Dim rows_idZona As DataRow() = ldt_correspondencia.Select("columna = 'id_zona'")
                                    If (rows_idZona.Length > 0) Then
                                        str_campoArchivo = rows_idZona(0).Item("campoArchivo")
                                        If IsDBNull(ldr_archivoEXC.Item(str_campoArchivo)) Then
                                            ldr_archivoEXC.Item(str_campoArchivo) = l_ter_tercero.a_int_id_zona
                                        End If
                                    Else
                                        If ldr_archivoEXC.Table.Columns.Contains("id_zona") Then
                                            ldr_archivoEXC.Item("id_zona") = l_ter_tercero.a_int_id_zona
                                        Else
                                            m_dtt_archivo.Columns.Add("id_zona")
                                            ldr_archivoEXC.Item("id_zona") = l_ter_tercero.a_int_id_zona
                                        End If

                                        Dim ldr_idZona As DataRow = ldt_correspondencia.NewRow
                                        ldr_idZona("columna") = "id_zona"
                                        ldr_idZona("tipo") = "int"
                                        ldr_idZona("tamano") = "&nbsp;"
                                        ldr_idZona("campoArchivo") = "id_zona"
                                        ldr_idZona("campoForanea") = "id"
                                        ldr_idZona("esTablaPadre") = "True"
                                        ldt_correspondencia.Rows.Add(ldr_idZona)
                                    End If
                                    ' The location is filled with the third party's name when
                                    ' blank or not mapped.
                                    rows_idZona = ldt_correspondencia.Select("columna = 'ubicacion'")
                                    If (rows_idZona.Length > 0) Then
                                        str_campoArchivo = rows_idZona(0).Item("campoArchivo")
                                        If IsDBNull(ldr_archivoEXC.Item(str_campoArchivo)) Then
                                            ldr_archivoEXC.Item(str_campoArchivo) = l_ter_tercero.a_str_tercero
                                        End If
                                    Else
                                        If ldr_archivoEXC.Table.Columns.Contains("ubicacion") Then
                                            ldr_archivoEXC.Item("ubicacion") = l_ter_tercero.a_str_tercero
                                        Else
                                            m_dtt_archivo.Columns.Add("ubicacion")
                                            ldr_archivoEXC.Item("ubicacion") = l_ter_tercero.a_str_tercero
                                        End If

                                        Dim ldr_idZona As DataRow = ldt_correspondencia.NewRow
                                        ldr_idZona("columna") = "ubicacion"
                                        ldr_idZona("tipo") = "varchar"
                                        ldr_idZona("tamano") = "300"
                                        ldr_idZona("campoArchivo") = "ubicacion"
                                        ldr_idZona("campoForanea") = ""
                                        ldr_idZona("esTablaPadre") = "True"
                                        ldt_correspondencia.Rows.Add(ldr_idZona)
                                    End If
                                    ' Contact phone taken from the third party, using the same
                                    ' fill-or-add pattern.
                                    rows_idZona = ldt_correspondencia.Select("columna = 'telefonocontacto'")
                                    If (rows_idZona.Length > 0) Then
                                        str_campoArchivo = rows_idZona(0).Item("campoArchivo")
                                        If IsDBNull(ldr_archivoEXC.Item(str_campoArchivo)) Then
                                            ldr_archivoEXC.Item(str_campoArchivo) = l_ter_tercero.a_str_telefono
                                        End If
                                    Else
                                        If ldr_archivoEXC.Table.Columns.Contains("telefonocontacto") Then
                                            ldr_archivoEXC.Item("telefonocontacto") = l_ter_tercero.a_str_telefono
                                        Else
                                            m_dtt_archivo.Columns.Add("telefonocontacto")
                                            ldr_archivoEXC.Item("telefonocontacto") = l_ter_tercero.a_str_telefono
                                        End If

                                        Dim ldr_idZona As DataRow = ldt_correspondencia.NewRow
                                        ldr_idZona("columna") = "telefonocontacto"
                                        ldr_idZona("tipo") = "varchar"
                                        ldr_idZona("tamano") = "300"
                                        ldr_idZona("campoArchivo") = "telefonocontacto"
                                        ldr_idZona("campoForanea") = ""
                                        ldr_idZona("esTablaPadre") = "True"
                                        ldt_correspondencia.Rows.Add(ldr_idZona)
                                    End If
                                    ' Contact name taken from the third party, using the same
                                    ' fill-or-add pattern.
                                    rows_idZona = ldt_correspondencia.Select("columna = 'nombreContacto'")
                                    If (rows_idZona.Length > 0) Then
                                        str_campoArchivo = rows_idZona(0).Item("campoArchivo")
                                        If IsDBNull(ldr_archivoEXC.Item(str_campoArchivo)) Then
                                            ldr_archivoEXC.Item(str_campoArchivo) = l_ter_tercero.a_str_contacto
                                        End If
                                    Else
                                        If ldr_archivoEXC.Table.Columns.Contains("nombreContacto") Then
                                            ldr_archivoEXC.Item("nombreContacto") = l_ter_tercero.a_str_contacto
                                        Else
                                            m_dtt_archivo.Columns.Add("nombreContacto")
                                            ldr_archivoEXC.Item("nombreContacto") = l_ter_tercero.a_str_contacto
                                        End If

                                        Dim ldr_idZona As DataRow = ldt_correspondencia.NewRow
                                        ldr_idZona("columna") = "nombreContacto"
                                        ldr_idZona("tipo") = "varchar"
                                        ldr_idZona("tamano") = "300"
                                        ldr_idZona("campoArchivo") = "nombreContacto"
                                        ldr_idZona("campoForanea") = ""
                                        ldr_idZona("esTablaPadre") = "True"
                                        ldt_correspondencia.Rows.Add(ldr_idZona)
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Defaults to doing nothing. A row is written only if the strategy and lookup
                    ' result pick insert or update.
                    Dim enu_accionRegistro As enu_accion = enu_accion.nada
                    'consultar si el número de archivo esta en el sistema
                    If str_error = "" Then
                        ' Strategy 3 only updates: rows that are not found or match several
                        ' records are logged and skipped.
                        If rblEstrategiaActualziacion.SelectedValue = 3 Then 'si es actualización
                            If int_retorno = -1 Then
                                str_registrosActualizados = "Registro no encontrado. " + str_error
                            Else
                                If int_retorno = -2 Then
                                    str_registrosActualizados = "No se hizo la actualizacion, pues se encontraron valores duplicados. "
                                Else
                                    enu_accionRegistro = enu_accion.actualizar
                                End If
                            End If
                        ElseIf rblEstrategiaActualziacion.SelectedValue = 2 Then '2 para insertar y actualizar los registros
                            If chb_codigoUnico.Checked And int_retorno > 0 Then
                                str_registrosActualizados = "Registro ya existe. " + str_error
                            Else
                                If int_retorno > 0 And (m_str_tablaConPunto = "equ_equipo" Or m_str_tablaConPunto = "ter_tercero" Or m_str_tablaConPunto.StartsWith("cat_catalogo")) Then
                                    enu_accionRegistro = enu_accion.nada
                                Else
                                    enu_accionRegistro = enu_accion.insertar
                                End If
                            End If
                        Else 'si es una independiente
                            If int_retorno = -1 Then
                                enu_accionRegistro = enu_accion.insertar
                            Else
                                If int_retorno = -2 Then
                                    str_registrosActualizados = "No se actualiza, se encontraron valores duplicados. "
                                Else
                                    enu_accionRegistro = enu_accion.actualizar

                                End If
                            End If
                        End If
                    Else
                        ' Row errors from the lookup stage become the log text for the row, and no
                        ' action is taken.
                        str_registrosActualizados = str_error
                    End If
                    If enu_accionRegistro = enu_accion.insertar Then
                        ' The last inserted file row is kept. s_actualizarConsecutivo receives it
                        ' after the loop.
                        ldr_correspondencia = ldr_archivoEXC
                        str_registrosActualizados = f_str_insertarRegistro(ldr_archivoEXC, ldt_correspondencia, p_str_eid)
                        ' The insert result may carry observations after a "%". Example: "15%note"
                        ' logs "15" with observations "note".
                        If str_registrosActualizados.Contains("%") Then
                            str_observacionesDoc = str_registrosActualizados.Split("%")(1)
                            str_registrosActualizados = str_registrosActualizados.Split("%")(0)
                        End If
                        ' An insert counts as successful when the result is empty or numeric; any
                        ' other text is logged as the row's error.
                        If str_registrosActualizados = "" Or IsNumeric(str_registrosActualizados) Then
                            int_registrosInsertados += 1
                        End If
                        int_consecutivo = int_registrosInsertados
                    ElseIf enu_accionRegistro = enu_accion.actualizar Then
                        'si no hay errore, entonces actualiza el registro
                        str_registrosActualizados = f_str_actualizarRegistro(ldr_archivoEXC, int_retorno, ldt_correspondencia)
                        If str_registrosActualizados.Contains("%") Then
                            str_observacionesDoc = str_registrosActualizados.Split("%")(1)
                            str_registrosActualizados = str_registrosActualizados.Split("%")(0)
                        End If
                        ' A successful update returns empty text. The found id is then logged in
                        ' its place, and being numeric it can trigger the attribute step below.
                        If str_registrosActualizados = "" Then
                            str_registrosActualizados = CStr(int_retorno)
                            int_registrosActualizados += 1

                        End If
                    End If

                    ' A numeric result is taken as the equipment id. File columns named
                    ' "section|attribute" are then saved as equipment attributes when the option
                    ' is checked and the table is equ_equipo.
                    If IsNumeric(str_registrosActualizados) And chb_editarExistencia.Checked() And m_str_tabla = "equ_equipo" Then
                        'objeto temporal para armar la tabla de historial-equipo
                        Dim ldt_archivoEXC As DataTable = m_dtt_archivo.Copy
                        Dim lcols_busqueda As Data.DataColumnCollection

                        lcols_busqueda = f_colV_nombreColumnas(ldt_archivoEXC.Columns, m_str_tablaConPunto)
                        Dim ldt_filtro As DataTable = Nothing
                        Dim str_nombre As String = ""
                        Dim str_nombres() As String

                        'Equipo donde se almacena la información
                        Dim l_equipo As New samm_datos.equ_equipo(CInt(str_registrosActualizados), f_int_usuarioActual)
                        For Each dtc_columna As System.Data.DataColumn In m_dtt_archivo.Columns
                            str_nombre = dtc_columna.ColumnName
                            If str_nombre <> "" Then

                                ' The column name is split on "|", and underscores become spaces.
                                ' Example: "Datos_Tecnicos|Voltaje" looks up section "Datos
                                ' Tecnicos" and attribute "Voltaje". Columns without "|" are
                                ' ignored.
                                str_nombres = dtc_columna.ToString.Split("|")
                                If str_nombres.Length > 1 Then
                                    Dim ldt_seccionAtributo As DataTable = samm_datos.cat_seccionAtributo.f_dttcat_seccionAtributos("seccionAtributo = '" + str_nombres(0).Replace("_", " ").Replace("'", "''") + "' ", _
                                                                                                    "orden", "id,seccionAtributo,orden", p_str_eid)
                                    If ldt_seccionAtributo.Rows.Count > 0 Then
                                        ' The attribute must belong to the equipment's catalog
                                        ' entry (id_catalogo.equipo). Otherwise the column is
                                        ' skipped for this row.
                                        Dim ldt_atributos As DataTable = samm_datos.cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos("cat_atributo_atributo = '" + str_nombres(1).Replace("_", " ").Replace("'", "''") + "' and [id_catalogo.equipo]= " & l_equipo.a_int_id_catalogo_equipo)
                                        If ldt_atributos.Rows.Count > 0 Then
                                            'ver si ya existe el atributo del equipo
                                            Dim ldt_equipo_atributos As DataTable = samm_datos.equ_equipoAtributo.f_dttequ_equipoAtributos("id_atributo = " & ldt_atributos.Rows(0).Item("id_atributo") & " and id_equipo ='" & l_equipo.a_int_id & "'")
                                            ' An existing attribute value for this equipment is
                                            ' updated. Otherwise a new one is inserted below.
                                            If ldt_equipo_atributos.Rows.Count > 0 Then
                                                'metodo para variar entidad
                                                Dim lequ_equipoAtributo As samm_datos.equ_equipoAtributo = New samm_datos.equ_equipoAtributo(ldt_equipo_atributos.Rows(0).Item("id"), f_int_usuarioActual)
                                                Dim lcat_atributo As samm_datos.cat_atributo = New samm_datos.cat_atributo(ldt_atributos.Rows(0).Item("id_atributo"), f_int_usuarioActual)
                                                ' For attribute types 4, 9 and 10 the cell text is
                                                ' matched against the attribute's option rows, and
                                                ' the option id is stored. If no option matches, the
                                                ' value is left unchanged. Other types store the
                                                ' text itself.
                                                If lcat_atributo.a_int_id_tipoAtributo = 4 Or lcat_atributo.a_int_id_tipoAtributo = 9 Or lcat_atributo.a_int_id_tipoAtributo = 10 Then
                                                    Dim ldt_opcionAtributo As DataTable = samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo = " & lcat_atributo.a_int_id & " and  opcionAtributo='" & ldr_archivoEXC.Item(str_nombre).ToString.Replace("'", "''") & "'", "id")
                                                    If ldt_opcionAtributo.Rows.Count > 0 Then
                                                        lequ_equipoAtributo.a_int_id_opcionAtributo = ldt_opcionAtributo.Rows(0).Item("id")
                                                    End If
                                                Else
                                                    lequ_equipoAtributo.a_str_equipoAtributo = ldr_archivoEXC.Item(str_nombre).ToString
                                                End If
                                                lequ_equipoAtributo.f_strActualizar()
                                            Else
                                                Dim lcat_atributo As New samm_datos.cat_atributo(ldt_atributos.Rows(0).Item("id_atributo"), f_int_usuarioActual)
                                                Dim lequ_equipoAtributo As New samm_datos.equ_equipoAtributo(f_int_usuarioActual)
                                                lequ_equipoAtributo.a_int_id_atributo = ldt_atributos.Rows(0).Item("id_atributo")
                                                lequ_equipoAtributo.a_int_id_equipo = l_equipo.a_int_id

                                                Dim l_cat_atributo As New samm_datos.cat_atributo(ldt_atributos.Rows(0).Item("id_atributo"), f_int_usuarioActual)
                                                If l_cat_atributo.a_int_id_tipoAtributo = 4 Or l_cat_atributo.a_int_id_tipoAtributo = 9 Or l_cat_atributo.a_int_id_tipoAtributo = 10 Then
                                                    Dim ldt_opcionAtributo As DataTable = samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo = " & l_cat_atributo.a_int_id & " and  opcionAtributo='" & ldr_archivoEXC.Item(str_nombre).ToString.Replace("'", "''") & "'", "id")
                                                    If ldt_opcionAtributo.Rows.Count > 0 Then
                                                        lequ_equipoAtributo.a_int_id_opcionAtributo = ldt_opcionAtributo.Rows(0).Item("id")
                                                    End If
                                                Else
                                                    lequ_equipoAtributo.a_str_equipoAtributo = ldr_archivoEXC.Item(str_nombre)
                                                End If
                                                ' New attribute rows are inserted with the licence
                                                ' and current company, as in other inserts.
                                                lequ_equipoAtributo.f_strInsertar(f_str_licencia(True), f_str_empresaActual)
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        Next

                    End If
                    ' Only rows with a message or id are logged, numbered by int_contador.
                    ' Example: "[3]: 42;equipo_codigo= A-7 " for a row updated as id 42.
                    If str_registrosActualizados <> "" Then
                        str_log += vbCrLf + "[" + CStr(int_contador) + "]: " + str_registrosActualizados
                        If str_campoNumero <> "" Then
                            str_log += (";" & str_campoBusqueda & "= " & ldr_archivoEXC.Item(str_campoNumero) & " " & str_observacionesDoc)
                        End If
                        int_contador += 1
                    End If
                Next
            Else
                ' When duplicates were found, the log holds only the repeated keys and no row was
                ' processed.
                str_log = str_registrosRepetidos
            End If
            ' The counts are placed before the per-row lines, so the first three lines of the log
            ' file always give inserted, updated and duplicate totals.
            str_log = CStr(int_registrosInsertados) + " registro(s) insertados" + vbCrLf + _
            CStr(int_registrosActualizados) + " registro(s) actualizados" + vbCrLf + _
            CStr(int_registrosDuplicados) + " registro(s) duplicados en Archivo (no se actualizaron)" + vbCrLf + str_log

            ' Writes the log to the file that hprLog links to. Path.GetFileName keeps the name
            ' part only. A non-empty return is shown as the error; otherwise a success message
            ' replaces it.
            txtLog.Text = f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/temp") & "/log" & System.IO.Path.GetFileName(Right(m_str_tabla, m_str_tabla.Length - 4)) & _
                                                    "_" & CStr(f_int_usuarioActual()) & ".txt", str_log)
            If txtLog.Text = "" Then
                txtLog.Text = res_mensajes.actualizacionSatisfactoria
            End If
            ' Runs only after at least one insert and no duplicate block. The consecutive is
            ' advanced from the last inserted row, then document history is written.
            If str_registrosRepetidos = "" AndAlso int_consecutivo > 0 Then
                s_actualizarConsecutivo(ldr_correspondencia)
                s_crearHistorico()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds a document state-history record for each imported row whose mapped values name an
    ''' existing active document and a state. It runs only when f_str_verificarPrefijo returns 1 for
    ''' the file.
    ''' </summary>
    Sub s_crearHistorico()
        If f_str_verificarPrefijo(m_dtt_archivo) = 1 Then
            Dim str_nombre As String = "", str_columna As String = "", str_valor As String = "", str_valorColumnaArchivo As String = "",
            str_prefijo As String = "", str_documentoNumero As String = ""
            ' Rebuilt from the grid, so it has the user's mappings but not the rows
            ' s_cargarInformacion appended for equipment.
            Dim ldt_correspondencia As DataTable = f_dtt_correspondencia()
            Dim int_doc_documentoEstadoTipoDocumento As Integer = 0,
            int_doc_documento As Integer = 0
            Dim l_doc_documentoEstadoTipoDocumento As New samm_datos.doc_documento_estadoTipoDocumento(f_int_usuarioActual)

            ' For each file row the mapping rows are walked in grid order. The prefix, state id
            ' and document are each captured as their columns are reached.
            For Each ldr_archivoEXC As DataRow In m_dtt_archivo.Rows
                For Each ldr_correspondencia As DataRow In ldt_correspondencia.Rows
                    str_columna = "[" & ldr_correspondencia.Item("columna") & "]"
                    str_valorColumnaArchivo = f_str_valorRegistro(ldr_correspondencia, ldr_archivoEXC, str_valor, samm_logica.enu_tipoConsulta.unicoValor)
                    If str_columna.ToLower.Contains("prefijo") Then
                        str_prefijo = str_valorColumnaArchivo
                    End If
                    If str_columna.ToLower.Contains("id_estadotipo") Then
                        ' The mapped value must convert to an integer; a value of 0 means no state
                        ' and prevents the insert.
                        int_doc_documentoEstadoTipoDocumento = CInt(str_valorColumnaArchivo)
                    End If
                    If str_columna.ToLower.Contains("documento_numero") Then
                        ' Finds the active document by the prefix captured so far and the document
                        ' number, with quotes escaped. If several match, the last one returned is
                        ' kept.
                        Dim ldt_documentos As DataTable = samm_datos.doc_documento.f_dttdoc_documentos("active = 1 and prefijo = '" + If(str_prefijo, "").Replace("'", "''") + "' and documento_numero = '" + If(str_valorColumnaArchivo, "").Replace("'", "''") + "'", _
                                                                                                        , "id,documento,documento_numero,prefijo", f_str_empresaActual)
                        For Each ldr_documento As DataRow In ldt_documentos.Rows
                            int_doc_documento = ldr_documento.Item("id")
                        Next
                    End If
                    ' Inserts as soon as both the document and the state are known, then clears
                    ' them and the prefix so the next record starts fresh.
                    If int_doc_documento > 0 And int_doc_documentoEstadoTipoDocumento > 0 Then
                        l_doc_documentoEstadoTipoDocumento.a_int_id_documento = int_doc_documento
                        l_doc_documentoEstadoTipoDocumento.a_int_id_estadoTipoDocumento = int_doc_documentoEstadoTipoDocumento
                        l_doc_documentoEstadoTipoDocumento.f_strInsertar(f_str_licencia(True), f_str_empresaActual)
                        int_doc_documento = 0
                        int_doc_documentoEstadoTipoDocumento = 0
                        str_prefijo = ""
                    End If

                Next
            Next
        End If

    End Sub
#End Region
#Region "Enumeraciones"
    ''' <summary>
    ''' Action chosen for each file row in s_cargarInformacion. nada means the row is only logged.
    ''' </summary>
    Private Enum enu_accion
        nada = 0
        insertar = 1
        actualizar = 2
    End Enum
#End Region
End Class
