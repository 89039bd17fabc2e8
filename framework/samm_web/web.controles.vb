Imports System.IO
Imports capadatos

Namespace samm_web

    ''' <summary>Lo que los controles compartidos y las clases base piden al módulo web: archivos, exportación, barra y textos.</summary>
    Partial Public Class web

        ''' <summary>La base de los controles de usuario con el nombre web.Componente (así lo escriben dos controles).</summary>
        Public Class Componente
            Inherits samm_web.Componente
        End Class

        Public Shared Function f_bln_empresaActualEsHoja() As Boolean
            Dim l_obj As Object = If(HttpContext.Current Is Nothing OrElse HttpContext.Current.Session Is Nothing, Nothing, HttpContext.Current.Session("samm_nodoHoja"))
            Return If(l_obj Is Nothing, f_bol_esEmpresaHoja(f_str_empresaActual()), CBool(l_obj))
        End Function

        ''' <summary>Preferencia del usuario: los botones sin permiso se ocultan (1) en vez de mostrarse inhabilitados.</summary>
        Public Shared Function f_bln_ocultarBotones() As Boolean
            Return f_str_leerPreferencia("ocultarBotones") = "1"
        End Function

        ''' <summary>Formulario al lado de la grilla: la disposición samm_disposicionPantalla que guarda Girar es "0" (con "1" o sin ella, debajo).</summary>
        Public Shared Function f_bol_formularioHorizontal() As Boolean
            Return Not f_str_leerPreferencia("samm_disposicionPantalla") = "" AndAlso Not f_str_leerPreferencia("samm_disposicionPantalla") = "1"
        End Function

        ''' <summary>Token del API de la aplicación (parámetro tokenAPI de gen_config).</summary>
        Public Shared Function f_str_tokenAPI() As String
            Return f_str_parametroGeneral("tokenAPI", "general", f_str_empresaActual("gen_config"))
        End Function

        ''' <summary>Deja el texto listo para un parámetro de URL: los saltos pasan a espacio y las comillas, #, &amp; y ; se escriben en %xx (así un filtro con 'texto' llega entero).</summary>
        Public Shared Function f_str_limpiarUrl(ByVal p_obj_texto As Object) As String
            Dim l_str As String = If(p_obj_texto Is Nothing OrElse IsDBNull(p_obj_texto), "", CStr(p_obj_texto))
            Return Regex.Replace(Regex.Replace(l_str, "[\r\n]+", " "), "['""#&;]", Function(m) Uri.HexEscape(m.Value(0))).Trim
        End Function

        ''' <summary>Filas por página de las grillas: preferencia del usuario o 20.</summary>
        Public Shared Function f_int_numeroRegistrosGrilla() As Integer
            Dim l_int As Integer
            Return If(Integer.TryParse(f_str_leerPreferencia(samm_logica.enu_preferencias.top.ToString), l_int) AndAlso l_int > 0, l_int, 20)
        End Function

        ''' <summary>Registros que lista una búsqueda avanzada (parámetro topBusquedas, 100 si no está).</summary>
        Public Shared Function f_int_maximosRegistrosEnBusquedaAvanzada() As Integer
            Dim l_int As Integer
            Return If(Integer.TryParse(f_str_parametroGeneral("topBusquedas", "general", f_str_empresaActual("gen_config")), l_int) AndAlso l_int > 0, l_int, 100)
        End Function

        ''' <summary>Guarda el archivo subido en la ruta (física) si su extensión es la pedida ("*" o vacía: cualquiera); "" o el error.</summary>
        Public Shared Function f_str_subirArchivo(ByVal p_str_ruta As String, ByVal p_obj_archivo As HttpPostedFile, Optional ByVal p_str_extension As String = "*") As String
            If p_obj_archivo Is Nothing OrElse p_obj_archivo.ContentLength = 0 Then Return f_str_textoRecurso("res_mensajes", "archivoVacio")
            Dim l_str_ext As String = Path.GetExtension(p_obj_archivo.FileName).TrimStart("."c)
            If p_str_extension <> "" AndAlso p_str_extension <> "*" AndAlso Not l_str_ext.Equals(p_str_extension, StringComparison.OrdinalIgnoreCase) Then
                Return f_str_textoRecurso("res_mensajes", "extensionNoPermitida") & " (" & p_str_extension & ")"
            End If
            Try
                Directory.CreateDirectory(Path.GetDirectoryName(p_str_ruta))
                p_obj_archivo.SaveAs(p_str_ruta)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Archivos de una carpeta (ruta virtual o física): nombre, ruta, tamano, fecha y archivo (el nombre, como lo leen 018, 035 y 039).</summary>
        Public Shared Function f_dtt_archivosXcarpeta(ByVal p_str_carpeta As String) As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("nombre")
            l_dtt.Columns.Add("ruta")
            l_dtt.Columns.Add("tamano", GetType(Long))
            l_dtt.Columns.Add("fecha", GetType(Date))
            l_dtt.Columns.Add("archivo", GetType(String), "nombre")
            l_dtt.Columns.Add("link", GetType(String), "ruta")
            Dim l_str_fisica As String = If(Path.IsPathRooted(p_str_carpeta), p_str_carpeta, HttpContext.Current.Server.MapPath(p_str_carpeta))
            If Directory.Exists(l_str_fisica) Then
                For Each l_obj As FileInfo In New DirectoryInfo(l_str_fisica).GetFiles.OrderBy(Function(f) f.Name)
                    l_dtt.Rows.Add(l_obj.Name, p_str_carpeta.TrimEnd("/"c) & "/" & l_obj.Name, l_obj.Length, l_obj.LastWriteTime)
                Next
            End If
            Return l_dtt
        End Function

        ''' <summary>
        ''' Envía la tabla al navegador como hoja de Excel (tabla HTML con tipo de contenido de Excel). El tercer
        ''' argumento es la respuesta a usar o, como lo pasa el visor de reportes (guardarExcel), un nombre de archivo
        ''' con que la hoja queda además en plantillas/temp.
        ''' </summary>
        Public Shared Sub s_exportarExcel(ByVal p_dtt As DataTable, ByVal p_str_nombre As String, Optional ByVal p_obj_respuesta As Object = Nothing)
            If TypeOf p_obj_respuesta Is String AndAlso CStr(p_obj_respuesta) <> "" Then
                File.WriteAllText(Path.Combine(reportes.samm_web.f_str_carpetaTemporal(), reportes.samm_web.f_str_nombreArchivo(CStr(p_obj_respuesta)) & ".xls"), f_str_tablaHtml(p_dtt), Encoding.UTF8)
            End If
            Dim l_obj_resp As HttpResponse = If(TryCast(p_obj_respuesta, HttpResponse), HttpContext.Current.Response)
            l_obj_resp.Clear()
            l_obj_resp.ContentType = "application/vnd.ms-excel"
            l_obj_resp.ContentEncoding = Encoding.UTF8
            l_obj_resp.AddHeader("Content-Disposition", "attachment; filename=" & p_str_nombre & ".xls")
            l_obj_resp.Write(f_str_tablaHtml(p_dtt))
            l_obj_resp.End()
        End Sub

        ''' <summary>La tabla como &lt;table&gt; HTML con una fila de títulos (nombres de columna).</summary>
        Public Shared Function f_str_tablaHtml(ByVal p_dtt As DataTable) As String
            Dim l_sb As New StringBuilder("<meta charset=""utf-8"" /><table border=""1""><tr>")
            For Each l_col As DataColumn In p_dtt.Columns
                l_sb.Append("<th>").Append(HttpUtility.HtmlEncode(l_col.ColumnName)).Append("</th>")
            Next
            l_sb.Append("</tr>")
            For Each l_row As DataRow In p_dtt.Rows
                l_sb.Append("<tr>")
                For Each l_col As DataColumn In p_dtt.Columns
                    l_sb.Append("<td>").Append(HttpUtility.HtmlEncode(Convert.ToString(l_row(l_col)))).Append("</td>")
                Next
                l_sb.Append("</tr>")
            Next
            Return l_sb.Append("</table>").ToString
        End Function

        ''' <summary>El HTML que el control genera (para los bloques de información).</summary>
        Public Shared Function f_str_controlToHtmlPlano(ByVal p_ctl As Control, Optional ByVal p_bln_sinSaltos As Boolean = False) As String
            If p_ctl Is Nothing Then Return ""
            Using l_obj_sw As New StringWriter
                Using l_obj_hw As New HtmlTextWriter(l_obj_sw)
                    p_ctl.RenderControl(l_obj_hw)
                End Using
                Return If(p_bln_sinSaltos, l_obj_sw.ToString.Replace(vbCr, "").Replace(vbLf, ""), l_obj_sw.ToString)
            End Using
        End Function
    End Class

End Namespace
