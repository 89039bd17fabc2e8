Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_web.web

Namespace obtetor
Partial Class controles_rep_pop_rdlReporte
    Inherits Componente

    ''' <summary>
    ''' Report record the control edits. Field initializers run for every new control instance, so
    ''' on a postback this starts as Nothing and each method that needs it rebuilds it from
    ''' a_int_idRegistro and the current user.
    ''' </summary>
    Public t_obj_reporte As capadatos.samm_datos.rep_reporte = Nothing
    ''' <summary>
    ''' Subreport entries read from the current .rdlc. Each entry is a relative URL or an "Archivo
    ''' no presente: ..." message, and the entries are in the same order as the grid rows built from
    ''' them. Both s_cargarSubReporte and s_guardarArchivo empty the list before refilling it.
    ''' </summary>
    Private t_lst_subReporte As System.Collections.Generic.List(Of String) = Nothing
    ''' <summary>
    ''' Folder prefix of the report code, including its trailing "/": "ventas/" for "ventas/mensual"
    ''' and "" for a code without "/". s_guardarArchivo sets it on upload, or s_cargarSubReporte
    ''' sets it lazily. It is put in front of bare file names so that uploads and subreports stay in
    ''' the report's folder.
    ''' </summary>
    Private t_str_tempSubPath As String

#Region "Propiedades de página"
    Protected Overloads ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected Shadows ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Binds the control to a report id given from outside. The base class records the id, it is
    ''' also kept for later saves, and then the report link and subreport grid are filled.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id
        Call s_cargarReporte(p_id)
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The id is read from the query string only on the first request. Postbacks do not
            ' read it again; s_guardarArchivo rebuilds the record from a_int_idRegistro as it
            ' stands.
            a_int_idRegistro = CInt(Request.QueryString("id"))
            Call s_inicializarControles()
        Else
        End If
    End Sub

    ''' <summary>
    ''' Setup for the first load. The Boolean result of s_verificarReporte is ignored here, so an
    ''' invalid or missing file only shows its message. Unlike s_cargarReporte, this does not load
    ''' the subreport grid.
    ''' </summary>
    Private Sub s_inicializarControles()
        If t_obj_reporte Is Nothing Then t_obj_reporte = New samm_datos.rep_reporte(a_int_idRegistro, f_int_usuarioActual())
        Call s_verificarReporte(t_obj_reporte)
        lbl_nuevoRdl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
    End Sub

    Private Sub s_cargarReporte(ByVal p_idReporte As Integer)
        a_int_idRegistro = p_idReporte
        If t_obj_reporte Is Nothing Then t_obj_reporte = New samm_datos.rep_reporte(a_int_idRegistro, f_int_usuarioActual())
        ' Only a code that passes the name checks and exists on disk gets the link and the
        ' subreport grid. The link then replaces the one s_verificarReporte set and uses forward
        ' slashes, so "ventas\mensual" becomes "ventas/mensual".
        If s_verificarReporte(t_obj_reporte) Then
            hyp_rdl.NavigateUrl = "../../reportes/" & t_obj_reporte.a_str_reporte_codigo & ".rdlc"
            hyp_rdl.Text = t_obj_reporte.a_str_reporte_codigo.Replace("\", "/")
            Call s_cargarSubReporte(t_obj_reporte.a_str_reporte_codigo.Replace("\", "/"))
        End If
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Call s_guardarArchivo()
    End Sub

    ''' <summary>
    ''' Saves in three stages. First it stores the main .rdlc, or re-checks the current one when no
    ''' file was sent. Next it stores any subreport files chosen in the grid. Last it restores the
    ''' folder prefix on the code and saves the record. An empty lbl_mensaje at the end means
    ''' success.
    ''' </summary>
    Private Sub s_guardarArchivo()
        If t_obj_reporte Is Nothing Then
            t_obj_reporte = New samm_datos.rep_reporte(a_int_idRegistro, f_int_usuarioActual())
        End If
        ' Backslashes become "/" first because the folder prefix below is split at the last "/".
        t_obj_reporte.a_str_reporte_codigo = t_obj_reporte.a_str_reporte_codigo.Replace("\", "/")
        If flu_nuevoRdl.HasFile Then
            ' Worked example: code "ventas/mensual" gives "ventas/", and code "mensual" gives "".
            t_str_tempSubPath = IIf(t_obj_reporte.a_str_reporte_codigo.Contains("/"), t_obj_reporte.a_str_reporte_codigo.Substring(0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1), "")
            ' The new code is the uploaded file's bare name, with no folder or extension. The
            ' folder stays in t_str_tempSubPath and is added back near the end of this method.
            Dim p_str_codigoNuevo As String = (System.IO.Path.GetFileNameWithoutExtension(flu_nuevoRdl.FileName)).Replace("\", "/")
            Dim p_archivo_original As String = Server.MapPath("../../reportes/" & t_str_tempSubPath & p_str_codigoNuevo & ".rdlc")
            ' The mapped path must resolve inside the reportes folder. Otherwise nothing is
            ' written and the code keeps its old value.
            If Not f_bln_rutaEnReportes(p_archivo_original) Then
                lbl_mensaje.Text = "Nombre de archivo: " & p_str_codigoNuevo & " no utilizable. Cambiar."
            Else
                t_obj_reporte.a_str_reporte_codigo = p_str_codigoNuevo
                ' An existing file has its attributes reset to Normal before f_str_subirArchivo
                ' writes to the same path. The record is saved here with the bare code, and saved
                ' again with the prefix at the end.
                If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(p_archivo_original) Then
                    Dim p_archivo_rdlc_original As New System.IO.FileInfo(p_archivo_original)
                    p_archivo_rdlc_original.Attributes = IO.FileAttributes.Normal
                    Call t_obj_reporte.f_strActualizar(Nothing)
                End If
                ' The upload result text replaces any earlier message, and subreport messages are
                ' appended after it later.
                lbl_mensaje.Text = f_str_subirArchivo(p_archivo_original, flu_nuevoRdl.PostedFile, "rdlc")
                lbl_rdl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualRdl")
                hyp_rdl.NavigateUrl = "../../reportes/" & t_str_tempSubPath & t_obj_reporte.a_str_reporte_codigo & ".rdlc"
                hyp_rdl.Text = t_obj_reporte.a_str_reporte_codigo
                Call s_cargarSubReporte(t_obj_reporte.a_str_reporte_codigo)
            End If
        Else
            ' Both branches of the IIf rebuild the code itself: "ventas/mensual" splits into
            ' "ventas/" and "mensual" and rejoins, so the path is reportes/ventas/mensual.rdlc.
            Dim p_archivo_original As String = Server.MapPath("../../reportes/" & IIf(t_obj_reporte.a_str_reporte_codigo.Contains("/"), t_obj_reporte.a_str_reporte_codigo.Substring(0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1) & t_obj_reporte.a_str_reporte_codigo.Substring(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1, t_obj_reporte.a_str_reporte_codigo.Length - IIf(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") < 0, 0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/")) - 1), t_obj_reporte.a_str_reporte_codigo) & ".rdlc")
            Dim p_nombreArchivoGuardado As String = IIf(t_obj_reporte.a_str_reporte_codigo.Contains("/"), t_obj_reporte.a_str_reporte_codigo.Substring(0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1) & t_obj_reporte.a_str_reporte_codigo.Substring(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") + 1, t_obj_reporte.a_str_reporte_codigo.Length - IIf(t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/") < 0, 0, t_obj_reporte.a_str_reporte_codigo.LastIndexOf("/")) - 1), t_obj_reporte.a_str_reporte_codigo) & ".rdlc"
            ' A missing file clears the link and hides the grid by passing an empty code. An
            ' existing file is verified again and its subreports are listed, which also sets
            ' t_str_tempSubPath if it is still Nothing.
            If Not Microsoft.VisualBasic.FileIO.FileSystem.FileExists(p_archivo_original) Then
                lbl_rdl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
                hyp_rdl.Text = "valor no válido"
                hyp_rdl.NavigateUrl = ""
                Call s_cargarSubReporte("")
            Else
                If s_verificarReporte(t_obj_reporte) Then Call s_cargarSubReporte(t_obj_reporte.a_str_reporte_codigo)
            End If
        End If
        ' Subreport uploads are processed only while grd_subreportes is visible.
        If grd_subreportes.Visible Then
            Dim p_archivo_subRdl As String = Nothing
            Dim p_str_mensaje As String = ""
            Dim p_int_actualizados As Integer = 0
            If t_lst_subReporte Is Nothing Then
                t_lst_subReporte = New System.Collections.Generic.List(Of String)
            Else
                ' The list now collects the names of subreports written in this request.
                ' s_cargarSubReporte clears and refills it if any were written.
                t_lst_subReporte.RemoveRange(0, t_lst_subReporte.Count)
            End If
            For Each p_fila As GridViewRow In grd_subreportes.Rows
                Dim p_flu_nuevoSubRdl As FileUpload = CType(p_fila.FindControl("flu_nuevoSubRdl"), FileUpload)
                If p_flu_nuevoSubRdl.Visible Then
                    If p_flu_nuevoSubRdl.HasFile Then
                        Dim p_hdd_nombreRdl As HiddenField = CType(p_fila.FindControl("hdd_txt"), HiddenField)
                        ' The row's hdd_txt value, such as "detalle.rdlc", is placed under the
                        ' main report's folder and must resolve inside reportes.
                        p_archivo_subRdl = Server.MapPath("../../reportes/" & t_str_tempSubPath & p_hdd_nombreRdl.Value)
                        If Not f_bln_rutaEnReportes(p_archivo_subRdl) Then
                            p_str_mensaje += "Nombre de archivo: " & p_hdd_nombreRdl.Value & " no utilizable. Cambiar."
                        Else
                            ' A subreport file that did not exist before triggers a record save.
                            ' An existing one first has its attributes reset to Normal, as for the
                            ' main file.
                            If Not Microsoft.VisualBasic.FileIO.FileSystem.FileExists(p_archivo_subRdl) Then
                                p_str_mensaje += f_str_subirArchivo(p_archivo_subRdl, p_flu_nuevoSubRdl.PostedFile, "rdlc")
                                Call t_obj_reporte.f_strActualizar(Nothing)
                            Else
                                Dim p_archivo_rdlc_subRdl As New System.IO.FileInfo(p_archivo_subRdl)
                                p_archivo_rdlc_subRdl.Attributes = IO.FileAttributes.Normal
                                p_str_mensaje += f_str_subirArchivo(p_archivo_subRdl, p_flu_nuevoSubRdl.PostedFile, "rdlc")
                            End If
                            ' Drops the 5-character ".rdlc" suffix, so "detalle.rdlc" is listed as
                            ' "detalle".
                            t_lst_subReporte.Add(p_hdd_nombreRdl.Value.Substring(0, p_hdd_nombreRdl.Value.Length - 5))
                            p_int_actualizados += 1
                        End If
                    End If
                    ' Every visible upload control is disabled after this pass, whether or not it
                    ' carried a file.
                    p_flu_nuevoSubRdl.Enabled = False
                End If
            Next
            ' The grid is rebound only when at least one subreport was written. Messages from
            ' rejected names are added after any main-file message.
            If p_int_actualizados > 0 Then s_cargarSubReporte(t_obj_reporte.a_str_reporte_codigo)
            lbl_mensaje.Text &= p_str_mensaje
        End If
        ' Restores the folder prefix before the final save. With t_str_tempSubPath "ventas/", a
        ' new code "nuevo" becomes "ventas/nuevo", while "ventas/mensual" already contains the
        ' prefix and is kept. A prefix of Nothing or "" leaves the code as it is.
        t_obj_reporte.a_str_reporte_codigo = IIf(Not t_str_tempSubPath Is Nothing AndAlso t_obj_reporte.a_str_reporte_codigo.Contains(t_str_tempSubPath), t_obj_reporte.a_str_reporte_codigo, t_str_tempSubPath & t_obj_reporte.a_str_reporte_codigo)
        Call t_obj_reporte.f_strActualizar(Nothing)
        If lbl_mensaje.Text = "" Then lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
    End Sub

    ''' <summary>
    ''' Returns True when the path, resolved with GetFullPath, starts with the reportes root,
    ''' compared without regard to case. Adding the separator to the root stops a sibling folder
    ''' such as "reportes2" from matching. For example, "reportes/../web.config" resolves outside
    ''' the root and fails.
    ''' </summary>
    Private Function f_bln_rutaEnReportes(ByVal p_str_ruta As String) As Boolean
        Dim p_str_base As String = System.IO.Path.GetFullPath(Server.MapPath("../../reportes/"))
        If Not p_str_base.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then p_str_base &= System.IO.Path.DirectorySeparatorChar
        Return System.IO.Path.GetFullPath(p_str_ruta).StartsWith(p_str_base, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Reads the main .rdlc as plain text and lists each &lt;ReportName&gt; value as a subreport,
    ''' binding two grid rows per name. The grid is hidden for an empty code, a missing file, or a
    ''' file without the tag.
    ''' </summary>
    Private Sub s_cargarSubReporte(ByVal p_str_reporte_codigo As String)
        If Not p_str_reporte_codigo Is Nothing And p_str_reporte_codigo <> "" Then
            Dim ini As String = "<ReportName>"
            Dim fin As String = "</ReportName>"
            ' The folder is taken from the code only when it is not already set, so a value chosen
            ' in s_guardarArchivo takes priority.
            If t_str_tempSubPath Is Nothing Then
                t_str_tempSubPath = IIf(p_str_reporte_codigo.Contains("/"), p_str_reporte_codigo.Substring(0, p_str_reporte_codigo.LastIndexOf("/") + 1), "")
            End If
            ' The path is t_str_tempSubPath plus the last segment of the code: "ventas/mensual"
            ' gives reportes/ventas/mensual.rdlc.
            Dim p_rutaSRDL As String = Server.MapPath("../../reportes/" & t_str_tempSubPath & IIf(p_str_reporte_codigo.Contains("/"), p_str_reporte_codigo.Substring(p_str_reporte_codigo.LastIndexOf("/") + 1, p_str_reporte_codigo.Length - p_str_reporte_codigo.LastIndexOf("/") - 1), p_str_reporte_codigo) & ".rdlc")
            Dim p_contenidoSRDL As String = Nothing
            If t_lst_subReporte Is Nothing Then
                t_lst_subReporte = New System.Collections.Generic.List(Of String)
            Else
                t_lst_subReporte.RemoveRange(0, IIf(t_lst_subReporte.Count = 0, 0, t_lst_subReporte.Count))
            End If
            If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(p_rutaSRDL) Then
                Dim p_lector As System.IO.StreamReader = New System.IO.StreamReader(p_rutaSRDL)
                p_contenidoSRDL = p_lector.ReadToEnd
                p_lector.Close()
                If p_contenidoSRDL.Contains(ini) Then
                    grd_subreportes.Visible = True
                    Dim p_dtb_subrdl As New DataTable
                    Dim p_drw_fila As DataRow
                    p_dtb_subrdl.Columns.Add("lbl", GetType(String))
                    p_dtb_subrdl.Columns.Add("ctrl", GetType(String))
                    p_dtb_subrdl.Columns.Add("txt", GetType(String))
                    p_dtb_subrdl.Columns.Add("link", GetType(Boolean))
                    Dim p_ix_lectInicial As Integer = 0
                    Dim p_ix_nomIni As Integer = p_contenidoSRDL.IndexOf(ini)
                    Dim p_int_contador As Integer = 0
                    ' Each pass takes the text between the current <ReportName> and the next
                    ' </ReportName> after the previous match. Both searches then move past that
                    ' closing tag, so names come in file order, and p_int_contador indexes the
                    ' list entry just added.
                    While p_ix_nomIni > 0
                        p_drw_fila = p_dtb_subrdl.NewRow()
                        Dim p_ix_nomFin As Integer = p_contenidoSRDL.IndexOf(fin, p_ix_lectInicial)
                        Dim p_str_nombre As String = p_contenidoSRDL.Substring(p_ix_nomIni + ini.Length, p_ix_nomFin - (p_ix_nomIni + ini.Length)) & ".rdlc"
                        ' Example: the ReportName "detalle" in folder "ventas/" gives
                        ' "../../reportes/ventas/detalle.rdlc" if that file exists, otherwise
                        ' "Archivo no presente: ../../reportes/ventas/detalle.rdlc".
                        t_lst_subReporte.Add(IIf(Microsoft.VisualBasic.FileIO.FileSystem.FileExists((Me.MapPath("../../reportes/" & t_str_tempSubPath & p_str_nombre))), "../../reportes/" & t_str_tempSubPath & p_str_nombre, "Archivo no presente: ../../reportes/" & t_str_tempSubPath & p_str_nombre))
                        p_drw_fila("lbl") = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualSubRdl")
                        p_drw_fila("ctrl") = t_lst_subReporte(p_int_contador).ToString
                        ' Only the "Archivo no presente" message contains a colon, so a missing
                        ' file shows the message and an existing one shows just "detalle.rdlc".
                        p_drw_fila("txt") = IIf(t_lst_subReporte(p_int_contador).ToString.Contains(":"), t_lst_subReporte(p_int_contador).ToString, p_str_nombre)
                        p_drw_fila("link") = True
                        p_dtb_subrdl.Rows.Add(p_drw_fila)
                        ' The second row of the pair is for uploading. It has an empty ctrl, link
                        ' set to False, and the file name written with "\" separators.
                        p_drw_fila = p_dtb_subrdl.NewRow()
                        p_drw_fila("lbl") = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoSubRdl")
                        p_drw_fila("txt") = p_str_nombre.Replace("/", "\")
                        p_drw_fila("ctrl") = ""
                        p_drw_fila("link") = False
                        p_dtb_subrdl.Rows.Add(p_drw_fila)
                        p_ix_lectInicial = p_ix_nomFin + fin.Length
                        p_ix_nomIni = p_contenidoSRDL.IndexOf(ini, p_ix_lectInicial)
                        p_int_contador += 1
                    End While
                    grd_subreportes.ShowHeader = False
                    grd_subreportes.DataSource = p_dtb_subrdl
                    grd_subreportes.DataBind()
                Else
                    grd_subreportes.Visible = False
                End If
            Else
                grd_subreportes.Visible = False
            End If
        Else
            grd_subreportes.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Checks the report code as a file name. ".rdlc" is added to the object's code for the checks
    ''' and stripped again at the end; without that strip, later paths would get a double extension.
    ''' Every branch sets lbl_mensaje, lbl_rdl and hyp_rdl, and the result is True only when the
    ''' name passes and the file exists under reportes.
    ''' </summary>
    Private Function s_verificarReporte(ByVal p_obj_reporte As samm_datos.rep_reporte) As Boolean
        p_obj_reporte.a_str_reporte_codigo &= ".rdlc"
        ' Rejects the name if the last "\" comes before the last "..", if a ".." appears after the
        ' first character, or if ".." occurs exactly once. "a..b.rdlc" fails the second test,
        ' "..\x.rdlc" fails the third, and "ventas/mensual.rdlc" passes all three.
        If p_obj_reporte.a_str_reporte_codigo.LastIndexOf("\") < p_obj_reporte.a_str_reporte_codigo.LastIndexOf("..") Or p_obj_reporte.a_str_reporte_codigo.IndexOf("..") > 0 Or (p_obj_reporte.a_str_reporte_codigo.IndexOf("..") = p_obj_reporte.a_str_reporte_codigo.LastIndexOf("..") And p_obj_reporte.a_str_reporte_codigo.IndexOf("..") <> -1) Then
            lbl_mensaje.Text = "Nombre de archivo: " + t_obj_reporte.a_str_reporte_codigo + " no utilizable. Cambiar."
            lbl_rdl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
            hyp_rdl.NavigateUrl = "valor no válido"
            hyp_rdl.Text = t_obj_reporte.a_str_reporte_codigo
            s_verificarReporte = False
        Else
            If Not Microsoft.VisualBasic.FileIO.FileSystem.FileExists(Server.MapPath("../../reportes/" + p_obj_reporte.a_str_reporte_codigo)) Then
                lbl_rdl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
                lbl_mensaje.Text = "Archivo: " & t_obj_reporte.a_str_reporte_codigo & " no existe."
                hyp_rdl.NavigateUrl = "valor no válido"
                hyp_rdl.Text = ""
                s_verificarReporte = False
            Else
                lbl_mensaje.Text = ""
                lbl_rdl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualRdl")
                hyp_rdl.NavigateUrl = "../../reportes/" & t_obj_reporte.a_str_reporte_codigo
                ' The link text drops the 5-character suffix again, so "ventas/mensual.rdlc" shows
                ' as "ventas/mensual".
                hyp_rdl.Text = p_obj_reporte.a_str_reporte_codigo.Substring(0, p_obj_reporte.a_str_reporte_codigo.Length - 5)
                s_verificarReporte = True
            End If
        End If
        p_obj_reporte.a_str_reporte_codigo = p_obj_reporte.a_str_reporte_codigo.Substring(0, p_obj_reporte.a_str_reporte_codigo.Length - 5)
    End Function

    ''' <summary>
    ''' Applies the same ".." tests and existence check as s_verificarReporte, but to a plain
    ''' string. It then lists &lt;ReportName&gt; entries into the grid as mapped server paths with
    ''' "\" separators instead of relative URLs.
    ''' </summary>
    Private Function s_verificarSubReporte(ByVal p_str_reporte As String) As Boolean
        p_str_reporte &= ".rdlc"
        If p_str_reporte.LastIndexOf("\") < p_str_reporte.LastIndexOf("..") Or p_str_reporte.IndexOf("..") > 0 Or (p_str_reporte.IndexOf("..") = p_str_reporte.LastIndexOf("..") And p_str_reporte.IndexOf("..") <> -1) Then
            lbl_mensaje.Text = "Nombre de archivo: " + t_obj_reporte.a_str_reporte_codigo + " no utilizable. Cambiar."
            lbl_rdl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
            hyp_rdl.NavigateUrl = "valor no válido"
            hyp_rdl.Text = p_str_reporte.Substring(0, p_str_reporte.Length - 5)
            s_verificarSubReporte = False
        Else
            If Not Microsoft.VisualBasic.FileIO.FileSystem.FileExists(Server.MapPath("../../reportes/" + p_str_reporte)) Then
                lbl_rdl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoRdl")
                lbl_mensaje.Text = "Archivo: " + t_obj_reporte.a_str_reporte_codigo + " no existe."
                hyp_rdl.NavigateUrl = "valor no válido"
                hyp_rdl.Text = ""
                s_verificarSubReporte = False
            Else
                If Not p_str_reporte Is Nothing And p_str_reporte <> "" Then
                    Dim p_rutaSRDL As String = Server.MapPath("../../reportes/" & IIf(p_str_reporte(0) = "/", p_str_reporte.Substring(1), p_str_reporte)) & ".rdlc"
                    Dim p_contenidoSRDL As String = Nothing
                    Dim ini As String = "<ReportName>"
                    Dim fin As String = "</ReportName>"
                    If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(p_rutaSRDL) Then
                        Dim p_lector As System.IO.StreamReader = New System.IO.StreamReader(p_rutaSRDL)
                        p_contenidoSRDL = p_lector.ReadToEnd
                        p_lector.Close()
                        If p_contenidoSRDL.Contains(ini) Then
                            grd_subreportes.Visible = True
                            Dim p_dtb_subrdl As New DataTable
                            Dim p_drw_fila As DataRow
                            p_dtb_subrdl.Columns.Add("lbl", GetType(String))
                            p_dtb_subrdl.Columns.Add("ctrl", GetType(String))
                            p_dtb_subrdl.Columns.Add("txt", GetType(String))
                            p_dtb_subrdl.Columns.Add("link", GetType(Boolean))
                            Dim p_ix_lectInicial As Integer = 0
                            Dim p_ix_nomIni As Integer = p_contenidoSRDL.IndexOf(ini)
                            Dim p_int_contador As Integer = 0
                            While p_ix_nomIni > 0
                                p_drw_fila = p_dtb_subrdl.NewRow()
                                Dim p_ix_nomFin As Integer = p_contenidoSRDL.IndexOf(fin, p_ix_lectInicial)
                                Dim p_str_nombre As String = p_contenidoSRDL.Substring(p_ix_nomIni + ini.Length, p_ix_nomFin - (p_ix_nomIni + ini.Length))
                                t_lst_subReporte.Add(IIf(Microsoft.VisualBasic.FileIO.FileSystem.FileExists(Me.MapPath("../../reportes/" & p_str_reporte.Substring(p_str_reporte.IndexOf("\") + 1, p_str_reporte.LastIndexOf("\") + 1)) & p_str_nombre & ".rdlc"), Me.MapPath("../../reportes/" & p_str_reporte.Substring(p_str_reporte.IndexOf("\") + 1, p_str_reporte.LastIndexOf("\") + 1)) & p_str_nombre & ".rdlc", "Archivo no presente: " + Me.MapPath("../../reportes/" & p_str_reporte.Substring(p_str_reporte.IndexOf("\") + 1, p_str_reporte.LastIndexOf("\") + 1)) & p_str_nombre & ".rdlc").Replace("/", "\"))
                                p_drw_fila("lbl") = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualSubRdl")
                                p_drw_fila("ctrl") = t_lst_subReporte(p_int_contador).ToString
                                p_drw_fila("txt") = IIf(t_lst_subReporte(p_int_contador).ToString.Contains(":"), t_lst_subReporte(p_int_contador).ToString, p_str_nombre)
                                p_drw_fila("link") = True
                                p_dtb_subrdl.Rows.Add(p_drw_fila)
                                p_drw_fila = p_dtb_subrdl.NewRow()
                                p_drw_fila("lbl") = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "cargueNuevoSubRdl")
                                p_drw_fila("txt") = p_str_nombre.Replace("/", "\")
                                p_drw_fila("ctrl") = ""
                                p_drw_fila("link") = False
                                p_dtb_subrdl.Rows.Add(p_drw_fila)
                                p_ix_lectInicial = p_ix_nomFin + fin.Length
                                p_ix_nomIni = p_contenidoSRDL.IndexOf(ini, p_ix_lectInicial)
                                p_int_contador += 1
                            End While
                            grd_subreportes.ShowHeader = False
                            grd_subreportes.DataSource = p_dtb_subrdl
                            grd_subreportes.DataBind()
                        Else
                            grd_subreportes.Visible = False
                        End If
                    Else
                        grd_subreportes.Visible = False
                    End If
                Else
                    grd_subreportes.Visible = False
                End If
                ' After the grid is built, the label and link come from the main report's code
                ' rather than from the parameter.
                lbl_mensaje.Text = ""
                lbl_rdl.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", "actualRdl")
                hyp_rdl.NavigateUrl = "../../reportes/" & t_obj_reporte.a_str_reporte_codigo.Replace("\", "/")
                hyp_rdl.Text = t_obj_reporte.a_str_reporte_codigo.Replace("/", "\")
                s_verificarSubReporte = True
            End If
        End If
        p_str_reporte = p_str_reporte.Substring(0, p_str_reporte.Length - 5)
    End Function

End Class
End Namespace
