' Lets a user edit the page header and footer of a report definition and copy them into the report
' templates. When the report has no indicator rows, its .rdlc file fills two text boxes with the
' inner XML of PageHeader and PageFooter. On accept, the edited markup goes into the .rdlc files
' of seven folders, and each changed file is saved under plantillas. f_comprimir then packs those
' copies into reportes.zip, whose download link is shown. The checkboxes choose which sections are
' copied.
#Region "Imports"
Imports capadatos.samm_datos
Imports samm_web

Imports System
Imports System.Data
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Security.Cryptography
Imports System.IO
Imports System.Resources
Imports System.Data.Common
Imports System.Web.UI.HtmlControls
Imports System.Xml


#End Region

Namespace obtetor
Partial Class controles_rep_pop_encpie
    Inherits Componente

#Region "Métodos"
    ''' <summary>
    ''' Receives the report id as text and loads the editable header and footer, but only for a
    ''' report with no indicator rows.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' Implicit conversion from string, so a non-numeric parameter throws here; zero or
        ' negative leaves the form untouched.
        a_int_idRegistro = p_str
        If a_int_idRegistro > 0 Then
            Dim mostrarBotones As Boolean = False
            Dim dttRep As DataTable = rep_reporte.f_dttrep_reportes("id=" & a_int_idRegistro, "", "id,reporte_codigo", "")
            ' Requires the report row to exist, since Rows(0) is read without a count check.
            Dim dttInd As DataTable = rep_indicador.f_dttrep_indicadores("id_reporte=" + dttRep.Rows(0)("id").ToString, "", "id_reporte", "")
            If dttInd.Rows.Count <= 0 Then
                mostrarBotones = True
            End If

            If mostrarBotones Then
                Dim p_str_sitio As String
                Dim nod_nodoPie As XmlNode
                Dim nod_nodoEnc As XmlNode
                Dim doc As New XmlDocument()
                ' Stops the loader from resolving external DTDs or entities referenced by the
                ' .rdlc file.
                doc.XmlResolver = Nothing
                ' A reporte_codigo of "ABC" maps to ~/reportes/ABC.rdlc.
                p_str_sitio = "~/reportes/" & dttRep.Rows(0)("reporte_codigo").ToString & ".rdlc"
                doc.Load(HttpContext.Current.Server.MapPath(p_str_sitio))
                nod_nodoPie = doc("Report")("PageFooter")
                nod_nodoEnc = doc("Report")("PageHeader")
                ' A missing section empties the text box and disables its checkbox, so it cannot
                ' be selected for copying.
                If nod_nodoEnc IsNot Nothing Then
                    txt_encabezado.Text = nod_nodoEnc.InnerXml
                    chb_enc.Enabled = True
                Else
                    txt_encabezado.Text = ""
                    chb_enc.Enabled = False
                End If
                If nod_nodoPie IsNot Nothing Then
                    txt_pie.Text = nod_nodoPie.InnerXml
                    chb_pie.Enabled = True
                Else
                    txt_pie.Text = ""
                    chb_pie.Enabled = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the chosen header and footer markup into each .rdlc file of the list; a file is saved
    ''' only if at least one section was actually replaced.
    ''' </summary>
    Public Sub s_cambiarTags(p_nod_nodoPie As XmlNode, p_nod_nodoEnc As XmlNode, p_str_archivos As String())
        Dim hacerOperacion As Boolean
        Dim doc As New XmlDocument()
        Dim nod_nodoEnc As XmlNode
        Dim nod_nodoPie As XmlNode
        Dim p_str_sitio As String

        doc.XmlResolver = Nothing
        For i = 0 To p_str_archivos.Length - 1
            hacerOperacion = False
            ' The extension match is case-sensitive, so ".RDLC" files are skipped.
            If p_str_archivos(i).Substring(p_str_archivos(i).LastIndexOf(".")) = ".rdlc" Then
                doc.Load(p_str_archivos(i))
                nod_nodoPie = doc("Report")("PageFooter")
                nod_nodoEnc = doc("Report")("PageHeader")

                ' Copying through InnerXml moves markup as text between two XmlDocument instances,
                ' without importing nodes.
                If chb_enc.Checked And nod_nodoEnc IsNot Nothing And p_nod_nodoEnc IsNot Nothing Then
                    hacerOperacion = True
                    nod_nodoEnc.InnerXml = p_nod_nodoEnc.InnerXml
                End If
                If chb_pie.Checked And nod_nodoPie IsNot Nothing And p_nod_nodoPie IsNot Nothing Then
                    hacerOperacion = True
                    nod_nodoPie.InnerXml = p_nod_nodoPie.InnerXml
                End If

                If hacerOperacion Then
                    ' The output goes beside the source under plantillas, e.g.
                    ' C:\site\reportes\cat\a.rdlc becomes C:\site\plantillas\reportes\cat\a.rdlc;
                    ' the original file is not overwritten.
                    p_str_sitio = p_str_archivos(i).Replace("\reportes\".Replace("\"c, Path.DirectorySeparatorChar), "\plantillas\reportes\".Replace("\"c, Path.DirectorySeparatorChar))
                    s_crearDirectorio(p_str_sitio)
                    doc.Save(p_str_sitio)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Ensures the folder of a file path exists; CreateDirectory also creates any missing parent
    ''' folders.
    ''' </summary>
    Public Sub s_crearDirectorio(p_str_path As String)
        ' Keeps everything before the last separator: "C:\a\b\x.rdlc" becomes "C:\a\b".
        p_str_path = p_str_path.Remove(p_str_path.Length - (p_str_path.Length - p_str_path.LastIndexOf(Path.DirectorySeparatorChar)))
        If Not Directory.Exists(p_str_path) Then
            Directory.CreateDirectory(p_str_path)
        End If
    End Sub
#End Region
#Region "Controles"
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        Dim dv As DataView
        If chb_enc.Checked Or chb_pie.Checked Then
            Dim mostrarBotones As Boolean = False
            Dim dttRep As DataTable = rep_reporte.f_dttrep_reportes("id=" & a_int_idRegistro, "", "id,reporte_codigo", "")
            Dim dttInd As DataTable = rep_indicador.f_dttrep_indicadores("id_reporte=" + dttRep.Rows(0)("id").ToString, "", "id_reporte", "")
            If dttInd.Rows.Count <= 0 Then
                mostrarBotones = True
            End If

            If mostrarBotones Then
                Dim p_str_sitio As String
                Dim nod_nodoPie As XmlNode
                Dim nod_nodoEnc As XmlNode
                Dim doc As New XmlDocument()
                doc.XmlResolver = Nothing
                p_str_sitio = "~/reportes/" & dttRep.Rows(0)("reporte_codigo").ToString & ".rdlc"
                doc.Load(HttpContext.Current.Server.MapPath(p_str_sitio))
                nod_nodoPie = doc("Report")("PageFooter")
                nod_nodoEnc = doc("Report")("PageHeader")

                ' The edits change only this in-memory document; they serve as the source markup
                ' for s_cambiarTags and this file is never saved.
                If nod_nodoEnc IsNot Nothing Then
                    nod_nodoEnc.InnerXml = txt_encabezado.Text
                End If
                If nod_nodoPie IsNot Nothing Then
                    nod_nodoPie.InnerXml = txt_pie.Text
                End If

                Dim archivos As String()

                ' The same seven folders are read by f_comprimir, so both lists must stay in step.
                Dim sp_carpeta As String() = Split("cat,cnt,doc,equ,formatos,ort,ter", ",")
                For j = 0 To sp_carpeta.Length - 1
                    archivos = Directory.GetFiles(HttpContext.Current.Server.MapPath("~/reportes/" & sp_carpeta(j) & "/"))
                    s_cambiarTags(nod_nodoPie, nod_nodoEnc, archivos)
                Next

            End If
            ' Runs even when the report has indicators and nothing was rewritten, so the archive
            ' then holds whatever plantillas already contains.
            Me.f_comprimir()
            dv = New DataView(web.f_dtt_archivosXcarpeta("../../plantillas"))
            ' Success is judged only by a file named reportes.zip being listed, and its "link"
            ' column becomes the download URL.
            dv.RowFilter = "archivo like '%reportes.zip%'"
            If dv.ToTable.Rows.Count > 0 Then
                lbl_mensajeFInal.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
                lbl_mensajeFInal.Visible = True
                hyp_link.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "descargar")
                hyp_link.NavigateUrl = dv.ToTable.Rows(0)("link").ToString
                hyp_link.Visible = True
            Else
                lbl_mensajeFInal.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "errorProceso")
            End If

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Gathers every file in the seven plantillas report folders and zips them into
    ''' ~/plantillas/reportes.zip; with no files it returns without creating an archive.
    ''' </summary>
    Public Sub f_comprimir()
        Dim comprimir As New ZipUtil
        Dim carpeta As String
        Dim archivos As String()

        Dim sp_carpeta As String() = Split("cat,cnt,doc,equ,formatos,ort,ter", ",")
        carpeta = ""
        For j = 0 To sp_carpeta.Length - 1
            archivos = Directory.GetFiles(HttpContext.Current.Server.MapPath("~/plantillas/reportes/" & sp_carpeta(j) & "/"))
            For i = 0 To archivos.Length - 1
                carpeta = carpeta & archivos(i) & ","
            Next

        Next
        If carpeta.Length = 0 Then
            Exit Sub
        End If
        ' Drops the trailing comma before splitting: "a,b," becomes "a,b" and then {a, b}.
        Dim sp_archivos = Split(carpeta.Remove(carpeta.Length - (carpeta.Length - carpeta.LastIndexOf(","))), ",")
        comprimir.Comprimir(sp_archivos, HttpContext.Current.Server.MapPath("~/plantillas/reportes.zip"), False, "plantillas\", Nothing)
    End Sub
End Class
End Namespace
