Imports System.IO
Imports Microsoft.Reporting.WebForms
Imports capadatos.samm_datos
Imports reportes.samm_logica
Imports web = samm_web.web

Namespace reportes.samm_web

    ''' <summary>
    ''' El informe local de un reporte en el visor: sus datos, las variables de sesión que leen los .rdlc, y su
    ''' exportación (al navegador o a archivos del servidor en plantillas/temp).
    ''' </summary>
    Public Module informeLocal

        ''' <summary>
        ''' Da al informe las tablas del reporte (o las ya leídas, p_dttV_datos) como orígenes origen1, origen2 …, y las
        ''' mismas a cada subinforme que las pida.
        ''' </summary>
        Public Sub s_asignarDatasources(ByVal p_obj_reporte As InfoReporteLocal, ByVal p_obj_informe As LocalReport, Optional ByVal p_dttV_datos As DataTable() = Nothing)
            Dim l_dttV As DataTable() = If(p_dttV_datos, p_obj_reporte.f_dttV_dataSources(web.f_int_usuarioActual))
            p_obj_informe.DataSources.Clear()
            For Each l_dtt As DataTable In l_dttV
                p_obj_informe.DataSources.Add(New ReportDataSource(l_dtt.TableName, l_dtt))
            Next
            AddHandler p_obj_informe.SubreportProcessing, Sub(s As Object, e As SubreportProcessingEventArgs)
                                                              For Each l_dtt As DataTable In l_dttV
                                                                  e.DataSources.Add(New ReportDataSource(l_dtt.TableName, l_dtt))
                                                              Next
                                                          End Sub
        End Sub

        ''' <summary>
        ''' Variables de sesión que muestran los .rdlc: título y código del reporte, el texto de los filtros
        ''' ("campo = valor - …"), el título del eje Y del indicador y, para una cotización, la abreviatura de su moneda.
        ''' </summary>
        Public Sub s_establecerVariablesSesion(ByVal p_obj_reporte As InfoReporteLocal, ByVal p_obj_documento As doc_documento)
            Dim l_obj_sesion As HttpSessionState = HttpContext.Current.Session
            l_obj_sesion("samm_tituloReporte") = p_obj_reporte.a_str_nombreReporte
            l_obj_sesion("samm_codigoReporte") = p_obj_reporte.a_obj_reporte.a_str_reporte_codigo
            Dim l_lst As New List(Of String)
            For Each l_obj As rep_campoReporte In p_obj_reporte.a_arr_filtros
                If l_obj.getA_str_valor = "" Then Continue For
                Dim l_str_nombre As String = web.f_str_textoRecurso(l_obj.a_str_campoReporte, l_obj.a_str_tabla, True)
                l_lst.Add(If(l_str_nombre = "", l_obj.a_str_campoReporte, l_str_nombre) & " = " & l_obj.getA_str_valor)
            Next
            l_obj_sesion("samm_filtroReporte") = String.Join(" - ", l_lst)
            If p_obj_reporte.a_int_idIndicador > 0 Then l_obj_sesion("samm_tituloEjeY") = New rep_indicador(p_obj_reporte.a_int_idIndicador, -1).a_str_titulo
            If p_obj_documento IsNot Nothing Then l_obj_sesion("samm_monedaCotizacion") = New gen_moneda(p_obj_documento.a_int_id_moneda, -1).a_str_abreviatura
        End Sub

        ''' <summary>Envía el informe en PDF; con p_str_guardar (nombre de archivo) lo deja además en plantillas/temp.</summary>
        Public Sub s_exportarReportePDF(ByVal p_obj_informe As LocalReport, ByVal p_str_guardar As String)
            s_enviar(f_byteV_render(p_obj_informe, "PDF", p_str_guardar, "pdf"), "application/pdf", p_obj_informe.DisplayName & ".pdf")
        End Sub

        ''' <summary>Envía el informe como hoja de Excel; con p_str_guardar lo deja además en plantillas/temp.</summary>
        Public Sub s_exportarReporteExcel(ByVal p_obj_informe As LocalReport, ByVal p_str_guardar As String)
            s_enviar(f_byteV_render(p_obj_informe, "EXCEL", p_str_guardar, "xls"), "application/vnd.ms-excel", p_obj_informe.DisplayName & ".xls")
        End Sub

        ''' <summary>
        ''' Exportación masiva: deja la tabla como hoja de Excel &lt;nombre&gt;.xls en la carpeta de la categoría bajo
        ''' plantillas/temp/exportacionMasiva (o bajo p_str_rutaBase, ruta física).
        ''' </summary>
        Public Sub s_exportarExcelservidor(ByVal p_dtt As DataTable, ByVal p_str_nombre As String, ByVal p_str_carpeta As String, Optional ByVal p_str_rutaBase As String = Nothing)
            File.WriteAllText(f_str_rutaMasiva(p_str_carpeta, p_str_nombre, p_str_rutaBase), web.f_str_tablaHtml(p_dtt), Text.Encoding.UTF8)
        End Sub

        ''' <summary>Exportación masiva de un informe .rdlc: su hoja de Excel (nombre p_str_guardar o el del informe) en la carpeta de la categoría.</summary>
        Public Sub s_exportarReportesExcelaServidor(ByVal p_obj_informe As LocalReport, ByVal p_str_guardar As String, ByVal p_str_carpeta As String)
            File.WriteAllBytes(f_str_rutaMasiva(p_str_carpeta, If(String.IsNullOrEmpty(p_str_guardar), p_obj_informe.DisplayName, p_str_guardar), Nothing), p_obj_informe.Render("EXCEL"))
        End Sub

        ''' <summary>Carpeta física plantillas/temp (se crea si falta).</summary>
        Public Function f_str_carpetaTemporal(ParamArray p_strV_subcarpetas As String()) As String
            Dim l_str As String = Path.Combine({HttpContext.Current.Server.MapPath("~/plantillas/temp")}.Concat(p_strV_subcarpetas.Select(Function(s) f_str_nombreArchivo(s))).ToArray)
            Directory.CreateDirectory(l_str)
            Return l_str
        End Function

        ''' <summary>El texto como nombre de archivo: sin carpetas ni caracteres que el sistema no admite.</summary>
        Public Function f_str_nombreArchivo(ByVal p_str As String) As String
            Dim l_str As String = Path.GetFileName(If(p_str, "").Replace("\"c, "/"c))
            For Each l_chr As Char In Path.GetInvalidFileNameChars
                l_str = l_str.Replace(l_chr, "_"c)
            Next
            Return If(l_str.Trim(" "c, "."c) = "", "reporte", l_str)
        End Function

        Private Function f_str_rutaMasiva(ByVal p_str_carpeta As String, ByVal p_str_nombre As String, ByVal p_str_rutaBase As String) As String
            Dim l_str_carpeta As String = If(String.IsNullOrEmpty(p_str_rutaBase), f_str_carpetaTemporal("exportacionMasiva", If(p_str_carpeta, "")), Path.Combine(p_str_rutaBase, f_str_nombreArchivo(p_str_carpeta)))
            Directory.CreateDirectory(l_str_carpeta)
            Return Path.Combine(l_str_carpeta, f_str_nombreArchivo(p_str_nombre) & ".xls")
        End Function

        Private Function f_byteV_render(ByVal p_obj_informe As LocalReport, ByVal p_str_formato As String, ByVal p_str_guardar As String, ByVal p_str_extension As String) As Byte()
            Dim l_byteV As Byte() = p_obj_informe.Render(p_str_formato)
            If Not String.IsNullOrEmpty(p_str_guardar) Then File.WriteAllBytes(Path.Combine(f_str_carpetaTemporal(), f_str_nombreArchivo(p_str_guardar) & "." & p_str_extension), l_byteV)
            Return l_byteV
        End Function

        Private Sub s_enviar(ByVal p_byteV As Byte(), ByVal p_str_tipo As String, ByVal p_str_nombre As String)
            Dim l_obj_resp As HttpResponse = HttpContext.Current.Response
            l_obj_resp.Clear()
            l_obj_resp.ContentType = p_str_tipo
            l_obj_resp.AddHeader("Content-Disposition", "attachment; filename=" & f_str_nombreArchivo(p_str_nombre))
            l_obj_resp.BinaryWrite(p_byteV)
            l_obj_resp.End()
        End Sub
    End Module

End Namespace
