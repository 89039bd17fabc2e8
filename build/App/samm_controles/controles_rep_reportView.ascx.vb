Imports Config = System.Configuration.ConfigurationManager
Imports samm_web.web
Imports capadatos.samm_datos
Imports reportes.samm_web
Imports reportes.samm_logica
Imports samm_logica
Imports samm_logica.Aplicacion
Imports System.Data
Imports System.IO
Imports System.Web
Imports System.Web.UI.WebControls
Imports Microsoft.Reporting.WebForms

Namespace samm_controles
Partial Class controles_rep_reportView
    Inherits System.Web.UI.UserControl
    Private m_dttV_datos As ArrayList
    Private m_bol_ejecutoSubReporte As Boolean = False
    ''' <summary>
    ''' Starts as "soportes.zip". s_comprimir replaces it with a unique name before
    ''' btn_exportarZIP_Click redirects to it. The redirect therefore depends on s_comprimir having
    ''' run earlier in the same request.
    ''' </summary>
    Private m_str_archivoZip As String = "soportes.zip"
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Makes the local report run in the current application domain, using the executing
        ' assembly's evidence. It then registers the assemblies whose code report expressions may
        ' call. This happens in Init so the setup is in place before Page_Load assigns a report
        ' path and data sources.
        rpvGrafica.LocalReport.ExecuteReportInCurrentAppDomain(Reflection.Assembly.GetExecutingAssembly.Evidence)
        'adicionar ensambaldos aqui
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("System.Web, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("controles, Version=0.0.0.0, Culture=neutral, PublicKeyToken=null")
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("samcore, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null")
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("zxing, Version=0.14.0.0, Culture=neutral, PublicKeyToken=4e88037ac681fe60")
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("System.Xml, Version=2.0.0.0,Culture=neutral,PublicKeyToken=b77a5c561934e089")
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("System.Drawing.Imaging, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
        ' Allows hyperlink actions inside the report to render. s_inicializarControles and both
        ' report builders set it again before rendering.
        rpvGrafica.LocalReport.EnableHyperlinks = True
    End Sub
    ''' <summary>
    ''' Loads every report visible under f_str_filtro, ordered by category and then report order,
    ''' with escategoria 0 on each row. For each category that owns at least one report, it appends
    ''' category rows through s_agregaCategoria. The result is one flat table of reports and
    ''' category nodes. s_crear_reportes_hermanos relies on this table to find a report's category
    ''' and sibling reports.
    ''' </summary>
    Private Function f_dtt_crearTablaReportes() As DataTable
        Dim l_dtt_reportes, l_dtt_categorias As DataTable
        l_dtt_reportes = rep_reporte_categoria.f_dttrep_reporte_categorias(f_str_filtro, "id_categoria asc,rep_reporte_orden asc", "id_categoria,rep_categoria_categoria,id_reporte as id,rep_reporte_reporte as reporte,rep_reporte_tieneGraficos as grafico,rep_reporte_esformato,0 as escategoria, rep_reporte_basica as basica", f_str_empresaActual("rep_reporte"))
        l_dtt_categorias = rep_categoria.f_dttrep_categorias("", "", "id,id_categoria,categoria", f_str_empresaActual("rep_categoria"))
        ' One view is reused with a changing RowFilter. Only categories that directly own reports
        ' start an insertion. A parent category with no reports of its own enters the table only
        ' through the recursion in s_agregaCategoria.
        Dim l_dttv_usuarioporCategoria As New DataView(l_dtt_reportes)
        Dim l_dtr_rowCategoria As DataRow
        For Each l_dtr_rowCategoria In l_dtt_categorias.Rows
            ' A report belongs to the category whose id equals the report's id_categoria.
            l_dttv_usuarioporCategoria.RowFilter = "id_categoria=" & l_dtr_rowCategoria("id")
            If l_dttv_usuarioporCategoria.Count > 0 Then
                s_agregaCategoria(l_dtt_categorias, l_dtt_reportes, l_dtr_rowCategoria("id"), l_dtr_rowCategoria("id_categoria"), l_dtr_rowCategoria("categoria"))
            End If
        Next
        Return l_dtt_reportes
    End Function
    ''' <summary>
    ''' Adds a category node unless one with the same id is already present, then recurses to its
    ''' parent so the whole chain up to a root exists. Example: category 7 has parent 3, and 3 has
    ''' parent 0. The first call adds id=7 with id_categoria=3. The second adds id=3 with
    ''' id_categoria=0, and recursion stops because 0 is not above 0. The existence check prevents
    ''' duplicate parents when sibling categories share one.
    ''' </summary>
    Private Sub s_agregaCategoria(ByVal p_dtt_categorias As DataTable, ByRef p_dtt_reportes As DataTable, ByVal p_int_id_categoria As Integer, ByVal p_int_id_categoriaPadre As Integer, ByVal p_str_nombreCategoria As String)
        ' Category nodes are told apart by escategoria<>0. A report and a category with the same
        ' numeric id therefore do not match each other.
        Dim l_dttv_usuarioporCategoria As New DataView(p_dtt_reportes, "escategoria<>0 and id=" & p_int_id_categoria, "", DataViewRowState.CurrentRows)
        If l_dttv_usuarioporCategoria.Count = 0 Then
            ' A category row uses the same shape as a report row. id holds the category's own id
            ' and id_categoria holds its parent. reporte is empty and the graphic and format flags
            ' are False.
            Dim l_dtr_nuevaCategoria As DataRow = p_dtt_reportes.NewRow
            l_dtr_nuevaCategoria("id_categoria") = p_int_id_categoriaPadre
            l_dtr_nuevaCategoria("escategoria") = 1
            l_dtr_nuevaCategoria("rep_categoria_categoria") = p_str_nombreCategoria
            l_dtr_nuevaCategoria("id") = p_int_id_categoria
            l_dtr_nuevaCategoria("reporte") = ""
            l_dtr_nuevaCategoria("grafico") = False
            l_dtr_nuevaCategoria("rep_reporte_esformato") = False
            p_dtt_reportes.Rows.Add(l_dtr_nuevaCategoria)
            p_dtt_reportes.AcceptChanges()
            ' A parent id of zero or less marks a root and ends the recursion. A parent id missing
            ' from the categories table also ends it, without error.
            If p_int_id_categoriaPadre > 0 Then
                Dim l_dttv_categoriaPadre As New DataView(p_dtt_categorias, "id=" & p_int_id_categoriaPadre, "", DataViewRowState.CurrentRows)
                If l_dttv_categoriaPadre.Count > 0 Then
                    s_agregaCategoria(p_dtt_categorias, p_dtt_reportes, l_dttv_categoriaPadre(0)("id"), l_dttv_categoriaPadre(0)("id_categoria"), l_dttv_categoriaPadre(0)("categoria"))
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the filter expression used to list reports. Role 1 sees every active report. Other
    ''' roles see only reports whose functionality is granted to their profile in
    ''' seg_perfil_funcionalidad. Query string "t" narrows the list to one report category, and
    ''' "key" narrows it by report kind.
    ''' </summary>
    Function f_str_filtro() As String
        Dim l_str_filtro As String
        l_str_filtro = "active=1 and id_reporte in (select id from rep_reporte where active=1 "
        ' CDbl raises an exception if the current role is not numeric. For role 1 the subquery is
        ' closed at once, with no functionality restriction.
        If CDbl(f_str_rolActual()) = 1 Then
            l_str_filtro &= ")"
        Else
            l_str_filtro &= "and id_funcionalidad in (select id_funcionalidad from seg_perfil_funcionalidad where active=1 and id_perfil=" & f_str_rolActual() & "))"
        End If
        If Request.QueryString("t") <> "" Then
            If Request.QueryString("t").Contains("doc_documento") And Request.QueryString("id") <> "" Then
                ' For documents, the category is the code of the document's subtype, looked up
                ' through the document given by "id". CInt raises an exception on a non-numeric
                ' id.
                l_str_filtro &= " and reporte_categoria='" & New doc_subtipoDocumento(New doc_documento(CInt(Request.QueryString("id")), -1).a_int_id_subtipoDocumento, -1).a_str_subtipoDocumento_codigo & "'"
            Else
                ' Any other "t" is used as the category value directly, with single quotes
                ' doubled.
                l_str_filtro &= " and reporte_categoria='" & Request.QueryString("t").Replace("'", "''") & "'"
            End If
        End If

        'Modificación V.1.2.1
        If Request.QueryString("key") <> "" Then 'se usa key para búsquedas genéricas y no tener que tocar la infraestructura de pasar url.
            ' A key containing all three letters r, f and i adds no clause at all. Otherwise each
            ' letter present adds one alternative inside a parenthesised group. Example: key="rf"
            ' appends " and (rep_reporte_esFormato=0 or rep_reporte_esFormato=1)". key="i" appends
            ' only the rep_indicador subquery.
            If Not (Request.QueryString("key").Contains("r") And Request.QueryString("key").Contains("f") And Request.QueryString("key").Contains("i")) Then
                l_str_filtro &= " and ("
                ' Records whether an alternative has already been written, so that later ones are
                ' prefixed with "or".
                Dim l_bol_sw As Boolean = False
                If Request.QueryString("key").Contains("r") Then
                    l_str_filtro &= IIf(l_bol_sw, "or ", "") & "rep_reporte_esFormato=0"
                    l_bol_sw = True
                End If
                If Request.QueryString("key").Contains("f") Then
                    l_str_filtro &= IIf(l_bol_sw, " or ", "") & "rep_reporte_esFormato=1"
                    l_bol_sw = True
                End If
                If Request.QueryString("key").Contains("i") Then
                    l_str_filtro &= IIf(l_bol_sw, " or ", "") & "id_reporte in (select id_reporte from rep_indicador where active=1)"
                    l_bol_sw = True
                End If
                l_str_filtro &= ")"
                'end modificación
            End If
        End If
        Return l_str_filtro
    End Function
    ''' <summary>
    ''' Runs the mass Excel export when exportarmasivoExcel=1. It then builds and shows the report
    ''' only on the first request, not a postback, with acep=1 and a numeric r. Otherwise the grid
    ''' is hidden, and the noreporte flag shows a message asking for the document subtype to be
    ''' configured.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A missing parameter converts to 0 under CDbl, so the export is skipped. A non-numeric
        ' value raises an exception.
        If CDbl(Request.QueryString("exportarmasivoExcel")) = 1 Then
            s_validarPermisosReportes()
            s_crear_reportes_hermanos(CInt(Request.QueryString("r")))
        End If
        ' Holds 1 or 0 rather than a Boolean. On the next check, 1 And True gives 1 (non-zero, so
        ' true) and 0 And anything gives 0. The And is not short-circuit, so IsNumeric is
        ' evaluated in every case.
        Dim l_bol_ejecutar As Integer
        If Not IsPostBack AndAlso CDbl(Request.QueryString("acep")) = 1 Then
            l_bol_ejecutar = 1
        Else
            l_bol_ejecutar = 0
        End If
        If l_bol_ejecutar And Request.QueryString("r") <> "" And IsNumeric(Request.QueryString("r")) Then
            ' The report and any export it triggers are produced first. The permission check then
            ' redirects if access is denied, and only after that are the export links, viewer size
            ' and data-source error text set.
            Dim l_obj_reporte As InfoReporteLocal = f_obj_crearReporte(Request.QueryString("r"))
            s_validarPermisosReportes()
            s_inicializarControles()
            lbl_mensaje.Text = l_obj_reporte.a_str_errorEjecucionOrigenes
            ' Visibility depends on the report type recorded in the returned object.
            s_mostrarOcultarControles(l_obj_reporte)
        Else
            grdGrafica.Visible = False
            If Request.QueryString("noreporte") <> "" Then
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "configurarSubtipoDocumento")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs report p_int_idReporte with the query-string filters and reads its first data table.
    ''' For each row with an idArchivo, it collects the files stored under
    ''' archivos\&lt;table&gt;\&lt;idArchivo&gt;\ in the application root. It also builds a parallel
    ''' list of names in which the idArchivo folder is replaced by the document's name. ZipUtil
    ''' receives both lists and writes a zip under plantillas/temp.
    ''' </summary>
    Private Sub s_comprimir(ByVal p_int_idReporte As Integer, ByVal p_str_tabla As String)
        Dim l_zipUtil As ZipUtil
        Dim l_seg_reporte As New rep_reporte(p_int_idReporte, f_int_usuarioActual)
        Dim l_obj_reporte As New InfoReporteLocal(l_seg_reporte, f_objV_filtros(l_seg_reporte))
        Dim l_dttV_datos() As DataTable = l_obj_reporte.f_dttV_dataSources(f_int_usuarioActual)
        l_zipUtil = New ZipUtil
        Dim l_str_archivosEnCarpeta As String = ""
        Dim l_str_archivosEnCarpetaRename As String = ""
        If l_dttV_datos.Length > 0 Then
            If l_dttV_datos(0).Columns.Contains("idArchivo") Then
                For Each l_dr As DataRow In l_dttV_datos(0).Rows
                    Dim l_str_ruta_relativa As String = ""
                    ' The folder for each row is built from the physical application root, the
                    ' table name and the row's idArchivo. Rows without a folder contribute
                    ' nothing.
                    Dim l_str_path As String = HttpContext.Current.Server.MapPath("~") & "\archivos\" & p_str_tabla & "\" & l_dr("idArchivo") & "\"
                    If Directory.Exists(l_str_path) Then
                        Dim l_str_archivosDirectorio() As String = Directory.GetFiles(l_str_path)
                        For l_int_i As Integer = 0 To l_str_archivosDirectorio.Length - 1
                            ' l_int_inicio points just past "<table>\" in the full path. l_int_fin
                            ' is the offset of the next backslash, that is, the end of the
                            ' idArchivo folder name. Example: for "...\doc_documento_ot\15\a.pdf",
                            ' inicio lands on "15\a.pdf" and fin is 2.
                            Dim l_int_inicio As Integer = l_str_archivosDirectorio(l_int_i).IndexOf(p_str_tabla & "\") + p_str_tabla.Length + 1
                            Dim l_str_archivoAuxiliar As String = l_str_archivosDirectorio(l_int_i).Substring(l_int_inicio).TrimStart
                            Dim l_int_fin As Integer = l_str_archivosDirectorio(l_int_i).Substring(l_int_inicio).TrimStart.IndexOf("\")

                            Dim l_str_valor As String = ""
                            If p_str_tabla.StartsWith("doc_") Then
                                ' For doc_ tables the replacement name is the "documento" field of
                                ' the doc_documento row whose id equals idArchivo. Rows(0)
                                ' requires that row to exist. For other tables the value stays
                                ' empty.
                                l_str_valor = f_dtt_datosXtabla("doc_documento", "id = " & l_dr("idArchivo"), "documento", f_str_empresaActual()).Rows(0)("documento")
                            End If
                            l_str_archivosEnCarpeta &= l_str_archivosDirectorio(l_int_i) & ","
                            ' Keeps the path up to the table folder, inserts the document name,
                            ' and appends everything from the backslash after the id folder.
                            ' Example: "...\doc_documento_ot\15\a.pdf" with documento "OT-1"
                            ' becomes "...\doc_documento_ot\OT-1\a.pdf". Both lists grow in the
                            ' same step, so entry i of each refers to the same file.
                            l_str_archivosEnCarpetaRename &= l_str_archivosDirectorio(l_int_i).Substring(0, l_int_inicio) & l_str_valor & l_str_archivosDirectorio(l_int_i).Substring(l_int_inicio + l_int_fin, l_str_archivosDirectorio(l_int_i).Length - (l_int_inicio + l_int_fin)) & ","
                        Next
                    End If

                Next
            End If
        End If
        ' Arrays with upper bound -1 are empty, so the zip is still created, with no files, when
        ' nothing was found.
        Dim l_archivos(-1) As String
        Dim l_archivosrename(-1) As String
        If l_str_archivosEnCarpeta <> "" Then
            ' Length - (Length - LastIndexOf(",")) equals LastIndexOf(","), so Remove cuts the
            ' trailing comma before splitting. Example: "a,b," has its last comma at 3, giving
            ' "a,b" and then {"a","b"}.
            l_archivos = Split(l_str_archivosEnCarpeta.Remove(l_str_archivosEnCarpeta.Length - (l_str_archivosEnCarpeta.Length - l_str_archivosEnCarpeta.LastIndexOf(","))), ",")
            l_archivosrename = Split(l_str_archivosEnCarpetaRename.Remove(l_str_archivosEnCarpetaRename.Length - (l_str_archivosEnCarpetaRename.Length - l_str_archivosEnCarpetaRename.LastIndexOf(","))), ",")
        End If
        ' The "N" GUID format gives 32 hex digits without dashes. Each request therefore writes
        ' its own file, and the name is kept for the redirect that follows.
        m_str_archivoZip = "soportes_" & System.Guid.NewGuid().ToString("N") & ".zip"
        l_zipUtil.Comprimir(l_archivos, HttpContext.Current.Server.MapPath("~/plantillas/temp/" & m_str_archivoZip), False, "archivos\", l_archivosrename)
    End Sub
    ''' <summary>
    ''' Checks permission for report r, zips the supporting files of its rows from the
    ''' doc_documento_ot folders, then sends the browser to the new zip. The relative path assumes
    ''' the page sits two folders below the application root.
    ''' </summary>
    Protected Sub btn_exportarZIP_Click(sender As Object, e As EventArgs) Handles btn_exportarZIP.Click
        s_validarPermisosReportes()
        s_comprimir(CInt(Request.QueryString("r")), "doc_documento_ot")
        Response.Redirect("../../plantillas/temp/" & m_str_archivoZip)
    End Sub

    ''' <summary>
    ''' Rebuilds the current query string with every value URL-encoded except id, which is forced to
    ''' -1. It then redirects to the indicator page, so the same report is requested for id -1.
    ''' </summary>
    Protected Sub btn_exportarEnBlanco_Click(sender As Object, e As EventArgs) Handles btn_exportarEnBlanco.Click
        Dim l_str_url As String = ""
        For Each l_str_key As String In Request.QueryString.AllKeys
            If l_str_key = "id" Then
                l_str_url &= "&" & l_str_key & "=-1"
            Else
                l_str_url &= "&" & l_str_key & "=" & HttpUtility.UrlEncode(Request.QueryString(l_str_key))
            End If
        Next
        Response.Redirect(getIndicadorPage() & "?" & l_str_url.Substring(1))
    End Sub
    ''' <summary>
    ''' Points the PDF and Excel export links at exportarReporte.aspx, carrying the full current
    ''' query string plus the export flag. It then sizes the viewer: full width, and a height equal
    ''' to the samm_altoPantalla preference minus a 130 px footer. Example: a preference of 900
    ''' gives 770 px. A preference of 130 or less leaves the height unchanged, and no preference
    ''' gives 1500 px. CInt raises an exception on a non-numeric preference.
    ''' </summary>
    Private Sub s_inicializarControles()

        btn_exportarPDF.NavigateUrl = "../../forms/rep/exportarReporte.aspx?" & f_str_parametrosURL() & "&exportPDF=1"
        btn_exportarExcel.NavigateUrl = "../../forms/rep/exportarReporte.aspx?" & f_str_parametrosURL() & "&exportExcel=1"
        rpvGrafica.Width = New Web.UI.WebControls.Unit(100, UnitType.Percentage)
        rpvGrafica.LocalReport.EnableHyperlinks = True
        Dim l_int_pie As Integer = 130
        If f_str_leerPreferencia("samm_altoPantalla") <> "" Then
            Dim l_int_totalResta As Integer = CInt(f_str_leerPreferencia("samm_altoPantalla")) - l_int_pie
            If l_int_totalResta > 0 Then
                rpvGrafica.Height = New Web.UI.WebControls.Unit(l_int_totalResta.ToString, UnitType.Pixel)
            End If
        Else
            rpvGrafica.Height = New Web.UI.WebControls.Unit(1500.ToString, UnitType.Pixel)
        End If

    End Sub
    ''' <summary>
    ''' Uses the text after the first "/" of the reportePredeterminado app setting. Example:
    ''' "rep/otra.aspx" gives "otra.aspx". Anything after a second "/" is dropped. The setting must
    ''' contain a "/" when present, or indexing fails. An empty or missing setting falls back to
    ''' rep_indicador.aspx.
    ''' </summary>
    Private Function getIndicadorPage() As String
        Dim l_str_return As String
        Dim l_str As String = Config.AppSettings("reportePredeterminado")
        If String.IsNullOrEmpty(l_str) Then
            l_str = "rep_indicador.aspx"
        Else
            l_str = l_str.Split("/"c)(1)
        End If
        l_str_return = l_str
        Return l_str_return
    End Function
    ''' <summary>
    ''' Role 1 and requests without r pass without a check. Otherwise r must parse as an integer,
    ''' and the current profile must hold the functionality linked to that report. If either fails,
    ''' Response.Redirect ends the response, so no code after the call runs.
    ''' </summary>
    Private Sub s_validarPermisosReportes()
        If Request.QueryString("r") <> "" And CDbl(f_str_rolActual()) <> 1 Then
            Dim l_int_idReporte As Integer
            ' OrElse skips the database query when r is not an integer, and that case redirects.
            If Not Integer.TryParse(Request.QueryString("r"), l_int_idReporte) OrElse seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_perfil=" & f_str_rolActual() & " and id_funcionalidad=(select id_funcionalidad from rep_reporte where id=" & l_int_idReporte & ")", "", "id", f_str_empresaActual("seg_perfil_funcionalidad")).Rows.Count = 0 Then
                Response.Redirect("../publica/actualizacion.htm")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the category of report p_int_idReporte in the combined table, takes that category's
    ''' name as a folder name, and exports every report row in the same category to Excel on the
    ''' server. Select(...)(0) raises an exception if the report is not visible to the user under
    ''' f_str_filtro, or if its category node is absent.
    ''' </summary>
    Private Sub s_crear_reportes_hermanos(ByVal p_int_idReporte As Integer)
        Dim l_str_carpeta_nombre As String
        Dim l_dtt_reportes As DataTable = f_dtt_crearTablaReportes()
        Dim l_obj_reportes As New ArrayList()
        ' The report row is matched with escategoria=0. Its id_categoria is then looked up among
        ' category nodes, where id holds the category id.
        Dim l_str_categoria_id As String = l_dtt_reportes.Select("id=" & p_int_idReporte & " and escategoria=0")(0)("id_categoria")
        l_str_carpeta_nombre = l_dtt_reportes.Select("id=" & l_str_categoria_id & " and escategoria=1")(0)("rep_categoria_categoria")
        For Each l_dtr_fila As DataRow In l_dtt_reportes.Select("id_categoria=" & l_str_categoria_id & " and escategoria=0")
            s_validarPermisosReportes()
            l_obj_reportes.Add(l_dtr_fila("id"))
            f_obj_crearReportesHermanos(l_dtr_fila("id"), l_str_carpeta_nombre)
        Next
    End Sub
    ''' <summary>
    ''' Builds one report from its default filter values instead of the query string. For the RDLC
    ''' code it runs the data sources and, unless exportExcel is present, writes the first table,
    ''' with resource column names, to a server Excel file in the category folder. Other reports go
    ''' through the viewer. After data sources and session variables are set, an error-free report
    ''' is rendered and exported to PDF when exportPDF=1. Otherwise, if exportExcel is absent, it
    ''' goes to server-side Excel.
    ''' </summary>
    Private Sub f_obj_crearReportesHermanos(ByVal p_int_idReporte As Integer, Optional p_str_carpeta_nombre As String = Nothing)
        Dim l_seg_reporte As New rep_reporte(p_int_idReporte, f_int_usuarioActual)
        Dim l_dtt_filtro As DataTable = f_dtt_filtroDefecto(p_int_idReporte)
        Dim l_obj_reporte As New InfoReporteLocal(l_seg_reporte, f_objV_filtroDefecto(l_seg_reporte, l_dtt_filtro))

        '<-----------Inicializar reporte------------------------------->
        If l_seg_reporte.a_str_reporte_codigo = enu_tipoReporte.RDLC.ToString Then
            Dim l_dttV_datos() As DataTable = l_obj_reporte.f_dttV_dataSources(f_int_usuarioActual)
            If l_obj_reporte.a_str_errorEjecucionOrigenes = "" And l_dttV_datos.Length > 0 Then
                If Request.QueryString("exportExcel") = Nothing Then
                    s_exportarExcelservidor(f_dtt_columnasConTextoRecurso(l_dttV_datos(0)), l_obj_reporte.a_str_nombreReporte, p_str_carpeta_nombre, Nothing)
                End If
            End If
        Else
            l_obj_reporte.a_str_plantillaIndicador = Request.QueryString("p")
            l_obj_reporte.a_str_topIndicador = Request.QueryString("top")
            l_obj_reporte.a_str_pathFisico = Server.MapPath("~/")
            rpvGrafica.LocalReport.DisplayName = l_obj_reporte.a_str_nombreReporte
            rpvGrafica.LocalReport.EnableExternalImages = True
            rpvGrafica.LocalReport.EnableHyperlinks = True
            ' The viewer is reused for every sibling in the loop. Clearing first stops earlier
            ' reports' data sources from piling up.
            rpvGrafica.LocalReport.DataSources.Clear()
            s_asignarDatasources(l_obj_reporte, rpvGrafica.LocalReport, Nothing)
            rpvGrafica.LocalReport.Refresh()

            'se controla la existencia de una variable de sesion  para la descripción de la cotizacion comercial
            If Request.QueryString("t") = "doc_documento_cotizacion" And IsNumeric(Request.QueryString("id")) Then
                s_establecerVariablesSesion(l_obj_reporte, New doc_documento_cotizacion(Request.QueryString("id"), -1))
            Else
                s_establecerVariablesSesion(l_obj_reporte, Nothing)
            End If
            If l_obj_reporte.a_str_errorEjecucionOrigenes = "" Then
                rpvGrafica.LocalReport.ReportPath = l_obj_reporte.a_str_pathRdl
                rpvGrafica.LocalReport.Refresh()
                ' A string compared with 1 is converted to a number. A missing parameter counts as
                ' 0 and fails the test, while a non-numeric value raises an exception.
                If Request.QueryString("exportPDF") = 1 Then
                    s_exportarReportePDF(rpvGrafica.LocalReport, Request.QueryString("guardarPDF"))
                ElseIf Request.QueryString("exportExcel") = Nothing Then
                    s_exportarReportesExcelaServidor(rpvGrafica.LocalReport, Request.QueryString("guardarExcel"), p_str_carpeta_nombre)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the parameter fields of a report and adds tipo, label and valor_2 columns. For each
    ''' row it fills a resource label, a short type code, and default values. Date and datetime
    ''' fields get a range from the numeric "filtro" setting when acep is absent. When acep is
    ''' present, the range is read from the query-string keys "&lt;campo&gt;" and "&lt;campo&gt;_b".
    ''' </summary>
    Private Function f_dtt_filtroDefecto(ByVal p_int_idReporte As Integer) As DataTable
        Dim l_dtt_filtros As DataTable
        l_dtt_filtros = rep_campoReporte.f_dttrep_campoReportes("esParametro=1 and id_reporte=" & p_int_idReporte, "", _
                   "id,campoReporte as campo,id_tipocamporeporte as id_tipo,rep_reporte_reporte,valorDefecto as valor,tabla,campoReporte_codigo as filtro", _
                   f_str_empresaActual("rep_reporte"))

        l_dtt_filtros.Columns.Add("tipo")
        l_dtt_filtros.Columns.Add("label")
        l_dtt_filtros.Columns.Add("valor_2")

        For Each l_dr As DataRow In l_dtt_filtros.Rows
            If l_dr("tabla") = "seg_usuario" Then
                ' Resource keys replace dots with underscores. seg_usuario fields use "nombre".
                ' Fields named id use the table name without its four-character prefix, so
                ' "ter_tercero" gives "tercero". All other fields use their own lower-cased name.
                l_dr("label") = f_str_textoRecurso("nombre", l_dr("tabla").ToString.Replace(".", "_"), False)
            ElseIf l_dr("campo") = "id" Then
                l_dr("label") = f_str_textoRecurso(l_dr("tabla").ToString.Replace(".", "_").Substring(4), l_dr("tabla").ToString.Replace(".", "_"), False)
            Else
                l_dr("label") = f_str_textoRecurso(l_dr("campo").ToString.ToLower.Replace(".", "_"), l_dr("tabla").ToString.Replace(".", "_"), False)
            End If
            If l_dr("id_tipo") = enu_tipoCampoReporte.Texto Then
                l_dr("tipo") = "texto"
            ElseIf l_dr("id_tipo") = enu_tipoCampoReporte.TextoMultilinea Then
                l_dr("tipo") = "mul"
                l_dr("tabla") = l_dr("tabla")
            ElseIf l_dr("id_tipo") = enu_tipoCampoReporte.FechaHora Then
                l_dr("tipo") = "fh"
                If Request.QueryString("acep") = "" Then
                    If IsNumeric(l_dr("filtro")) Then
                        ' filtro is a day offset from now. Example: filtro=7 gives valor=now and
                        ' valor_2=now+7 days. filtro=-30 gives valor=now-30 days and valor_2=now.
                        ' filtro=0 falls to the else branch and sets both to now.
                        If l_dr("filtro") > 0 Then 'El filtro en el maestro de reportes en el campo "Filtro" se usa para colocar +0 para que se ponga la fecha actual y luego si se usa para sumarle días a la fecha actual.
                            l_dr("valor") = Format(Now, "dd/MM/yyyy HH:mm")
                            l_dr("valor_2") = Format(Now.AddDays(l_dr("filtro")), "dd/MM/yyyy HH:mm")
                        Else
                            l_dr("valor") = Format(Now.AddDays(l_dr("filtro")), "dd/MM/yyyy HH:mm")
                            l_dr("valor_2") = Format(Now, "dd/MM/yyyy HH:mm")
                        End If
                    End If
                Else
                    ' CDate needs both keys to hold dates. The text is then reformatted to
                    ' day/month/year with hours and minutes.
                    l_dr("valor") = Format(CDate(Request.QueryString.Item(l_dr("campo"))), "dd/MM/yyyy HH:mm")
                    l_dr("valor_2") = Format(CDate(Request.QueryString.Item(l_dr("campo") & "_b")), "dd/MM/yyyy HH:mm")
                End If

            ElseIf l_dr("id_tipo") = enu_tipoCampoReporte.Numero Then
                l_dr("tipo") = "numero"
            ElseIf l_dr("id_tipo") = enu_tipoCampoReporte.Fecha Then
                l_dr("tipo") = "fecha"
                If Request.QueryString("acep") = "" Then
                    If IsNumeric(l_dr("filtro")) Then 'El filtro en el maestro de reportes en el campo "Filtro" se usa para colocar +0 para que se ponga la fecha actual y luego si se usa para sumarle días a la fecha actual.
                        If l_dr("filtro") > 0 Then
                            l_dr("valor") = Format(Now, "dd/MM/yyyy")
                            l_dr("valor_2") = Format(Now.AddDays(l_dr("filtro")), "dd/MM/yyyy")
                        Else
                            l_dr("valor") = Format(Now.AddDays(l_dr("filtro")), "dd/MM/yyyy")
                            l_dr("valor_2") = Format(Now, "dd/MM/yyyy")
                        End If
                    End If
                Else
                    l_dr("valor") = Format(CDate(Request.QueryString.Item(l_dr("campo"))), "dd/MM/yyyy")
                    l_dr("valor_2") = Format(CDate(Request.QueryString.Item(l_dr("campo") & "_b")), "dd/MM/yyyy")
                End If
            ElseIf l_dr("id_tipo") = enu_tipoCampoReporte.Lista Then
                l_dr("tipo") = "lista"
                l_dr("tabla") = l_dr("tabla")
            ElseIf l_dr("id_tipo") = enu_tipoCampoReporte.Booleano Then
                l_dr("tipo") = "bit"
            End If
            ' Any field still without a value takes it from the query-string key named after the
            ' field. Date-only fields are excluded, so they keep only the range set above.
            If l_dr("valor").ToString = "" AndAlso l_dr("id_tipo") <> enu_tipoCampoReporte.Fecha Then
                l_dr("valor") = Request.QueryString.Item(l_dr("campo"))
            End If

        Next
        Return l_dtt_filtros
    End Function
    ''' <summary>
    ''' Builds the report shown on the page from the query-string filters. The RDLC code binds its
    ''' first data table to the grid and, with exportExcel=1, exports the grid with resource column
    ''' names. Other reports use the viewer and can be exported to PDF or Excel. The returned object
    ''' carries the data-source error text and the report type that Page_Load reads next.
    ''' </summary>
    Private Function f_obj_crearReporte(ByVal p_int_idReporte As Integer) As InfoReporteLocal

        Dim l_seg_reporte As New rep_reporte(p_int_idReporte, f_int_usuarioActual)
        Dim l_obj_reporte As New InfoReporteLocal(l_seg_reporte, f_objV_filtros(l_seg_reporte))
        If l_seg_reporte.a_str_reporte_codigo = enu_tipoReporte.RDLC.ToString Then
            Dim l_dttV_datos() As DataTable = l_obj_reporte.f_dttV_dataSources(f_int_usuarioActual)
            If l_obj_reporte.a_str_errorEjecucionOrigenes = "" And l_dttV_datos.Length > 0 Then
                grdGrafica.s_enlazar(l_dttV_datos(0), False)
                If Request.QueryString("exportExcel") = 1 Then
                    s_exportarExcel(f_dtt_columnasConTextoRecurso(grdGrafica.f_dtt_tabla), l_obj_reporte.a_str_nombreReporte, Request.QueryString("guardarExcel"))
                End If
            End If
        Else
            l_obj_reporte.a_str_plantillaIndicador = Request.QueryString("p")
            l_obj_reporte.a_str_topIndicador = Request.QueryString("top")
            l_obj_reporte.a_str_pathFisico = Server.MapPath("~/")
            Dim l_str_nombreReporte As String = l_obj_reporte.a_str_nombreReporte
            ' For technical reports the display name, which is also the export file name, comes
            ' from the _nombreReporteTecnico procedure. TryParse keeps only an integer id. A
            ' non-integer id leaves the argument empty, and the report's own name is kept when no
            ' row returns.
            If Request.QueryString("t") = "ort_reporteTecnico" Then
                Dim l_str_idTecnico As String = ""
                Dim l_int_idTecnico As Integer
                If Integer.TryParse(Request.QueryString("id"), l_int_idTecnico) Then l_str_idTecnico = l_int_idTecnico.ToString
                Dim l_dtt_datos As DataTable = tablas.f_dtt_ejecutarcomando("exec _nombreReporteTecnico " & l_str_idTecnico & "")
                If l_dtt_datos.Rows.Count > 0 Then
                    l_str_nombreReporte = l_dtt_datos.Rows(0)("nombreArchivo")
                End If
            End If
            rpvGrafica.LocalReport.DisplayName = l_str_nombreReporte
            rpvGrafica.LocalReport.EnableExternalImages = True
            rpvGrafica.LocalReport.EnableHyperlinks = True
            s_asignarDatasources(l_obj_reporte, rpvGrafica.LocalReport, Nothing)
            'se controla la existencia de una variable de sesion  para la descripción de la cotizacion comercial
            If Request.QueryString("t") = "doc_documento_cotizacion" And IsNumeric(Request.QueryString("id")) Then
                s_establecerVariablesSesion(l_obj_reporte, New doc_documento_cotizacion(Request.QueryString("id"), -1))
            Else
                s_establecerVariablesSesion(l_obj_reporte, Nothing)
            End If
            If l_obj_reporte.a_str_errorEjecucionOrigenes = "" Then
                rpvGrafica.LocalReport.ReportPath = l_obj_reporte.a_str_pathRdl
                rpvGrafica.LocalReport.Refresh()
                If Request.QueryString("exportPDF") = 1 Then
                    s_exportarReportePDF(rpvGrafica.LocalReport, Request.QueryString("guardarPDF"))
                ElseIf Request.QueryString("exportExcel") = 1 Then
                    s_exportarReporteExcel(rpvGrafica.LocalReport, Request.QueryString("guardarExcel"))
                End If
            End If
        End If
        Return l_obj_reporte
    End Function
    ''' <summary>
    ''' Switches the visible controls on report type. Indicators show the viewer, PDF export and a
    ''' link that opens rep_indicador with r set to the indicator id. RDLC shows the grid, hidden
    ''' during an Excel export, plus Excel export. Every other type shows the viewer with PDF and
    ''' ZIP export, and blank export only for R_informeVacio. Excel export for indicators and the
    ''' last group depends on RFI's permission check for the role and "t".
    ''' </summary>
    Private Sub s_mostrarOcultarControles(ByVal p_obj_infoReporte As InfoReporteLocal)
        If p_obj_infoReporte.a_enu_tipoReporte = enu_tipoReporte.R_indicador Then
            grdGrafica.Visible = False
            rpvGrafica.Visible = True
            btn_exportarPDF.Visible = True
            btn_exportarExcel.Visible = RFI.f_bol_permisoExportarExcel(f_str_rolActual(), Request.QueryString("t"), f_str_empresaActual("gui_funcionalidad"))
            lnk_textoIndicador.Visible = True
            lnk_textoIndicador.OnClientClick = "javascript:popup_ventanaNuevo(""rep_indicador"",""" & "" & """ ,""" & "" & """ ,""" & "" & """ ,""" & "&r=" & p_obj_infoReporte.a_int_idIndicador & """);return false;"
        ElseIf p_obj_infoReporte.a_enu_tipoReporte = enu_tipoReporte.RDLC Then
            btn_exportarExcel.Visible = True
            If Request.QueryString("exportExcel") = 1 Then
                grdGrafica.Visible = False
            Else
                grdGrafica.Visible = True
            End If
            rpvGrafica.Visible = False
        Else
            grdGrafica.Visible = False
            rpvGrafica.Visible = True
            btn_exportarPDF.Visible = True
            btn_exportarZIP.Visible = True
            btn_exportarEnBlanco.Visible = p_obj_infoReporte.a_enu_tipoReporte = enu_tipoReporte.R_informeVacio
            btn_exportarExcel.Visible = RFI.f_bol_permisoExportarExcel(f_str_rolActual(), Request.QueryString("t"), f_str_empresaActual("gui_funcionalidad"))
        End If
    End Sub
    ''' <summary>
    ''' Turns the default-value table from f_dtt_filtroDefecto into filter objects. Each row with a
    ''' non-empty valor becomes one filter for its field id. A field named fecha_fh becomes two
    ''' filters, fecha_fh from valor and fecha_fh_b from valor_2, forming a range. Client or
    ''' supplier users linked to a third party then get the same extra third-party filters as in
    ''' f_objV_filtros. l_bol_ignorarFiltroTercero is never set here, so those filters are always
    ''' added for such users.
    ''' </summary>
    Private Function f_objV_filtroDefecto(ByVal p_obj_reporte As rep_reporte, ByVal p_dtt_filtro_defecto As DataTable) As ArrayList
        Dim l_tercero As Integer = Perfil.f_int_terceroAutenticado(f_int_usuarioActual, f_str_empresaActual)
        Dim l_esCliente As Boolean = Perfil.f_bool_esCliente(f_str_rolActual, f_str_empresaUsuario)
        Dim l_esProveedor As Boolean = Perfil.f_bool_esProveedor(f_str_rolActual, f_str_empresaUsuario)
        Dim l_obj_filtros As New ArrayList
        Dim l_dtt_camposReporte As DataTable = rep_campoReporte.f_dttrep_campoReportes("id_reporte=" & p_obj_reporte.a_int_id, "id", "id,campoReporte", f_str_empresaActual)
        Dim l_dtv_camposReporte As New DataView(p_dtt_filtro_defecto)
        Dim l_bol_ignorarFiltroTercero As Boolean = False
        Dim l_obj_campoFiltro As New rep_campoReporte(0)
        For Each l_str_campos_filtros_defecto As DataRow In p_dtt_filtro_defecto.Rows
            Dim l_str_campo As String = l_str_campos_filtros_defecto.Item("campo").ToString()
            Dim l_str_valor As String = l_str_campos_filtros_defecto.Item("valor").ToString()
            l_obj_campoFiltro = Nothing
            If String.IsNullOrEmpty(l_str_valor) = False Then
                If l_str_campo.Equals("fecha_fh") Then
                    l_obj_campoFiltro = New rep_campoReporte(0)
                    l_obj_campoFiltro = New rep_campoReporte(CInt(l_str_campos_filtros_defecto("id")), f_int_usuarioActual, l_str_campos_filtros_defecto("valor").ToString)
                    l_obj_campoFiltro.a_str_campoReporte = l_str_campo
                    l_obj_filtros.Add(l_obj_campoFiltro)
                    'adiciona 2 valores fecha_fh_b
                    l_obj_campoFiltro = New rep_campoReporte(0)
                    l_obj_campoFiltro = New rep_campoReporte(CInt(l_str_campos_filtros_defecto("id")), f_int_usuarioActual, l_str_campos_filtros_defecto("valor_2").ToString)
                    l_obj_campoFiltro.a_str_campoReporte = l_str_campo + "_b"
                    l_obj_filtros.Add(l_obj_campoFiltro)
                Else
                    l_obj_campoFiltro = New rep_campoReporte(0)
                    l_obj_campoFiltro = New rep_campoReporte(CInt(l_str_campos_filtros_defecto("id")), f_int_usuarioActual, l_str_campos_filtros_defecto("valor").ToString)
                    l_obj_campoFiltro.a_str_campoReporte = l_str_campo
                    l_obj_filtros.Add(l_obj_campoFiltro)
                End If
            End If
        Next
        ' A user who is both client and supplier is treated as a client, because the supplier
        ' branch is an ElseIf.
        If l_esCliente Then
            If l_tercero > 0 And l_bol_ignorarFiltroTercero = False Then
                l_obj_campoFiltro = New rep_campoReporte(0)
                l_obj_campoFiltro.a_str_campoReporte = "tercero"
                l_obj_campoFiltro.a_str_tabla = "ter_tercero"
                l_obj_campoFiltro.setA_str_valor(l_tercero)
                l_obj_campoFiltro.a_bol_esParametro = True
                l_obj_campoFiltro.a_int_id_reporte = p_obj_reporte.a_int_id
                l_obj_campoFiltro.a_int_id_tipoCampoReporte = 2
                l_obj_filtros.Add(l_obj_campoFiltro)

                l_obj_campoFiltro = New rep_campoReporte(0)
                l_obj_campoFiltro.a_str_campoReporte = "esCliente"
                l_obj_campoFiltro.a_str_tabla = "ter_tercero"
                ' Client users get esCliente=1, while supplier users get esProveedor=0 in the
                ' branch below.
                l_obj_campoFiltro.setA_str_valor(1)
                l_obj_campoFiltro.a_bol_esParametro = True
                l_obj_campoFiltro.a_int_id_reporte = p_obj_reporte.a_int_id
                l_obj_campoFiltro.a_int_id_tipoCampoReporte = 5
                l_obj_filtros.Add(l_obj_campoFiltro)
            End If
        ElseIf l_esProveedor Then
            If l_tercero > 0 And l_bol_ignorarFiltroTercero = False Then
                l_obj_campoFiltro = New rep_campoReporte(0)
                l_obj_campoFiltro.a_str_campoReporte = "proveedor"
                l_obj_campoFiltro.a_str_tabla = "ter_tercero"
                l_obj_campoFiltro.setA_str_valor(l_tercero)
                l_obj_campoFiltro.a_bol_esParametro = True
                l_obj_campoFiltro.a_int_id_reporte = p_obj_reporte.a_int_id
                l_obj_campoFiltro.a_int_id_tipoCampoReporte = 2
                l_obj_filtros.Add(l_obj_campoFiltro)

                l_obj_campoFiltro = New rep_campoReporte(0)
                l_obj_campoFiltro.a_str_campoReporte = "esProveedor"
                l_obj_campoFiltro.a_str_tabla = "ter_tercero"
                l_obj_campoFiltro.setA_str_valor(0) 'por defecto se consulta al proveedor, pero no al cliente
                l_obj_campoFiltro.a_bol_esParametro = True
                l_obj_campoFiltro.a_int_id_reporte = p_obj_reporte.a_int_id
                l_obj_campoFiltro.a_int_id_tipoCampoReporte = 5
                l_obj_filtros.Add(l_obj_campoFiltro)
            End If
        End If
        Return l_obj_filtros
    End Function
    ''' <summary>
    ''' Turns each query-string key into a filter. The keys t, top, r, p, key, acep, exportPDF and
    ''' exportExcel are control values and are skipped. Other keys that match no field of the report
    ''' produce no filter.
    ''' </summary>
    Private Function f_objV_filtros(ByVal p_obj_reporte As rep_reporte) As ArrayList
        Dim l_tercero As Integer = Perfil.f_int_terceroAutenticado(f_int_usuarioActual, f_str_empresaActual)
        Dim l_esCliente As Boolean = Perfil.f_bool_esCliente(f_str_rolActual, f_str_empresaUsuario)
        Dim l_esProveedor As Boolean = Perfil.f_bool_esProveedor(f_str_rolActual, f_str_empresaUsuario)
        Dim l_obj_filtros As New ArrayList
        Dim l_dtt_camposReporte As DataTable = rep_campoReporte.f_dttrep_campoReportes("id_reporte=" & p_obj_reporte.a_int_id, "id", "id,campoReporte", f_str_empresaActual)
        Dim l_dtv_camposReporte As New DataView(l_dtt_camposReporte)
        Dim l_bol_ignorarFiltroTercero As Boolean = False
        Dim l_obj_campoFiltro As New rep_campoReporte(0)
        For Each l_str_campos_querystring As String In Request.QueryString.AllKeys
            l_obj_campoFiltro = Nothing
            'se valida para que el campo que no sea igual al query string del top yk 't'(orden).
            If l_str_campos_querystring <> "t" And l_str_campos_querystring <> "top" And l_str_campos_querystring <> "r" And l_str_campos_querystring <> "p" And l_str_campos_querystring <> "key" And l_str_campos_querystring <> "acep" And l_str_campos_querystring <> "exportPDF" And l_str_campos_querystring <> "exportExcel" Then
                ' "id" always yields a filter named id with its value, even when the report has no
                ' field called id. In that case an empty rep_campoReporte(0) is used. For client
                ' or supplier users an id on ter_tercero is replaced by their own third-party id,
                ' but the extra third-party filters are still appended.
                If l_str_campos_querystring = "id" Then
                    l_dtv_camposReporte.RowFilter = "campoReporte='" & l_str_campos_querystring & "'"
                    If l_dtv_camposReporte.ToTable.Rows.Count > 0 Then
                        l_obj_campoFiltro = New rep_campoReporte(l_dtv_camposReporte.ToTable.Rows(0)("id"), f_int_usuarioActual, Request.QueryString(l_str_campos_querystring))
                    Else
                        l_obj_campoFiltro = New rep_campoReporte(0)
                    End If
                    l_obj_campoFiltro.a_str_campoReporte = "id"
                    l_obj_campoFiltro.a_int_id_tipoCampoReporte = 2
                    l_obj_campoFiltro.setA_str_valor(Request.QueryString(l_str_campos_querystring))
                    If l_esCliente Or l_esProveedor Then
                        If l_obj_campoFiltro.a_str_tabla = "ter_tercero" And l_tercero > 0 Then
                            l_obj_campoFiltro.setA_str_valor(l_tercero)
                        End If
                    End If
                ElseIf l_str_campos_querystring.EndsWith("_b") Then
                    l_dtv_camposReporte.RowFilter = "campoReporte='" & l_str_campos_querystring.Substring(0, l_str_campos_querystring.Length - 2) & "'"
                    If l_dtv_camposReporte.ToTable.Rows.Count > 0 Then
                        If IsDate(Request.QueryString(l_str_campos_querystring)) Then
                            Dim l_dt_fecha As Date = CDate(Request.QueryString(l_str_campos_querystring))
                            l_obj_campoFiltro = New rep_campoReporte(l_dtv_camposReporte.ToTable.Rows(0)("id"), f_int_usuarioActual, l_dt_fecha.AddDays(1))
                            l_obj_campoFiltro.a_str_campoReporte = l_str_campos_querystring
                        Else
                            l_obj_campoFiltro = New rep_campoReporte(l_dtv_camposReporte.ToTable.Rows(0)("id"), f_int_usuarioActual, Request.QueryString(l_str_campos_querystring))
                            l_obj_campoFiltro.a_str_campoReporte = l_str_campos_querystring
                        End If
                    End If
                Else

                    l_dtv_camposReporte.RowFilter = "campoReporte='" & l_str_campos_querystring & "'"
                    If l_dtv_camposReporte.ToTable.Rows.Count > 0 Then
                        l_obj_campoFiltro = New rep_campoReporte(l_dtv_camposReporte.ToTable.Rows(0)("id"), f_int_usuarioActual, Request.QueryString(l_str_campos_querystring))
                        If l_esCliente Or l_esProveedor Then
                            ' For client or supplier users, a filter on ter_tercero is forced to
                            ' their own third-party id. The flag then stops the separate tercero
                            ' or proveedor filter from being appended below.
                            If l_obj_campoFiltro.a_str_tabla = "ter_tercero" And l_tercero > 0 Then
                                l_obj_campoFiltro.setA_str_valor(l_tercero)
                                l_bol_ignorarFiltroTercero = True
                            End If
                        End If
                    End If
                End If
                If l_obj_campoFiltro Is Nothing = False Then
                    l_obj_filtros.Add(l_obj_campoFiltro)
                End If
            End If
        Next
        If l_esCliente Then
            If l_tercero > 0 And l_bol_ignorarFiltroTercero = False Then
                l_obj_campoFiltro = New rep_campoReporte(0)
                l_obj_campoFiltro.a_str_campoReporte = "tercero"
                l_obj_campoFiltro.a_str_tabla = "ter_tercero"
                l_obj_campoFiltro.setA_str_valor(l_tercero)
                l_obj_campoFiltro.a_bol_esParametro = True
                l_obj_campoFiltro.a_int_id_reporte = p_obj_reporte.a_int_id
                l_obj_campoFiltro.a_int_id_tipoCampoReporte = 2
                l_obj_filtros.Add(l_obj_campoFiltro)

                l_obj_campoFiltro = New rep_campoReporte(0)
                l_obj_campoFiltro.a_str_campoReporte = "esCliente"
                l_obj_campoFiltro.a_str_tabla = "ter_tercero"
                l_obj_campoFiltro.setA_str_valor(1)
                l_obj_campoFiltro.a_bol_esParametro = True
                l_obj_campoFiltro.a_int_id_reporte = p_obj_reporte.a_int_id
                l_obj_campoFiltro.a_int_id_tipoCampoReporte = 5
                l_obj_filtros.Add(l_obj_campoFiltro)
            End If
        ElseIf l_esProveedor Then
            If l_tercero > 0 And l_bol_ignorarFiltroTercero = False Then
                l_obj_campoFiltro = New rep_campoReporte(0)
                l_obj_campoFiltro.a_str_campoReporte = "proveedor"
                l_obj_campoFiltro.a_str_tabla = "ter_tercero"
                l_obj_campoFiltro.setA_str_valor(l_tercero)
                l_obj_campoFiltro.a_bol_esParametro = True
                l_obj_campoFiltro.a_int_id_reporte = p_obj_reporte.a_int_id
                l_obj_campoFiltro.a_int_id_tipoCampoReporte = 2
                l_obj_filtros.Add(l_obj_campoFiltro)

                l_obj_campoFiltro = New rep_campoReporte(0)
                l_obj_campoFiltro.a_str_campoReporte = "esProveedor"
                l_obj_campoFiltro.a_str_tabla = "ter_tercero"
                l_obj_campoFiltro.setA_str_valor(0) 'por defecto se consulta al proveedor, pero no al cliente
                l_obj_campoFiltro.a_bol_esParametro = True
                l_obj_campoFiltro.a_int_id_reporte = p_obj_reporte.a_int_id
                l_obj_campoFiltro.a_int_id_tipoCampoReporte = 5
                l_obj_filtros.Add(l_obj_campoFiltro)
            End If
        End If
        Return l_obj_filtros
    End Function
    ''' <summary>
    ''' Joins every query-string key with its URL-encoded value using "&amp;" and drops the leading
    ''' "&amp;". Example: a=1 and b="x y" give "a=1&amp;b=x+y". Keys are not encoded, and no keys
    ''' give an empty string.
    ''' </summary>
    Private Function f_str_parametrosURL() As String
        Dim l_str_filtros As String = ""

        For Each l_str_campos_querystring As String In Request.QueryString.AllKeys
            l_str_filtros &= "&" & l_str_campos_querystring & "=" & HttpUtility.UrlEncode(Request.QueryString(l_str_campos_querystring))
        Next
        If l_str_filtros = "" Then
            Return ""
        Else
            Return l_str_filtros.Substring(1)
        End If

    End Function
    ''' <summary>
    ''' Renames every column of the given table in place to its res_campoGrilla resource text, with
    ''' any "campoGrilla." prefix removed, and returns the same table. Two columns that map to the
    ''' same text raise a duplicate-name exception.
    ''' </summary>
    Private Function f_dtt_columnasConTextoRecurso(ByRef p_dtt As DataTable) As DataTable
        Dim l_str_label As String
        For l_int_columna As Integer = 0 To p_dtt.Columns.Count - 1
            l_str_label = f_str_textoDesdeArchivoRecurso("res_campoGrilla", p_dtt.Columns(l_int_columna).ColumnName).Replace("campoGrilla.", "")
            p_dtt.Columns(l_int_columna).ColumnName = l_str_label
        Next
        Return p_dtt
    End Function

    ''' <summary>
    ''' After the page has rendered, this looks at each viewer data source whose table has an
    ''' imgenURL column. It takes the distinct URLs and passes the last "/" segment of each to
    ''' s_eliminarFirma. Example: "a/b/f1.png" passes "f1.png". Each file name is handled once, and
    ''' every data source value must be a DataTable for the cast to succeed.
    ''' </summary>
    Protected Sub Page_Unload(sender As Object, e As EventArgs) Handles Me.Unload
        For Each index As ReportDataSource In rpvGrafica.LocalReport.DataSources
            Dim dv_dataView As DataView = CType(index.Value, DataTable).DefaultView
            If CType(index.Value, DataTable).Columns.Contains("imgenURL") Then
                For Each dr As DataRow In dv_dataView.ToTable(True, New String() {"imgenURL"}).Rows
                    s_eliminarFirma(dr.Item("imgenURL").ToString.Split("/"c)(dr.Item("imgenURL").ToString.Split("/"c).Length - 1))
                Next
            End If
            dv_dataView = Nothing
        Next
    End Sub

End Class
End Namespace
