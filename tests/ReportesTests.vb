' Reportes: la configuración de los reportes (forms/rep/rep_reporte.aspx, en la página genérica de tablas) con sus
' pestañas y popups de 015 (categorías, campos, orígenes de datos y su procedimiento, indicadores, opciones) y su barra
' (diseño del reporte por formNuevo t=rdlReporte, encabezado y pie), las categorías (forms/rep/rep_categoria.aspx) y la
' página de reportes (forms/rep/rep_indicador.aspx) con el árbol, el filtro y el reporte.
Public Class ReportesTests

    ''' <summary>
    ''' Every test that opens an existing report appends "?id=" to this page, and f_obj_reporteNuevo
    ''' starts from it with no id to get an empty form.
    ''' </summary>
    Private Const STR_CONFIGURACION As String = "/forms/rep/rep_reporte.aspx"

    ''' <summary>
    ''' Tabs are link buttons whose rendered id ends in "lnk_" plus the tab name, so
    ''' "inc_categorias" clicks the control ending in lnk_inc_categorias. f_obj_ok fails the test
    ''' unless the reply is 200, and the returned page lets calls chain.
    ''' </summary>
    Private Shared Function f_obj_pestana(p_obj_nav As Navegador, p_obj As Respuesta, p_str_pestana As String) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_enlace(p_obj.a_str_html, p_obj.a_str_url, "lnk_" & p_str_pestana))
    End Function

    ' Elige la fila p_int_fila de la grilla de la pestaña (cada celda hace "Select$n").
    Private Shared Function f_obj_fila(p_obj_nav As Navegador, p_obj As Respuesta, p_str_grilla As String, p_int_fila As Integer) As Respuesta
        ' The quote around each __doPostBack argument may come raw or as &#39;, so both forms are
        ' accepted. Group 1 is the full control name that ends with the grid name. For grid
        ' "gri_origen" and row 0 it captures something like "ctl00$...$gri_origen" from
        ' "...gri_origen&#39;,&#39;Select$0". The grid name is inserted into the pattern without
        ' escaping.
        Dim l_str_destino = Regex.Match(p_obj.a_str_html, "__doPostBack\((?:'|&#39;)([^'&]*" & p_str_grilla & ")(?:'|&#39;),(?:'|&#39;)Select\$" & p_int_fila).Groups(1).Value
        ' The same event argument a click on a cell would send, so the server selects row
        ' p_int_fila as if a user had clicked it.
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str_destino, p_str_event_argument:="Select$" & p_int_fila))
    End Function

    ' Un reporte nuevo desde la página de configuración; devuelve la página con el reporte elegido y deja su id.
    Private Shared Function f_obj_reporteNuevo(p_obj_nav As Navegador, p_str_nombre As String, p_str_codigo As String, ByRef p_int_id As Integer) As Respuesta
        ' Enters as seed user 1, asserts the page loads, then presses imbNuevo to get an empty
        ' report form.
        Dim l_obj = f_obj_clic(p_obj_nav, f_obj_ok(f_obj_entrar(p_obj_nav, STR_CONFIGURACION)), "imbNuevo")
        ' Fields are matched by the end of their id, so "fld_reporte" and "fld_reporte_codigo"
        ' become the rendered names that f_dic_campos looks up in this page.
        l_obj = f_obj_clic(p_obj_nav, l_obj, "imbGuardar", "fld_reporte", p_str_nombre, "fld_reporte_codigo", p_str_codigo)
        ' The id is read back by name; callers add a GUID fragment to the name, so only the new
        ' row matches.
        p_int_id = CInt(f_obj_escalar("select id from rep_reporte where reporte = @r", "@r", p_str_nombre))
        ' The page after saving already has the new report selected, so callers go straight to its
        ' tabs.
        Return l_obj
    End Function

    ' De la configuración a la página de reportes: categoría, reporte, su categoría, su origen y un campo parámetro;
    ' desde el menú Reportes (y formNuevo t=imp2) el árbol lo lista, el filtro pide el campo y vuelve con su valor y
    ' acep=1, y el reporte muestra los datos del origen.
    <Fact>
    Public Sub configuracion_ReporteDefinidoSeVeEnLaPaginaDeReportes()
        ' Eight hex characters from a new GUID make every name created here unique, so database
        ' assertions only see this run's rows.
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            ' The home menu must already offer the report configuration page to the admin.
            Assert.Contains("rep/rep_reporte.aspx", l_obj.a_str_html)
            l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/rep/rep_categoria.aspx")), "imbNuevo")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_categoria", "Categoria " & l_str)
            ' The new category's id is looked up by its unique name to check the link table later.
            Dim l_int_cat = CInt(f_obj_escalar("select id from rep_categoria where categoria = @c", "@c", "Categoria " & l_str))

            Dim l_int As Integer
            l_obj = f_obj_reporteNuevo(l_obj_nav, "Usuarios " & l_str, "usuarios", l_int)
            l_obj = f_obj_pestana(l_obj_nav, l_obj, "inc_categorias")
            ' Each tree node renders an anchor whose id is trv_categorias_<n>_txt. The node index
            ' n is taken from the node whose text is this category.
            Dim l_str_nodo = Regex.Match(l_obj.a_str_html, "trv_categorias_(\d+)_txt""[^>]*>Categoria " & l_str & "<").Groups(1).Value
            ' The node's checkbox is named ...trv_categorias_cs_<n>, with the same n. Posting it
            ' as "on" marks it, and btn_aceptar saves the selection.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_aceptar", Regex.Match(l_obj.a_str_html, "name=""([^""]*trv_categorias_cs_" & l_str_nodo & ")""").Groups(1).Value, "on")
            ' lbl_ruta shows the category path of the report, here just the new category.
            Assert.Equal("Categoria " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "lbl_ruta"))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from rep_reporte_categoria where id_reporte = @r and id_categoria = @c and active = 1", "@r", l_int, "@c", l_int_cat)))

            l_obj = f_obj_clic(l_obj_nav, f_obj_pestana(l_obj_nav, l_obj, "inc_origenDato"), "bti_nuevo")
            ' The origin is a plain SELECT with a duration of 30, saved through the origin popup.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar", "txt_origenDato", "select usuario, nombre from seg_usuario", "txt_duracion", "30")
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from rep_origenDato where id_reporte = @r and active = 1", "@r", l_int)))
            Assert.Contains("select usuario, nombre from seg_usuario", Navegador.f_str_texto(l_obj.a_str_html, "gri_origen"))

            l_obj = f_obj_clic(l_obj_nav, f_obj_pestana(l_obj_nav, l_obj, "inc_campoReporte"), "bti_nuevo")
            ' bus_tipoCampo value 1 is the type the grid then shows as "Texto". For radio lists
            ' the id ends in the item index: item 0 of esParamtero posts "1" and item 1 of esSerie
            ' posts "0".
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar", "txt_campoReporte", "usuario", "bus_tipoCampo_drpListado", "1", "txt_tabla", "seg_usuario",
                               "txt_carpoReporteCodigo", "usuario", "rbl_esParamtero_0", "1", "rbl_esSerie_1", "0")
            Assert.Contains("Texto", Navegador.f_str_texto(l_obj.a_str_html, "gri_campos"))
            ' This database check confirms the type id and the parameter flag that the popup
            ' stored.
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from rep_campoReporte where id_reporte = @r and campoReporte = 'usuario' and id_tipoCampoReporte = 1 and esParametro = 1", "@r", l_int)))

            ' The menu link to the reports page now appears, with its ampersand written as &amp;
            ' in the HTML.
            Assert.Contains("rep/rep_indicador.aspx?t=&amp;key=ri", f_obj_ok(l_obj_nav.f_get("/forms/general/inicio.aspx")).a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get_siguiendo("/forms/general/formNuevo.aspx?t=imp2"))
            ' Group 1 is the postback target and group 2 the event argument of the tree link whose
            ' text begins with the report name.
            Dim l_grp = Regex.Match(l_obj.a_str_html, "__doPostBack\((?:'|&#39;)([^'&]+)(?:'|&#39;),(?:'|&#39;)([^'&]+)(?:'|&#39;)\)""[^>]*>Usuarios " & l_str).Groups
            ' The node postback answers with a redirect, so f_seguir follows it before the page is
            ' checked.
            l_obj = f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_grp(1).Value, p_str_event_argument:=l_grp(2).Value)))
            Assert.Contains("rep_indicador.aspx?r=" & l_int, l_obj.a_str_url)
            ' The filter's text box for the parameter is found by its name ending in $txt_texto.
            ' f_clic_imagen is called directly because the answer is a redirect, not a 200 page.
            l_obj = l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bti_aceptar", New Dictionary(Of String, String) From {{Regex.Match(l_obj.a_str_html, "name=""([^""]*\$txt_texto)""").Groups(1).Value, "tecnico"}})
            ' The redirect carries the parameter as field code=value plus acep=1; "usuario" here
            ' is the field code saved earlier.
            Assert.Contains("usuario=tecnico&acep=1", l_obj.a_str_ubicacion)
            Dim l_str_html = f_obj_ok(l_obj_nav.f_seguir(l_obj)).a_str_html
            Assert.Contains("<td>tecnico</td>", l_str_html)
            ' The origin SQL selects every user, so the missing admin row shows that the parameter
            ' value filtered the data.
            Assert.DoesNotContain("<td>admin</td>", l_str_html)
        End Using
    End Sub

    ' Indicadores, opciones y campos en sus popups: nuevo, edición de la fila elegida y eliminación tras confirmar.
    <Fact>
    Public Sub configuracion_IndicadoresOpcionesYCampos()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Using l_obj_nav As New Navegador()
            Dim l_int As Integer
            ' The report code "ind" plus the suffix only keeps the code unique; the indicators tab
            ' comes next.
            Dim l_obj = f_obj_pestana(l_obj_nav, f_obj_reporteNuevo(l_obj_nav, "Indicador " & l_str, "ind" & l_str, l_int), "inc_indicador")
            ' The nested calls press bti_nuevo to open the popup, then bti_guardar with the
            ' indicator's name, code and title.
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bti_nuevo"), "bti_guardar", "txt_indicador", "Horas " & l_str, "txt_indicadorcodigo", "horas", "Txt_titulo", "Horas por mes")
            ' The indicators grid is found under the name gri_origen. Row 0 is the only indicator,
            ' and bti_editar opens it in the popup.
            l_obj = f_obj_clic(l_obj_nav, f_obj_fila(l_obj_nav, l_obj, "gri_origen", 0), "bti_editar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar", "Txt_titulo", "Horas por semana")
            Assert.Contains("Horas por semana", Navegador.f_str_texto(l_obj.a_str_html, "gri_origen"))
            ' Editing updates the existing active row instead of adding one, since the scalar
            ' reads the single active title.
            Assert.Equal("Horas por semana", CStr(f_obj_escalar("select titulo from rep_indicador where id_reporte = @r and active = 1", "@r", l_int)))

            l_obj = f_obj_pestana(l_obj_nav, l_obj, "inc_opcionReporte")
            ' Item 0 of rbl_defecto posts "1", making this option the default one.
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bti_nuevo"), "bti_guardar", "txt_opcionReporte", "Con detalle", "txt_opcionCodigo", "detalle", "rbl_defecto_0", "1")
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from rep_opcionReporte where id_reporte = @r and opcionReporte_codigo = 'detalle' and defecto = 1 and active = 1", "@r", l_int)))
            l_obj = f_obj_clic(l_obj_nav, f_obj_fila(l_obj_nav, l_obj, "gri_opcion", 0), "bti_eliminar")
            ' bti_eliminar only opens the popup for confirmation; the second bti_guardar performs
            ' the delete.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar")
            ' After the delete no active option remains for the report.
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from rep_opcionReporte where id_reporte = @r and active = 1", "@r", l_int)))
            Assert.DoesNotContain("Con detalle", Navegador.f_str_texto(l_obj.a_str_html, "gri_opcion"))

            l_obj = f_obj_pestana(l_obj_nav, l_obj, "inc_campoReporte")
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bti_nuevo"), "bti_guardar", "txt_campoReporte", "fecha", "bus_tipoCampo_drpListado", "3", "txt_tabla", "seg_usuario",
                               "txt_carpoReporteCodigo", "fecha", "rbl_esParamtero_0", "1", "rbl_esSerie_1", "0")
            l_obj = f_obj_clic(l_obj_nav, f_obj_fila(l_obj_nav, l_obj, "gri_campos", 0), "bti_editar")
            ' Only the type changes in the edit, from 3 to 6, which the grid then renders as
            ' "Fecha y hora".
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar", "bus_tipoCampo_drpListado", "6")
            Assert.Contains("Fecha y hora", Navegador.f_str_texto(l_obj.a_str_html, "gri_campos"))
            ' Select row 0, ask to delete, confirm with bti_guardar, all in one chain.
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, f_obj_fila(l_obj_nav, l_obj, "gri_campos", 0), "bti_eliminar"), "bti_guardar")
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from rep_campoReporte where id_reporte = @r and active = 1", "@r", l_int)))
        End Using
    End Sub

    ' Barra del reporte elegido: "Diseño del reporte" abre formNuevo t=rdlReporte con su id; "Encabezado y pie" lleva los del
    ' .rdlc del reporte a los .rdlc de reportes/<módulo>, en copias bajo plantillas/reportes y en plantillas/reportes.zip (las carpetas de reportes y plantillas/reportes vienen con el sitio).
    <Fact>
    Public Sub barra_DisenoYEncabezadoPie()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        ' {0} in the page header's textbox is filled by String.Format. The template has no other
        ' braces, so nothing else is replaced.
        Dim l_str_rdlc = "<?xml version=""1.0"" encoding=""utf-8""?><Report xmlns=""http://schemas.microsoft.com/sqlserver/reporting/2008/01/reportdefinition"">" &
                         "<Body /><PageHeader><Height>1cm</Height><ReportItems><Textbox Name=""enc""><Value>{0}</Value></Textbox></ReportItems></PageHeader></Report>"
        Dim l_str_reportes = Path.Combine(a_str_sitio, "reportes")
        Dim l_lst_archivos As New List(Of String) From {Path.Combine(l_str_reportes, "enc" & l_str & ".rdlc"), Path.Combine(l_str_reportes, "ort", "r" & l_str & ".rdlc")}
        For Each l_str_archivo In l_lst_archivos
            ' Only the report's own file gets "Empresa <suffix>". The other starts with "Viejo" so
            ' the test can tell whether it was overwritten.
            File.WriteAllText(l_str_archivo, String.Format(l_str_rdlc, If(l_str_archivo = l_lst_archivos(0), "Empresa " & l_str, "Viejo")))
        Next
        Try
            Using l_obj_nav As New Navegador()
                Dim l_int As Integer
                Dim l_obj = f_obj_reporteNuevo(l_obj_nav, "Barra " & l_str, "enc" & l_str, l_int)
                ' The onclick is HTML-decoded first. Group 1 is the first quoted argument of
                ' popup_ventanaNuevo, and group 2 is the last quoted argument without its leading
                ' "&".
                Dim l_grp = Regex.Match(WebUtility.HtmlDecode(Navegador.f_dic_elemento(l_obj.a_str_html, "imb_rdlReporte")("onclick")), "popup_ventanaNuevo\('([^']*)'.*'&([^']*)'\)").Groups
                ' For a report with id 57 the popup receives "t=rdlReporte&id=57".
                Assert.Equal("t=rdlReporte&id=" & l_int, l_grp(2).Value)
                ' The URL the popup would open is built from the same pieces: nc=<first
                ' argument>&t=rdlReporte&id=<id>.
                Dim l_str_html = f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=" & l_grp(1).Value & "&" & l_grp(2).Value)).a_str_html
                ' The design page links to the .rdlc named after the report code.
                Assert.EndsWith("reportes/enc" & l_str & ".rdlc", Navegador.f_dic_elemento(l_str_html, "hyp_rdl")("href"))

                l_obj = f_obj_clic(l_obj_nav, l_obj, "imb_encpie")
                ' The header editor is loaded from the report's own .rdlc, so it shows the text
                ' written by the test.
                Assert.Contains("Empresa " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "txt_encabezado"))
                ' chb_enc marks the header for copying before bti_aceptar.
                l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar", "chb_enc", "on")
                Assert.Equal("../../plantillas/reportes.zip", Navegador.f_dic_elemento(l_obj.a_str_html, "hyp_link")("href"))
                Dim l_str_copia = Path.Combine(a_str_sitio, "plantillas", "reportes", "ort", "r" & l_str & ".rdlc")
                ' The copy under plantillas/reportes/ort received the new header.
                Assert.Contains("Empresa " & l_str, File.ReadAllText(l_str_copia))
                ' The site's own file under reportes/ort still holds "Viejo", so only the copies
                ' change.
                Assert.Contains("Viejo", File.ReadAllText(l_lst_archivos(1)))
                Using l_obj_zip = IO.Compression.ZipFile.OpenRead(Path.Combine(a_str_sitio, "plantillas", "reportes.zip"))
                    ' Inside the zip the copy keeps its path under reportes/<module>.
                    Assert.Contains("reportes/ort/r" & l_str & ".rdlc", l_obj_zip.Entries.Select(Function(e) e.FullName))
                End Using
            End Using
        Finally
            ' Runs even if an assertion fails, so the two files written into the site's reportes
            ' folder do not outlive the test.
            l_lst_archivos.ForEach(Sub(a) File.Delete(a))
        End Try
    End Sub

    ' Un reporte con un origen y, si se da, una categoría (con su tabla, la que elige ?t= en el árbol), insertados; devuelve su id.
    Private Shared Function f_int_reporte(p_str_nombre As String, p_str_origen As String, p_int_categoria As Integer, Optional p_str_tabla As String = "", Optional p_int_orden As Integer = 0) As Integer
        ' The insert and last_insert_id() go in one batch, so the id read belongs to this insert.
        ' orden sets each report's place in the tree, and the code is always 'usuarios'.
        Dim l_int = CInt(f_obj_escalar("insert into rep_reporte (reporte, reporte_codigo, orden, eid, uid, id_usuario_creo, fecha_creo) values (@n, 'usuarios', @o, '01', uuid(), 1, now()); select last_insert_id()", "@n", p_str_nombre, "@o", p_int_orden))
        ' The origin text may be a SELECT or a procedure name.
        f_int_ejecutar("insert into rep_origenDato (id_reporte, origenDato, duracion, eid, uid, id_usuario_creo, fecha_creo) values (@r, @o, 30, '01', uuid(), 1, now())", "@r", l_int, "@o", p_str_origen)
        ' A category of 0 or less leaves the report with no category. Otherwise p_str_tabla is
        ' stored as reporte_categoria, the value that ?t= on the reports page filters by.
        If p_int_categoria > 0 Then f_int_ejecutar("insert into rep_reporte_categoria (id_categoria, id_reporte, reporte_categoria, eid, uid, id_usuario_creo, fecha_creo) values (@c, @r, @t, '01', uuid(), 1, now())", "@c", p_int_categoria, "@r", l_int, "@t", p_str_tabla)
        Return l_int
    End Function

    Private Shared Function f_int_categoria(p_str_nombre As String) As Integer
        ' id_categoria 0 inserts the category with no parent category.
        Return CInt(f_obj_escalar("insert into rep_categoria (categoria, id_categoria, eid, uid, id_usuario_creo, fecha_creo) values (@n, 0, '01', uuid(), 1, now()); select last_insert_id()", "@n", p_str_nombre))
    End Function

    ' Pestaña de categorías: al elegir una categoría marcada del reporte se editan en su popup el nombre y la categoría.
    <Fact>
    Public Sub categorias_EditaLaCategoriaDelReporte()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int_cat = f_int_categoria("Categoria " & l_str)
        Dim l_int_otra = f_int_categoria("Otra " & l_str)
        Dim l_int = f_int_reporte("Categorias " & l_str, "seg_usuario", l_int_cat)
        Using l_obj_nav As New Navegador()
            ' Opens the report directly by ?id and switches to its categories tab.
            Dim l_obj = f_obj_pestana(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, STR_CONFIGURACION & "?id=" & l_int)), "inc_categorias")
            ' The report's category shows as a postback link in the tree. Group 1 is its target
            ' and group 2 its argument.
            Dim l_grp_nodo = Regex.Match(l_obj.a_str_html, "__doPostBack\((?:'|&#39;)([^'&]+)(?:'|&#39;),(?:'|&#39;)([^'&]+)(?:'|&#39;)\)""[^>]*>Categoria " & l_str).Groups
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_grp_nodo(1).Value, p_str_event_argument:=l_grp_nodo(2).Value))
            ' In the popup the name is changed and the category moves to the second one through
            ' its dropdown.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar", "txt_reportecategoria", "usuarios_" & l_str, "bus_categoria_drpListado", CStr(l_int_otra))
            Dim l_dtt = f_dtt_consulta("select id_categoria, reporte_categoria from rep_reporte_categoria where id_reporte = @r and active = 1", "@r", l_int)
            ' Comparing both columns of the first active row checks that the existing link was
            ' edited.
            Assert.Equal({CStr(l_int_otra), "usuarios_" & l_str}, {CStr(l_dtt.Rows(0)(0)), CStr(l_dtt.Rows(0)(1))})
            Assert.Contains("Otra " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "lbl_ruta"))
        End Using
    End Sub

    ' Procedimiento de un origen: sin procedimiento lo avisa y el texto dado lo crea; luego lo muestra entero como ALTER
    ' PROCEDURE, se edita y el reporte muestra sus filas. Un texto que borra (drop, delete, update) o, con procedimiento,
    ' sin su ALTER PROCEDURE no se ejecuta.
    <Fact>
    Public Sub origenDato_ProcedimientoDelOrigen()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The origin holds only a name, p_<suffix>, which the popup treats as a procedure name. No
        ' procedure with that name exists yet.
        Dim l_int = f_int_reporte("Procedimiento " & l_str, "p_" & l_str, f_int_categoria("Categoria " & l_str))
        ' The text the popup shows once the procedure exists, reused below to build an accepted
        ' edit.
        Dim l_str_sp = "ALTER PROCEDURE [dbo].[p_" & l_str & "] AS select usuario"
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, STR_CONFIGURACION & "?id=" & l_int)), "inc_origenDato")
            l_obj = f_obj_clic(l_obj_nav, f_obj_fila(l_obj_nav, l_obj, "gri_origen", 0), "bti_EditarSP")
            Assert.Equal("No hay un procedimiento almacenado con el nombre del origen de datos.", Navegador.f_str_texto(l_obj.a_str_html, "txt_origenDato"))
            ' A text that drops a table is refused with "El texto no es válido" before anything
            ' runs.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar", "txt_origenDato", "drop table rep_reporte")
            Assert.StartsWith("El texto no es válido", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            ' A CREATE PROCEDURE with CRLF line breaks is accepted while the procedure does not
            ' exist yet.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar", "txt_origenDato", "CREATE PROCEDURE [dbo].[p_" & l_str & "]" & vbCrLf & "AS" & vbCrLf & "select usuario from seg_usuario")
            l_obj = f_obj_clic(l_obj_nav, f_obj_fila(l_obj_nav, l_obj, "gri_origen", 0), "bti_EditarSP")
            ' The procedure is read back as ALTER PROCEDURE and compared with its one-line form.
            Assert.Equal(l_str_sp & " from seg_usuario", Navegador.f_str_texto(l_obj.a_str_html, "txt_origenDato"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_guardar", "txt_origenDato", "select usuario, nombre from seg_usuario")
            ' Once the procedure exists, text without its ALTER PROCEDURE header is refused.
            Assert.StartsWith("El texto no es válido", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            ' A valid ALTER that adds a column and a filter; f_obj_clic still asserts the 200.
            f_obj_clic(l_obj_nav, l_obj, "bti_guardar", "txt_origenDato", l_str_sp & ", nombre from seg_usuario where usuario = 'tecnico'")
            ' acep=1 runs the report straight away, without the filter step.
            Dim l_str_html = f_obj_ok(l_obj_nav.f_get(STR_PAGINA & "?r=" & l_int & "&acep=1")).a_str_html
            Assert.Contains("<td>tecnico</td>", l_str_html)
            Assert.DoesNotContain("<td>admin</td>", l_str_html)
        End Using
    End Sub

    ' Texto multilínea: un origen (nombre de tabla) guardado tal como el navegador devuelve su textarea (sin el primer
    ' salto de línea) queda igual.
    <Fact>
    Public Sub textoMultilinea_VuelveIgualAlGuardar()
        Dim l_int = f_int_reporte("Multilinea " & Guid.NewGuid().ToString("N").Substring(0, 8), "seg_usuario", 0)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, STR_CONFIGURACION & "?id=" & l_int)), "inc_origenDato")
            ' Editing and saving without touching any field posts the textarea back as the page
            ' rendered it. Browsers drop the first line break after <textarea>, which is what this
            ' checks.
            f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, f_obj_fila(l_obj_nav, l_obj, "gri_origen", 0), "bti_editar"), "bti_guardar")
            ' The stored origin must be exactly the table name.
            Assert.Equal("seg_usuario", CStr(f_obj_escalar("select origenDato from rep_origenDato where id_reporte = @r", "@r", l_int)))
        End Using
    End Sub

    ' Un origen cuyo SQL falla: la página de reportes muestra el mensaje de la base y no hay datos.
    <Fact>
    Public Sub origen_ConSqlQueFallaMuestraSuMensaje()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int = f_int_reporte("Falla " & l_str, "select noExiste from seg_usuario", f_int_categoria("Categoria " & l_str))
        Using l_obj_nav As New Navegador()
            ' The origin selects a column that does not exist, so running it fails in the
            ' database.
            Dim l_str_html = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/rep/rep_indicador.aspx?r=" & l_int & "&acep=1")).a_str_html
            ' The database's error text, which names the missing column, appears in the viewer's
            ' message label.
            Assert.Contains("noExiste", Navegador.f_str_texto(l_str_html, "rpv_lbl_mensaje"))
            Assert.DoesNotContain("<td>admin</td>", l_str_html)
        End Using
    End Sub

    ' Un campo sin tipo no se guarda: el tipo es obligatorio en su popup.
    <Fact>
    Public Sub campo_SinTipoNoSeGuarda()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int = f_int_reporte("Sin tipo " & l_str, "seg_usuario", 0)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_pestana(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, STR_CONFIGURACION & "?id=" & l_int)), "inc_campoReporte")
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "bti_nuevo"), "bti_guardar", "txt_campoReporte", "usuario", "txt_tabla", "seg_usuario",
                               "txt_carpoReporteCodigo", "usuario", "rbl_esParamtero_0", "1", "rbl_esSerie_1", "0")
            Assert.Equal(0, CInt(f_obj_escalar("select count(*) from rep_campoReporte where id_reporte = @r", "@r", l_int)))
            ' The validator of the type list renders its "*" marker.
            Assert.Contains("*", Navegador.f_str_texto(l_obj.a_str_html, "bus_tipoCampo_rfv_listado"))
        End Using
    End Sub

    ' Una categoría que aún tiene reportes no se elimina: el popup lo dice y sigue activa; sin reportes, sí.
    <Fact>
    Public Sub categoria_ConReportesNoSeElimina()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int_cat = f_int_categoria("Categoria " & l_str)
        Dim l_int = f_int_reporte("Con categoria " & l_str, "seg_usuario", l_int_cat)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/rep/rep_categoria.aspx?id=" & l_int_cat)), "imbEliminar")
            ' imbEliminar opens a confirmation; btn_aceptar in it asks for the delete.
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar"))
            Assert.Contains("La categoría tiene reportes", Navegador.f_str_texto(l_obj.a_str_html, "pnl_popup"))
            Assert.True(CBool(f_obj_escalar("select active from rep_categoria where id = @c", "@c", l_int_cat)))
            ' Deactivating the link directly in the database leaves the category with no active
            ' reports.
            f_int_ejecutar("update rep_reporte_categoria set active = 0 where id_reporte = @r", "@r", l_int)
            l_obj = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/rep/rep_categoria.aspx?id=" & l_int_cat)), "imbEliminar")
            f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar"))
            ' With no reports left the same steps deactivate the category.
            Assert.False(CBool(f_obj_escalar("select active from rep_categoria where id = @c", "@c", l_int_cat)))
        End Using
    End Sub

    ''' <summary>
    ''' The reports page; tests also reach it through the tree and the menu.
    ''' </summary>
    Private Const STR_PAGINA As String = "/forms/rep/rep_indicador.aspx"

    ' Árbol: sin reporte elegido va al primero de la tabla (?t), muestra la categoría con sus reportes y al elegir
    ' otro vuelve a la página de reportes con su id.
    <Fact>
    Public Sub arbol_ListaLosReportesYAbreElElegido()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int_cat = f_int_categoria("Categoria " & l_str)
        ' Both reports share the table value "prueba_<suffix>", with orders 1 and 2, so ?t= lists
        ' only them and "first" means order 1.
        Dim l_int_r1 = f_int_reporte("Usuarios " & l_str, "seg_usuario", l_int_cat, "prueba_" & l_str, 1)
        Dim l_int_r2 = f_int_reporte("Perfiles " & l_str, "seg_perfil", l_int_cat, "prueba_" & l_str, 2)
        Using l_obj_nav As New Navegador()
            ' With ?t= and no r, the page redirects to the first report, r1.
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA & "?t=prueba_" & l_str))
            Assert.Contains("r=" & l_int_r1, l_obj.a_str_url)
            Assert.Contains("Categoria " & l_str, l_obj.a_str_html)
            Assert.Contains("Usuarios " & l_str, l_obj.a_str_html)
            Dim l_grp_enlace = Regex.Match(l_obj.a_str_html, "__doPostBack\((?:'|&#39;)([^'&]+)(?:'|&#39;),(?:'|&#39;)([^'&]+)(?:'|&#39;)\)""[^>]*>Perfiles " & l_str).Groups
            ' Checked before use, so a missing link fails with a clear message instead of posting
            ' back to an empty target.
            Assert.True(l_grp_enlace(1).Success, "sin enlace al segundo reporte")
            l_obj = l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_grp_enlace(1).Value, p_str_event_argument:=l_grp_enlace(2).Value)
            ' The postback answers with a redirect that is not followed, so only its location is
            ' checked.
            Assert.True(l_obj.a_bln_redireccion, l_obj.ToString())
            Assert.Contains("rep_indicador.aspx?r=" & l_int_r2, l_obj.a_str_ubicacion)
        End Using
    End Sub

    ' Visor: con acep=1 corre el reporte y muestra los datos de su origen; su enlace PDF da el reporte en PDF.
    <Fact>
    Public Sub reportView_MuestraLosDatosDelReporte()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int = f_int_reporte("Usuarios " & l_str, "select usuario, nombre from seg_usuario", f_int_categoria("Categoria " & l_str), "prueba_" & l_str)
        Using l_obj_nav As New Navegador()
            ' Both t and r are given, along with acep=1 to run the report.
            Dim l_str_html = f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA & "?r=" & l_int & "&t=prueba_" & l_str & "&acep=1")).a_str_html
            ' The data includes the seed users' names, such as Superadministrador and tecnico.
            Assert.Contains("<td>Superadministrador</td>", l_str_html)
            Assert.Contains("<td>tecnico</td>", l_str_html)
            ' The export link is relative and HTML-encoded. It is decoded and resolved against the
            ' page's absolute URL from f_str_url.
            Dim l_obj = l_obj_nav.f_get(New Uri(New Uri(f_str_url(STR_PAGINA)), WebUtility.HtmlDecode(Navegador.f_dic_elemento(l_str_html, "rpv_btn_exportarPDF")("href"))).ToString())
            Assert.Equal(200, l_obj.a_int_estado)
            ' The body of a PDF starts with "%PDF".
            Assert.StartsWith("%PDF", l_obj.a_str_html)
        End Using
    End Sub

    ' Visor de un reporte con indicador: "Texto del indicador" abre formNuevo nc=rep_indicador con su título y su descripción.
    <Fact>
    Public Sub reportView_TextoDelIndicador()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int = f_int_reporte("Indicador " & l_str, "select usuario, nombre from seg_usuario", f_int_categoria("Categoria " & l_str))
        ' Adds an indicator directly to the report with a unique title and a fixed description.
        f_int_ejecutar("insert into rep_indicador (id_reporte, indicador, titulo, descripcion, eid, uid, id_usuario_creo, fecha_creo) values (@r, 'Usuarios', @t, 'Usuarios por nombre', '01', uuid(), 1, now())", "@r", l_int, "@t", "Titulo " & l_str)
        Using l_obj_nav As New Navegador()
            Dim l_str_html = f_obj_ok(f_obj_entrar(l_obj_nav, STR_PAGINA & "?r=" & l_int & "&acep=1")).a_str_html
            ' Here popup_ventanaNuevo uses double quotes. Group 2 keeps its leading "&", so it can
            ' be appended after nc=<group 1> as it is.
            Dim l_grp = Regex.Match(WebUtility.HtmlDecode(Navegador.f_dic_elemento(l_str_html, "lnk_textoIndicador")("onclick")), "popup_ventanaNuevo\(""([^""]*)"".*""(&[^""]*)""\)").Groups
            l_str_html = f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=" & l_grp(1).Value & l_grp(2).Value)).a_str_html
            Assert.Equal("Titulo " & l_str, Navegador.f_str_texto(l_str_html, "lbl_tituloIndicador"))
            ' The popup shows the indicator's description as its text.
            Assert.Equal("Usuarios por nombre", Navegador.f_str_texto(l_str_html, "lbl_textoIndicador"))
        End Using
    End Sub

End Class
