' STAND-IN: Microsoft.Reporting.WebForms (el visor y el motor de informes RDLC), que no se sirve para
' Mono. Sólo los tipos y miembros que usa el código. No dibuja el diseño del .rdlc: muestra los datos
' del informe (cada origen de datos como una tabla, y los de los subinformes que nombra el .rdlc, que
' pide con SubreportProcessing); Render da esas tablas en HTML, en una hoja para Excel o en un PDF de texto.

Imports System.IO
Imports System.Xml.Linq

Namespace Microsoft.Reporting.WebForms

    Public Enum ProcessingMode
        Local = 0
        Remote = 1
    End Enum

    Public Enum Severity
        Warning = 0
        [Error] = 1
    End Enum

    Public Class Warning
        Public Property Code As String = ""
        Public Property Message As String = ""
        Public Property Severity As Severity = Severity.Warning
    End Class

    ''' <summary>Un origen de datos con nombre: una DataTable (o cualquier IEnumerable de filas).</summary>
    Public Class ReportDataSource
        Public Property Name As String
        Public Property Value As Object
        ''' <summary>Id del origen de datos de la página (ObjectDataSource…) que da Value al dibujarse, como en el marcado.</summary>
        Public Property DataSourceId As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal p_str_nombre As String, ByVal p_obj_valor As Object)
            Name = p_str_nombre
            Value = p_obj_valor
        End Sub

        ''' <summary>Los datos como tabla.</summary>
        Public Function f_dtt_tabla() As DataTable
            If TypeOf Value Is DataTable Then Return CType(Value, DataTable)
            If TypeOf Value Is DataView Then Return CType(Value, DataView).ToTable
            If TypeOf Value Is DataSet AndAlso CType(Value, DataSet).Tables.Count > 0 Then Return CType(Value, DataSet).Tables(0)
            Dim l_dtt As New DataTable(Name)
            If TypeOf Value Is IEnumerable Then
                l_dtt.Columns.Add("valor")
                ' Any other IEnumerable becomes one text column "valor" holding each item's
                ' string, whereas the real engine maps each object's public properties to report
                ' fields.
                For Each l_obj As Object In CType(Value, IEnumerable)
                    l_dtt.Rows.Add(Convert.ToString(l_obj))
                Next
            End If
            Return l_dtt
        End Function
    End Class

    ''' <summary>Parámetro del informe (nombre y valores).</summary>
    Public Class ReportParameter
        Public Property Name As String
        Public Property Values As New List(Of String)

        Public Sub New(ByVal p_str_nombre As String, ByVal ParamArray p_strV_valores As String())
            Name = p_str_nombre
            Values.AddRange(p_strV_valores)
        End Sub
    End Class

    Public Class ReportDataSourceCollection
        Inherits ObjectModel.Collection(Of ReportDataSource)
    End Class

    Public Class SubreportProcessingEventArgs
        Inherits EventArgs

        Public ReadOnly Property ReportPath As String
        Public ReadOnly Property DataSources As New ReportDataSourceCollection

        Public Sub New(ByVal p_str_ruta As String)
            ReportPath = p_str_ruta
        End Sub
    End Class

    Public Delegate Sub SubreportProcessingEventHandler(ByVal sender As Object, ByVal e As SubreportProcessingEventArgs)

    ''' <summary>El informe local: su .rdlc, sus orígenes de datos y su salida.</summary>
    Public Class LocalReport
        Public Property ReportPath As String = ""
        Public Property DisplayName As String = ""
        Public Property EnableExternalImages As Boolean
        Public Property EnableHyperlinks As Boolean
        Public ReadOnly Property DataSources As New ReportDataSourceCollection

        Public Event SubreportProcessing As SubreportProcessingEventHandler

        ''' <summary>
        ''' Empty body: the real LocalReport makes report expressions run in the current application
        ''' domain, but here nothing changes.
        ''' </summary>
        Public Sub ExecuteReportInCurrentAppDomain(ByVal p_obj_evidencia As Security.Policy.Evidence)
        End Sub

        ''' <summary>
        ''' Empty body: the real method adds the named assembly to those that report code may call,
        ''' but here the name is ignored.
        ''' </summary>
        Public Sub AddTrustedCodeModuleInCurrentAppDomain(ByVal p_str_ensamblado As String)
        End Sub

        Public ReadOnly Property Parametros As New Dictionary(Of String, ReportParameter)(StringComparer.OrdinalIgnoreCase)

        Public Sub SetParameters(ByVal p_lst As IEnumerable(Of ReportParameter))
            For Each l_par As ReportParameter In p_lst
                ' Any name is stored, even one the .rdlc does not declare, whereas the real
                ' LocalReport throws for a parameter that is not defined in the report.
                Parametros(l_par.Name) = l_par
            Next
        End Sub

        Public Sub SetParameters(ByVal p_par As ReportParameter)
            Parametros(p_par.Name) = p_par
        End Sub

        ''' <summary>
        ''' Empty body, unlike the real Refresh, which has the report processed again; here the
        ''' tables are rebuilt on every render anyway.
        ''' </summary>
        Public Sub Refresh()
        End Sub

        ''' <summary>Nombres de los subinformes del .rdlc (elementos Subreport/ReportName).</summary>
        Public Function f_lstSubinformes() As List(Of String)
            Dim l_lst As New List(Of String)
            If ReportPath = "" OrElse Not File.Exists(ReportPath) Then Return l_lst
            Try
                For Each l_elm As XElement In XDocument.Load(ReportPath).Descendants.Where(Function(x) x.Name.LocalName = "Subreport")
                    Dim l_nom As XElement = l_elm.Elements.FirstOrDefault(Function(x) x.Name.LocalName = "ReportName")
                    If l_nom IsNot Nothing Then l_lst.Add(l_nom.Value)
                Next
            Catch ex As System.Xml.XmlException
            End Try
            Return l_lst
        End Function

        ''' <summary>Título y tablas: los orígenes del informe y los que dan los subinformes.</summary>
        Public Function f_lstTablas(ByRef p_str_titulo As String) As List(Of KeyValuePair(Of String, DataTable))
            p_str_titulo = If(DisplayName <> "", DisplayName, Path.GetFileNameWithoutExtension(ReportPath))
            Dim l_lst As New List(Of KeyValuePair(Of String, DataTable))
            For Each l_ds As ReportDataSource In DataSources
                l_lst.Add(New KeyValuePair(Of String, DataTable)(l_ds.Name, l_ds.f_dtt_tabla))
            Next
            For Each l_str As String In f_lstSubinformes()
                Dim l_arg As New SubreportProcessingEventArgs(l_str)
                RaiseEvent SubreportProcessing(Me, l_arg)
                For Each l_ds As ReportDataSource In l_arg.DataSources
                    l_lst.Add(New KeyValuePair(Of String, DataTable)(l_str & " / " & l_ds.Name, l_ds.f_dtt_tabla))
                Next
            Next
            Return l_lst
        End Function

        ''' <summary>El informe en HTML.</summary>
        Public Function f_str_html() As String
            Dim l_str_titulo As String = ""
            Dim l_sb As New Text.StringBuilder
            For Each l_par In f_lstTablas(l_str_titulo)
                l_sb.Append("<h3 class=""rpt_origen"">").Append(HttpUtility.HtmlEncode(l_par.Key)).Append("</h3><table class=""rpt_datos"" border=""1"" cellspacing=""0""><tr>")
                For Each l_col As DataColumn In l_par.Value.Columns
                    l_sb.Append("<th>").Append(HttpUtility.HtmlEncode(l_col.ColumnName)).Append("</th>")
                Next
                l_sb.Append("</tr>")
                For Each l_row As DataRow In l_par.Value.Rows
                    l_sb.Append("<tr>")
                    For Each l_obj As Object In l_row.ItemArray
                        l_sb.Append("<td>").Append(HttpUtility.HtmlEncode(Convert.ToString(l_obj))).Append("</td>")
                    Next
                    l_sb.Append("</tr>")
                Next
                l_sb.Append("</table>")
            Next
            Dim l_str_param As String = String.Join("", Parametros.Values.Select(Function(p) "<div class=""rpt_parametro"">" & HttpUtility.HtmlEncode(p.Name & ": " & String.Join(", ", p.Values)) & "</div>"))
            Return "<div class=""rpt_informe""><h2 class=""rpt_titulo"">" & HttpUtility.HtmlEncode(l_str_titulo) & "</h2>" & l_str_param & l_sb.ToString & "</div>"
        End Function

        ''' <summary>
        ''' Exporta el informe: "PDF" da un PDF con los datos como texto, "EXCEL" una hoja (tabla HTML que
        ''' Excel abre), lo demás el HTML del informe.
        ''' </summary>
        Public Function Render(ByVal format As String, ByVal deviceInfo As String, ByRef mimeType As String, ByRef encoding As String,
                               ByRef fileNameExtension As String, ByRef streams As String(), ByRef warnings As Warning()) As Byte()
            streams = New String() {}
            ' Warnings are always empty here, whereas the real Render returns processing and
            ' rendering warnings.
            warnings = New Warning() {}
            encoding = "utf-8"
            Select Case If(format, "").ToUpperInvariant
                Case "PDF"
                    mimeType = "application/pdf"
                    fileNameExtension = "pdf"
                    Return f_byteV_pdf()
                ' "EXCELOPENXML" also gives the HTML sheet with the xls extension, whereas the
                ' real renderer produces an xlsx workbook.
                Case "EXCEL", "EXCELOPENXML", "XLS"
                    mimeType = "application/vnd.ms-excel"
                    fileNameExtension = "xls"
                Case Else
                    mimeType = "text/html"
                    fileNameExtension = "html"
            End Select
            Return Text.Encoding.UTF8.GetBytes("<html><head><meta charset=""utf-8"" /></head><body>" & f_str_html() & "</body></html>")
        End Function

        Public Function Render(ByVal format As String) As Byte()
            Dim l_str_mime As String = "", l_str_cod As String = "", l_str_ext As String = ""
            Dim l_strV As String() = Nothing
            Dim l_wrnV As Warning() = Nothing
            Return Render(format, "", l_str_mime, l_str_cod, l_str_ext, l_strV, l_wrnV)
        End Function

        ''' <summary>PDF de una o más páginas con el título y las filas de cada tabla (campos separados por " | ").</summary>
        Private Function f_byteV_pdf() As Byte()
            Dim l_str_titulo As String = ""
            Dim l_lst_lineas As New List(Of String)
            For Each l_par In f_lstTablas(l_str_titulo)
                l_lst_lineas.Add("")
                l_lst_lineas.Add("[" & l_par.Key & "]")
                l_lst_lineas.Add(String.Join(" | ", l_par.Value.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
                For Each l_row As DataRow In l_par.Value.Rows
                    l_lst_lineas.Add(String.Join(" | ", l_row.ItemArray.Select(Function(o) Convert.ToString(o))))
                Next
            Next
            l_lst_lineas.Insert(0, l_str_titulo)
            Dim l_lstV_paginas As List(Of List(Of String)) = l_lst_lineas.Select(Function(l, i) New With {l, i}).GroupBy(Function(x) x.i \ 60).Select(Function(g) g.Select(Function(x) x.l).ToList).ToList
            Dim l_lst_obj As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>", "", "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"}
            Dim l_lst_hijos As New List(Of String)
            For Each l_pag As List(Of String) In l_lstV_paginas
                Dim l_sb As New Text.StringBuilder("BT /F1 9 Tf 40 800 Td 12 TL")
                For Each l_str As String In l_pag
                    l_sb.Append(" (").Append(l_str.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)")).Append(") '")
                Next
                l_sb.Append(" ET")
                l_lst_obj.Add("<< /Length " & Text.Encoding.GetEncoding(28591).GetByteCount(l_sb.ToString) & " >>" & vbLf & "stream" & vbLf & l_sb.ToString & vbLf & "endstream")
                l_lst_obj.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & l_lst_obj.Count & " 0 R >>")
                l_lst_hijos.Add(l_lst_obj.Count & " 0 R")
            Next
            l_lst_obj(1) = "<< /Type /Pages /Kids [" & String.Join(" ", l_lst_hijos) & "] /Count " & l_lst_hijos.Count & " >>"
            Dim l_enc As Text.Encoding = Text.Encoding.GetEncoding(28591)
            Using l_ms As New MemoryStream
                Dim l_lst_pos As New List(Of Long)
                Dim s_esc = Sub(p_str As String)
                                Dim l_b As Byte() = l_enc.GetBytes(p_str)
                                l_ms.Write(l_b, 0, l_b.Length)
                            End Sub
                s_esc("%PDF-1.4" & vbLf)
                For l_int_i As Integer = 0 To l_lst_obj.Count - 1
                    l_lst_pos.Add(l_ms.Position)
                    s_esc((l_int_i + 1) & " 0 obj" & vbLf & l_lst_obj(l_int_i) & vbLf & "endobj" & vbLf)
                Next
                Dim l_lng_xref As Long = l_ms.Position
                s_esc("xref" & vbLf & "0 " & (l_lst_obj.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each l_lng As Long In l_lst_pos
                    s_esc(l_lng.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                s_esc("trailer" & vbLf & "<< /Size " & (l_lst_obj.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & l_lng_xref & vbLf & "%%EOF")
                Return l_ms.ToArray
            End Using
        End Function
    End Class

    ''' <summary>El visor: muestra el informe local (sus datos en tablas).</summary>
    Public Class ReportViewer
        Inherits WebControl

        Public ReadOnly Property LocalReport As New LocalReport
        ''' <summary>
        ''' ProcessingMode and the display flags below are only stored; RenderContents always shows
        ''' LocalReport as plain tables, with none of the toolbar, print or export controls of the
        ''' real viewer.
        ''' </summary>
        Public Property ProcessingMode As ProcessingMode = ProcessingMode.Local
        Public Property ShowToolBar As Boolean = True
        Public Property ShowPrintButton As Boolean = True
        Public Property ShowExportControls As Boolean = True
        Public Property AsyncRendering As Boolean
        Public Property SizeToReportContent As Boolean

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            For Each l_ds As ReportDataSource In LocalReport.DataSources
                Dim l_ids As IDataSource = If(l_ds.Value Is Nothing AndAlso l_ds.DataSourceId <> "", TryCast(NamingContainer.FindControl(l_ds.DataSourceId), IDataSource), Nothing)
                If l_ids IsNot Nothing Then l_ids.GetView("").Select(DataSourceSelectArguments.Empty, Sub(d) l_ds.Value = d)
            Next
            writer.Write(LocalReport.f_str_html())
        End Sub
    End Class

End Namespace
