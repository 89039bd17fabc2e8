Imports System.IO
Imports capadatos
Imports ExcelDataReader

Namespace samm_controles

    ''' <summary>
    ''' Base de los controles que importan un archivo (Excel xls/xlsx o CSV) a una tabla: sube el archivo,
    ''' lo lee en filas (m_dtt_archivo, primera fila = títulos), empareja sus columnas con las de la tabla,
    ''' busca, inserta y actualiza registros y arma las plantillas. Los métodos devuelven "" o el error.
    ''' </summary>
    Public Class cargueArchivos
        Inherits UserControl

        Protected m_str_tabla As String = ""
        Protected m_str_tablaConPunto As String = ""
        Protected m_str_nombreArchivo As String = ""
        Protected m_dtt_archivo As New DataTable
        Protected m_dtt_columnasArchivo As New DataTable

        Private Shared ReadOnly m_strV_auditoria As String() = {"eid", "uid", "id_usuario_creo", "fecha_creo", "id_usuario_modifico", "fecha_modifico", "active"}

#Region "Archivo"
        Public Shared Function f_str_subirArchivo(ByVal p_str_ruta As String, ByVal p_obj_archivo As HttpPostedFile, Optional ByVal p_str_extension As String = "*") As String
            Return samm_web.web.f_str_subirArchivo(p_str_ruta, p_obj_archivo, p_str_extension)
        End Function

        Public Shared Function f_str_guardarArchivoPlano(ByVal p_str_ruta As String, ByVal p_str_contenido As String) As String
            Return samm_web.web.f_str_guardarArchivoPlano(p_str_ruta, p_str_contenido)
        End Function

        Public Shared Sub s_exportarExcel(ByVal p_dtt As DataTable, ByVal p_str_nombre As String, Optional ByVal p_obj_respuesta As HttpResponse = Nothing)
            samm_web.web.s_exportarExcel(p_dtt, p_str_nombre, p_obj_respuesta)
        End Sub

        ''' <summary>Tamaño máximo de un archivo subido, en KB (maxRequestLength del sitio).</summary>
        Public Shared Function f_int_tamanoMaximoArchivo() As Integer
            Dim l_obj As Web.Configuration.HttpRuntimeSection = TryCast(ConfigurationManager.GetSection("system.web/httpRuntime"), Web.Configuration.HttpRuntimeSection)
            Return If(l_obj Is Nothing, 4096, l_obj.MaxRequestLength)
        End Function

        ''' <summary>
        ''' Lee m_str_nombreArchivo en m_dtt_archivo: libro de Excel (la hoja p_str_hoja, o la primera si no
        ''' se nombra), la tabla HTML que baja la plantilla o texto separado por comas, punto y coma o tabuladores. La
        ''' primera fila son los títulos.
        ''' </summary>
        Public Function f_str_cargarHoja(Optional ByVal p_str_extension As String = "*", Optional ByVal p_str_hoja As String = "") As String
            If Not File.Exists(m_str_nombreArchivo) Then Return samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "archivoNoEncontrado")
            Try
                m_dtt_archivo = f_dtt_leerArchivo(m_str_nombreArchivo, p_str_hoja)
                If m_dtt_archivo Is Nothing Then Return samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "hojaNoEncontrada") & " (" & p_str_hoja & ")"
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Las filas del archivo como tabla (Nothing si la hoja nombrada no está).</summary>
        Public Shared Function f_dtt_leerArchivo(ByVal p_str_archivo As String, Optional ByVal p_str_hoja As String = "") As DataTable
            Using l_obj_flujo As FileStream = File.Open(p_str_archivo, FileMode.Open, FileAccess.Read, FileShare.Read)
                Dim l_byteV(3) As Byte
                l_obj_flujo.Read(l_byteV, 0, 4)
                l_obj_flujo.Position = 0
                Dim l_bln_excel As Boolean = (l_byteV(0) = &H50 AndAlso l_byteV(1) = &H4B) OrElse (l_byteV(0) = &HD0 AndAlso l_byteV(1) = &HCF)
                If Not l_bln_excel Then
                    Dim l_str_texto As String = New StreamReader(l_obj_flujo, Encoding.UTF8, True, 4096, True).ReadToEnd
                    If l_str_texto.TrimStart.StartsWith("<") AndAlso l_str_texto.IndexOf("<table", StringComparison.OrdinalIgnoreCase) >= 0 Then Return f_dtt_filas(f_lst_filasHtml(l_str_texto))
                    l_obj_flujo.Position = 0
                End If
                Using l_obj_lector As IExcelDataReader = If(l_bln_excel, ExcelReaderFactory.CreateReader(l_obj_flujo), ExcelReaderFactory.CreateCsvReader(l_obj_flujo, New ExcelReaderConfiguration With {.FallbackEncoding = Encoding.UTF8}))
                    Do
                        If Not l_bln_excel OrElse p_str_hoja = "" OrElse String.Equals(l_obj_lector.Name, p_str_hoja, StringComparison.OrdinalIgnoreCase) Then Return f_dtt_hoja(l_obj_lector)
                    Loop While l_obj_lector.NextResult()
                End Using
            End Using
            Return Nothing
        End Function

        Private Shared Function f_dtt_hoja(ByVal p_obj_lector As IExcelDataReader) As DataTable
            Dim l_lst As New List(Of Object())
            While p_obj_lector.Read()
                Dim l_objV(p_obj_lector.FieldCount - 1) As Object
                For l_int_i As Integer = 0 To p_obj_lector.FieldCount - 1
                    l_objV(l_int_i) = p_obj_lector.GetValue(l_int_i)
                Next
                l_lst.Add(l_objV)
            End While
            Return f_dtt_filas(l_lst)
        End Function

        ''' <summary>Las filas de una tabla HTML (la hoja que baja s_exportarExcel): cada &lt;tr&gt;, con el texto de sus &lt;th&gt; o &lt;td&gt;.</summary>
        Private Shared Function f_lst_filasHtml(ByVal p_str_html As String) As List(Of Object())
            Const l_enu As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
            Return Regex.Matches(p_str_html, "<tr(\s[^>]*)?>(.*?)</tr>", l_enu).Cast(Of Match).Select(Function(f) Regex.Matches(f.Groups(2).Value, "<t[hd](\s[^>]*)?>(.*?)</t[hd]>", l_enu).Cast(Of Match).Select(Function(c) CObj(HttpUtility.HtmlDecode(Regex.Replace(c.Groups(2).Value, "<[^>]*>", "")))).ToArray).ToList
        End Function

        ''' <summary>La tabla de las filas leídas: la primera da los títulos (sin título, columnaN; repetido, con _).</summary>
        Private Shared Function f_dtt_filas(ByVal p_lst As List(Of Object())) As DataTable
            Dim l_dtt As New DataTable("archivo")
            If p_lst.Count = 0 Then Return l_dtt
            For l_int_i As Integer = 0 To p_lst(0).Length - 1
                Dim l_str As String = Convert.ToString(p_lst(0)(l_int_i)).Trim
                If l_str = "" Then l_str = "columna" & (l_int_i + 1)
                While l_dtt.Columns.Contains(l_str)
                    l_str &= "_"
                End While
                l_dtt.Columns.Add(l_str)
            Next
            For Each l_objV As Object() In p_lst.Skip(1)
                Dim l_row As DataRow = l_dtt.NewRow
                For l_int_i As Integer = 0 To Math.Min(l_objV.Length, l_dtt.Columns.Count) - 1
                    Dim l_obj As Object = l_objV(l_int_i)
                    l_row(l_int_i) = If(l_obj Is Nothing OrElse Convert.ToString(l_obj).Trim = "", DBNull.Value, CObj(Convert.ToString(If(TypeOf l_obj Is Date, CDate(l_obj).ToString("dd/MM/yyyy HH:mm"), l_obj)).Trim))
                Next
                l_dtt.Rows.Add(l_row)
            Next
            Return l_dtt
        End Function

        ''' <summary>Las columnas del archivo leído: columna (título) y columnaMinus (en minúsculas y sin espacios).</summary>
        Public Function f_str_columnasArchivo(ByRef p_dtt_columnas As DataTable) As String
            p_dtt_columnas = New DataTable("columnas")
            p_dtt_columnas.Columns.Add("columna")
            p_dtt_columnas.Columns.Add("columnaMinus")
            For Each l_col As DataColumn In m_dtt_archivo.Columns
                p_dtt_columnas.Rows.Add(l_col.ColumnName, f_str_minus(l_col.ColumnName))
            Next
            Return If(p_dtt_columnas.Rows.Count = 0, samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "archivoVacio"), "")
        End Function

        Protected Shared Function f_str_minus(ByVal p_str As String) As String
            Return p_str.ToLower.Replace(" ", "")
        End Function

        ''' <summary>Pasa los títulos de las columnas del archivo a su forma en minúsculas sin espacios (como los empareja la correspondencia).</summary>
        Public Function f_str_columnasArchivoExcel(ByVal p_dtt As DataTable) As String
            For Each l_col As DataColumn In p_dtt.Columns
                Dim l_str As String = f_str_minus(l_col.ColumnName)
                If l_str <> l_col.ColumnName AndAlso Not p_dtt.Columns.Contains(l_str) Then l_col.ColumnName = l_str
            Next
            Return ""
        End Function

        ''' <summary>Quita las filas del archivo que no tienen ningún valor.</summary>
        Public Sub s_removerFilasVacias()
            For l_int_i As Integer = m_dtt_archivo.Rows.Count - 1 To 0 Step -1
                If m_dtt_archivo.Rows(l_int_i).ItemArray.All(Function(v) IsDBNull(v) OrElse Convert.ToString(v).Trim = "") Then m_dtt_archivo.Rows.RemoveAt(l_int_i)
            Next
        End Sub
#End Region

#Region "Tabla y plantillas"
        ''' <summary>
        ''' Nombre de la tabla de la base que termina en el sufijo de una llave (sucursal → ter_sucursal; con rol, sin él:
        ''' tercero_cliente → ter_tercero); el sufijo si no hay.
        ''' </summary>
        Public Shared Function f_str_nombreTabla(ByVal p_str_sufijo As String) As String
            Dim l_str As String = samm_logica.Aplicacion.f_str_nombreTabla(p_str_sufijo)
            If l_str = "" AndAlso p_str_sufijo.Contains("_") Then l_str = samm_logica.Aplicacion.f_str_nombreTabla(p_str_sufijo.Substring(0, p_str_sufijo.LastIndexOf("_"c)))
            Return If(l_str = "", p_str_sufijo, l_str)
        End Function

        ''' <summary>
        ''' Columnas de la tabla (y, si tiene punto, primero las de su tabla padre, con esPadre): columna, tipo,
        ''' tamano, requerido, defecto, esPadre. Sin las columnas de auditoría; con id si p_bln_conId.
        ''' </summary>
        Public Shared Function f_dtt_columnasTabla(ByVal p_str_tabla As String, Optional ByVal p_bln_conId As Boolean = True) As DataTable
            Dim l_dtt As New DataTable("columnas")
            For Each l_str In {"columna", "tipo", "tamano", "requerido", "defecto", "esPadre"}
                l_dtt.Columns.Add(l_str, If(l_str = "requerido" OrElse l_str = "esPadre", GetType(Boolean), GetType(String)))
            Next
            Dim l_strV_tablas As New List(Of String)
            If p_str_tabla.Contains(".") Then l_strV_tablas.Add(p_str_tabla.Split("."c)(0))
            l_strV_tablas.Add(p_str_tabla)
            For Each l_str_tabla As String In l_strV_tablas
                Dim l_dtt_info As DataTable = Idae.f_dtt_consultar("select column_name, data_type, character_maximum_length, is_nullable, column_default from information_schema.columns where table_schema = database() and table_name = @p0 order by ordinal_position", l_str_tabla)
                For Each l_row As DataRow In l_dtt_info.Rows
                    Dim l_str_col As String = CStr(l_row(0))
                    If m_strV_auditoria.Contains(l_str_col.ToLower) Then Continue For
                    If l_str_col = "id" AndAlso (Not p_bln_conId OrElse l_dtt.Select("columna = 'id'").Length > 0) Then Continue For
                    l_dtt.Rows.Add(l_str_col, l_row(1), If(IsDBNull(l_row(2)), "&nbsp;", Convert.ToString(l_row(2))), CStr(l_row(3)) = "NO", l_row(4), l_str_tabla <> p_str_tabla OrElse l_strV_tablas.Count = 1)
                Next
            Next
            Return l_dtt
        End Function

        ''' <summary>
        ''' Plantilla para bajar: los títulos de las columnas de la tabla (de una hija, sin las que ya da su padre) y, con p_bln_conId, el id y los registros activos. Cada
        ''' título es el texto de su columna (res_metadata), el que la correspondencia elige al subir el archivo (s_marcarDrops).
        ''' </summary>
        Public Function f_dtt_plantilla(Optional ByVal p_bln_conPadre As Boolean = True, Optional ByVal p_bln_conId As Boolean = True) As DataTable
            Dim l_bln_hija As Boolean = m_str_tablaConPunto.Contains(".")
            Dim l_lst As List(Of DataRow) = f_dtt_columnasTabla(m_str_tablaConPunto, p_bln_conId).Rows.Cast(Of DataRow).Where(Function(r) p_bln_conPadre OrElse Not l_bln_hija OrElse Not CBool(r("esPadre"))).ToList
            l_lst = l_lst.Where(Function(r) CBool(r("esPadre")) OrElse Not l_lst.Any(Function(p) CBool(p("esPadre")) AndAlso String.Equals(CStr(p("columna")), CStr(r("columna")), StringComparison.OrdinalIgnoreCase))).ToList
            If Not p_bln_conId Then
                Dim l_dtt As New DataTable(m_str_tabla)
                For Each l_row As DataRow In l_lst
                    If Not l_dtt.Columns.Contains(CStr(l_row("columna"))) Then l_dtt.Columns.Add(CStr(l_row("columna")))
                Next
                Return f_dtt_titulosPlantilla(l_dtt)
            End If
            Dim l_str_sql As String = "select " & String.Join(", ", l_lst.Select(Function(r) If(l_bln_hija AndAlso CBool(r("esPadre")), "p.", "t.") & "[" & CStr(r("columna")) & "]")) & " from [" & m_str_tablaConPunto & "] t"
            If l_bln_hija Then l_str_sql &= " join [" & m_str_tablaConPunto.Split("."c)(0) & "] p on p.id = t.id"
            Return f_dtt_titulosPlantilla(Idae.f_dtt_consultar(l_str_sql & " where t.active = 1"))
        End Function

        ''' <summary>Nombra cada columna con su texto de la tabla o de su tabla padre, como la correspondencia; sin texto, o repetido, queda su nombre.</summary>
        Private Function f_dtt_titulosPlantilla(ByVal p_dtt As DataTable) As DataTable
            For Each l_col As DataColumn In p_dtt.Columns
                Dim l_str As String = f_str_textoRecurso(l_col.ColumnName, m_str_tablaConPunto)
                If l_str = "" Then l_str = f_str_textoRecurso(l_col.ColumnName, m_str_tablaConPunto.Split("."c)(0))
                If l_str <> "" AndAlso (Not p_dtt.Columns.Contains(l_str) OrElse p_dtt.Columns(l_str) Is l_col) Then l_col.ColumnName = l_str
            Next
            Return p_dtt
        End Function

        Public Shared Function f_colV_nombreColumnas(ByVal p_colV As DataColumnCollection, ByVal p_str_tabla As String) As DataColumnCollection
            Return p_colV
        End Function

        ''' <summary>Registros activos de view_&lt;tabla&gt; con el filtro y las columnas dadas.</summary>
        Public Shared Function f_dtt_consultar(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_columnas As String) As DataTable
            Return Idae.f_dtt_consultar("select " & If(p_str_columnas = "", "*", p_str_columnas) & " from [view_" & p_str_tabla & "] where " & If(p_str_filtro = "", "1 = 1", p_str_filtro))
        End Function

        ''' <summary>
        ''' Texto de un recurso: (archivo res_*, clave), o el nombre de un campo de la tabla, sin distinguir mayúsculas: el del
        ''' formulario (res_metadata &lt;tabla&gt;_&lt;campo&gt;, con _ por el punto: id_catalogo_equipo) o, si no está, el del encabezado de
        ''' la lista (res_campoGrilla &lt;tabla&gt;_&lt;campo&gt;; id, fechaCreacion y fechaModificacion, de todas las tablas, solos). En una
        ''' tabla con punto no busca el del encabezado: quien llama pide luego el de su tabla padre. "" si no está.
        ''' </summary>
        Public Shared Function f_str_textoRecurso(ByVal p_str_a As String, ByVal p_str_b As String) As String
            If p_str_a.StartsWith("res_") Then Return samm_web.web.f_str_textoDesdeArchivoRecurso(p_str_a, p_str_b)
            Dim l_str As String = samcore.Aplicacion.f_str_textoRecurso(p_str_a.Replace(".", "_"), p_str_b, False)
            If l_str = "" AndAlso Not p_str_b.Contains(".") Then l_str = samcore.Aplicacion.f_str_textoRecurso(p_str_a, If({"id", "fechacreacion", "fechamodificacion"}.Contains(p_str_a.ToLower), "", p_str_b), True)
            Return l_str
        End Function
#End Region

#Region "Correspondencia"
        ''' <summary>Columna del archivo que corresponde a la columna de la tabla ("" si ninguna).</summary>
        Public Function f_str_campoEnExcel(ByVal p_dtt_correspondencia As DataTable, ByVal p_str_columna As String) As String
            For Each l_row As DataRow In p_dtt_correspondencia.Rows
                If String.Equals(CStr(l_row("columna")), p_str_columna, StringComparison.OrdinalIgnoreCase) Then Return CStr(l_row("campoArchivo"))
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Llave con que se buscan los registros: (0) la columna del archivo y (1) la de la tabla. Es el id, o
        ''' (código único) codigoInventario, o &lt;nombre&gt;_codigo / codigo / el nombre de la tabla / documento_numero, o el
        ''' código de su tabla padre (cat_catalogo.repuesto: catalogo_codigo).
        ''' </summary>
        Public Function f_strV_campoBusqueda(ByVal p_dtt_correspondencia As DataTable, ByVal p_bln_codigoUnico As Boolean) As String()
            Dim l_str_nombre As String = m_str_tablaConPunto.Split("."c).Last
            l_str_nombre = l_str_nombre.Substring(l_str_nombre.IndexOf("_"c) + 1)
            Dim l_lst As New List(Of String) From {"id"}
            If p_bln_codigoUnico Then l_lst.Add("codigoInventario")
            l_lst.AddRange({l_str_nombre & "_codigo", "codigo", l_str_nombre, "documento_numero"})
            Dim l_str_padre As String = m_str_tablaConPunto.Split("."c)(0)
            If m_str_tablaConPunto.Contains(".") Then l_lst.Add(l_str_padre.Substring(l_str_padre.IndexOf("_"c) + 1) & "_codigo")
            For Each l_str As String In l_lst
                Dim l_str_archivo As String = f_str_campoEnExcel(p_dtt_correspondencia, l_str)
                If l_str_archivo <> "" Then Return {l_str_archivo, l_str}
            Next
            Return {"", ""}
        End Function

        ''' <summary>
        ''' Agrega al archivo las columnas de la correspondencia que no trae (vacías; sus títulos pasan antes a la forma que elige la
        ''' correspondencia, así "Zona superior" es zonasuperior) y, si el id viene con otro título (su texto, como en la plantilla
        ''' con id), lo copia a la columna id, la que lee el cargue.
        ''' </summary>
        Public Sub s_correspondencia(ByVal p_dtt_correspondencia As DataTable)
            f_str_columnasArchivoExcel(m_dtt_archivo)
            For Each l_row As DataRow In p_dtt_correspondencia.Rows
                Dim l_str As String = Convert.ToString(l_row("campoArchivo"))
                If l_str <> "" AndAlso Not m_dtt_archivo.Columns.Contains(l_str) Then m_dtt_archivo.Columns.Add(l_str)
                If l_str <> "" AndAlso CStr(l_row("columna")) = "id" AndAlso Not m_dtt_archivo.Columns.Contains("id") Then
                    m_dtt_archivo.Columns.Add("id")
                    For Each l_row_archivo As DataRow In m_dtt_archivo.Rows
                        l_row_archivo("id") = l_row_archivo(l_str)
                    Next
                End If
            Next
        End Sub

        ''' <summary>Cuenta las filas del archivo con la llave repetida y las lista en p_str_repetidos (así no se carga nada).</summary>
        Public Function f_int_removerClavesDuplicadasEnArchivo(ByVal p_str_tabla As String, ByVal p_str_campoArchivo As String, ByVal p_str_campoTabla As String, ByRef p_str_repetidos As String) As Integer
            p_str_repetidos = ""
            If p_str_campoArchivo = "" OrElse Not m_dtt_archivo.Columns.Contains(p_str_campoArchivo) Then Return 0
            Dim l_lst = m_dtt_archivo.Rows.Cast(Of DataRow).Where(Function(r) Not IsDBNull(r(p_str_campoArchivo))).GroupBy(Function(r) Convert.ToString(r(p_str_campoArchivo)).Trim.ToLower).Where(Function(g) g.Count > 1).ToList
            If l_lst.Count = 0 Then Return 0
            p_str_repetidos = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "registrosRepetidos") & " [" & p_str_campoTabla & "]: " & String.Join(", ", l_lst.Select(Function(g) g.Key & " (" & g.Count & ")"))
            Return l_lst.Sum(Function(g) g.Count)
        End Function

        ''' <summary>Id del registro de la tabla cuya columna tiene el valor: -1 ninguno, -2 varios.</summary>
        Public Function f_int_buscarValor(ByVal p_str_columna As String, ByVal p_obj_valor As Object, ByRef p_str_error As String) As Integer
            Try
                Dim l_str_columna As String = "[" & p_str_columna.Trim("["c, "]"c).Replace("]", "") & "]"
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from [view_" & m_str_tablaConPunto.Replace(".", "_") & "] where " & l_str_columna & " = @p0 and active = 1 limit 2", Convert.ToString(p_obj_valor).Trim)
                Return If(l_dtt.Rows.Count = 0, -1, If(l_dtt.Rows.Count > 1, -2, CInt(l_dtt.Rows(0)(0))))
            Catch ex As Exception
                p_str_error = ex.Message
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Valor de la columna para la base tomado de la fila del archivo (p_str_valor queda con el texto
        ''' del archivo), en la forma de su tipo (f_str_valorSegunTipo). En una llave (id_x) con campo foráneo se busca el id en
        ''' la tabla referida; si la base rechaza la búsqueda (la tabla no tiene ese campo), como si no estuviera: "".
        ''' </summary>
        Public Function f_str_valorRegistro(ByVal p_row_correspondencia As DataRow, ByVal p_row_archivo As DataRow, ByRef p_str_valor As String, Optional ByVal p_enu_tipo As samm_logica.enu_tipoConsulta = samm_logica.enu_tipoConsulta.unicoValor) As String
            Dim l_str_columna As String = CStr(p_row_correspondencia("columna"))
            Dim l_str_archivo As String = Convert.ToString(p_row_correspondencia("campoArchivo"))
            p_str_valor = If(l_str_archivo <> "" AndAlso p_row_archivo.Table.Columns.Contains(l_str_archivo), Convert.ToString(p_row_archivo(l_str_archivo)), "")
            Dim l_str_foranea As String = Convert.ToString(p_row_correspondencia("campoForanea"))
            If p_str_valor = "" OrElse Not l_str_columna.StartsWith("id_") OrElse l_str_foranea = "" OrElse l_str_foranea = "id" Then Return f_str_valorSegunTipo(p_str_valor, Convert.ToString(p_row_correspondencia("tipo")))
            Dim l_str_tabla As String = f_str_nombreTabla(l_str_columna.Substring(3))
            Try
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from [view_" & l_str_tabla & "] where [" & l_str_foranea.Replace("]", "") & "] = @p0 limit 1", p_str_valor)
                Return If(l_dtt.Rows.Count = 0, "", Convert.ToString(l_dtt.Rows(0)(0)))
            Catch ex As Exception
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' El texto del archivo como lo toma la base según el tipo de la columna: un sí o no (True/False, como lo sirve la
        ''' plantilla) como 1/0 y un número escrito en la cultura del programa (3100,5) con punto; si no se lee así, tal cual.
        ''' </summary>
        Private Shared Function f_str_valorSegunTipo(ByVal p_str_valor As String, ByVal p_str_tipo As String) As String
            Dim l_bln As Boolean, l_dec As Decimal
            If {"tinyint", "bit"}.Contains(p_str_tipo.ToLower) AndAlso Boolean.TryParse(p_str_valor, l_bln) Then Return If(l_bln, "1", "0")
            If {"decimal", "double", "float"}.Contains(p_str_tipo.ToLower) AndAlso Decimal.TryParse(p_str_valor, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, l_dec) Then Return l_dec.ToString(Globalization.CultureInfo.InvariantCulture)
            Return p_str_valor
        End Function
#End Region

#Region "Escritura"
        Private Function f_lst_valores(ByVal p_row_archivo As DataRow, ByVal p_dtt_correspondencia As DataTable, ByVal p_bln_padre As Boolean, ByRef p_str_error As String) As List(Of KeyValuePair(Of String, Object))
            Dim l_lst As New List(Of KeyValuePair(Of String, Object))
            For Each l_row As DataRow In p_dtt_correspondencia.Rows
                Dim l_str_columna As String = CStr(l_row("columna"))
                If l_str_columna = "id" OrElse l_lst.Any(Function(k) k.Key = l_str_columna) Then Continue For
                If p_dtt_correspondencia.Columns.Contains("esTablaPadre") AndAlso m_str_tablaConPunto.Contains(".") AndAlso CBool(If(IsDBNull(l_row("esTablaPadre")), True, l_row("esTablaPadre"))) <> p_bln_padre Then Continue For
                Dim l_str_texto As String = ""
                Dim l_str As String = f_str_valorRegistro(l_row, p_row_archivo, l_str_texto)
                If l_str_texto <> "" AndAlso l_str = "" Then p_str_error &= l_str_columna & ": " & l_str_texto & " no existe. "
                l_lst.Add(New KeyValuePair(Of String, Object)(l_str_columna, If(l_str = "", Nothing, CObj(l_str))))
            Next
            Return l_lst
        End Function

        ''' <summary>
        ''' Inserta la fila del archivo (en la tabla padre y en la hija si la tabla tiene punto); devuelve el id nuevo o el error. Un
        ''' documento toma luego, como todo documento nuevo, su número, estado inicial y primera historia (Documento.f_str_alCrearDocumento).
        ''' </summary>
        Public Function f_str_insertarRegistro(ByVal p_row_archivo As DataRow, ByVal p_dtt_correspondencia As DataTable, ByVal p_str_eid As String) As String
            Dim l_str_error As String = ""
            Dim l_lst_padre = f_lst_valores(p_row_archivo, p_dtt_correspondencia, True, l_str_error)
            Dim l_lst_hija = If(m_str_tablaConPunto.Contains("."), f_lst_valores(p_row_archivo, p_dtt_correspondencia, False, l_str_error), Nothing)
            If l_str_error <> "" Then Return l_str_error
            Try
                Dim l_str_tabla As String = m_str_tablaConPunto.Split("."c)(0)
                Dim l_lng_id As Long = f_lng_insertar(If(l_lst_hija Is Nothing, m_str_tablaConPunto, l_str_tabla), l_lst_padre, p_str_eid, 0)
                If l_lst_hija IsNot Nothing Then f_lng_insertar(m_str_tablaConPunto, l_lst_hija, p_str_eid, l_lng_id)
                If l_str_tabla = "doc_documento" Then l_str_error = samm_logica.Documento.f_str_alCrearDocumento(New samm_datos.doc_documento(CInt(l_lng_id), samm_web.web.f_int_usuarioActual()), samm_web.web.f_int_usuarioActual())
                Return If(l_str_error = "", CStr(l_lng_id), l_str_error)
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        Private Function f_lng_insertar(ByVal p_str_tabla As String, ByVal p_lst As List(Of KeyValuePair(Of String, Object)), ByVal p_str_eid As String, ByVal p_lng_id As Long) As Long
            Dim l_lst As New List(Of KeyValuePair(Of String, Object))(p_lst.Where(Function(k) k.Value IsNot Nothing))
            If p_lng_id > 0 Then l_lst.Insert(0, New KeyValuePair(Of String, Object)("id", p_lng_id))
            l_lst.AddRange({New KeyValuePair(Of String, Object)("eid", p_str_eid), New KeyValuePair(Of String, Object)("uid", Guid.NewGuid.ToString), New KeyValuePair(Of String, Object)("id_usuario_creo", samm_web.web.f_int_usuarioActual()), New KeyValuePair(Of String, Object)("fecha_creo", Now), New KeyValuePair(Of String, Object)("active", True)})
            Dim l_str_sql As String = "insert into [" & p_str_tabla & "] (" & String.Join(", ", l_lst.Select(Function(k) "[" & k.Key & "]")) & ") values (" & String.Join(", ", l_lst.Select(Function(k, i) "@p" & i)) & ")"
            Dim l_lng As Long = Idae.f_lng_ejecutar(Nothing, l_str_sql, l_lst.Select(Function(k) k.Value).ToArray)
            Return If(p_lng_id > 0, p_lng_id, l_lng)
        End Function

        ''' <summary>Actualiza el registro p_int_id con las columnas de la fila del archivo; "" o el error.</summary>
        Public Function f_str_actualizarRegistro(ByVal p_row_archivo As DataRow, ByVal p_int_id As Integer, ByVal p_dtt_correspondencia As DataTable) As String
            Dim l_str_error As String = ""
            Dim l_lst_padre = f_lst_valores(p_row_archivo, p_dtt_correspondencia, True, l_str_error)
            Dim l_lst_hija = If(m_str_tablaConPunto.Contains("."), f_lst_valores(p_row_archivo, p_dtt_correspondencia, False, l_str_error), Nothing)
            If l_str_error <> "" Then Return l_str_error
            Dim l_str As String = f_str_actualizar(If(l_lst_hija Is Nothing, m_str_tablaConPunto, m_str_tablaConPunto.Split("."c)(0)), l_lst_padre, p_int_id)
            If l_str = "" AndAlso l_lst_hija IsNot Nothing Then l_str = f_str_actualizar(m_str_tablaConPunto, l_lst_hija, p_int_id)
            Return l_str
        End Function

        Private Function f_str_actualizar(ByVal p_str_tabla As String, ByVal p_lst As List(Of KeyValuePair(Of String, Object)), ByVal p_int_id As Integer) As String
            Dim l_lst As New List(Of KeyValuePair(Of String, Object))(p_lst.Where(Function(k) k.Value IsNot Nothing))
            l_lst.Add(New KeyValuePair(Of String, Object)("id_usuario_modifico", samm_web.web.f_int_usuarioActual()))
            l_lst.Add(New KeyValuePair(Of String, Object)("fecha_modifico", Now))
            Dim l_objV As List(Of Object) = l_lst.Select(Function(k) k.Value).ToList
            l_objV.Add(p_int_id)
            Return Idae.f_str_ejecutarComandoSQL("update [" & p_str_tabla & "] set " & String.Join(", ", l_lst.Select(Function(k, i) "[" & k.Key & "] = @p" & i)) & " where id = @p" & l_lst.Count, l_objV.ToArray)
        End Function

        ''' <summary>
        ''' 1 si el archivo trae prefijo de documento (se crea entonces el histórico de estados), si no 0. Los documentos ya tienen
        ''' su primera fila de historia desde su insert (f_str_insertarRegistro): para ellos 0, así no se repite.
        ''' </summary>
        Public Function f_str_verificarPrefijo(ByVal p_dtt As DataTable) As Integer
            Return If(Not m_str_tablaConPunto.StartsWith("doc_documento") AndAlso p_dtt.Columns.Cast(Of DataColumn).Any(Function(c) c.ColumnName.ToLower.Contains("prefijo")), 1, 0)
        End Function

        ''' <summary>
        ''' Tras cargar documentos, lleva el consecutivo de cada subtipo (doc_subtipoDocumento.consecutivo) al
        ''' mayor número cargado con su prefijo.
        ''' </summary>
        Public Sub s_actualizarConsecutivo(ByVal p_row As DataRow)
            If Not m_str_tablaConPunto.StartsWith("doc_documento") Then Return
            Idae.f_str_ejecutarComandoSQL("update doc_subtipoDocumento s set consecutivo = (select max(d.documento_numero) from doc_documento d where d.prefijo = s.prefijo and d.active = 1) where exists (select 1 from doc_documento d where d.prefijo = s.prefijo and d.active = 1 and d.documento_numero > ifnull(s.consecutivo, 0))")
        End Sub
#End Region
    End Class

End Namespace

Namespace fenvovel_controles

    ''' <summary>La base de importación con el nombre que usan los importadores de precios y saldos.</summary>
    Public Class cargueArchivos
        Inherits samm_controles.cargueArchivos
    End Class

End Namespace
