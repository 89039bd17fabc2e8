' Builds a page that shows a signature control and a public link to a report. When the control
' raises its save event, a PDF of the report is produced from the "id" and "r" query values. The
' PDF is stored either as a database file record or as a file under the archives folder, depending
' on a general parameter. On load, the page sets its texts and builds the link by swapping the
' path segment and encrypting the original query string.
Imports System.IO
Imports AjaxControlToolkit
Imports samm_logica.Aplicacion


Partial Class forms_ort_rep_indicador
    Inherits samm_web.FormularioASPX

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return DirectCast(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

#Region "Metodos"

    Private Sub s_guardarFirma(ByVal p_int_idReporte As Integer, ByVal p_int_usuarioActual As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String)

    End Sub

    Private Function f_str_guardarregistrofirma(ByVal p_int_id As Integer) As String
        ' A parameter value of "1" stores the PDF through the database record; any other value
        ' writes it to disk.
        Dim rutaSistema As String = f_str_parametroGeneral(samm_logica.enu_config.general_directorio_archivos_sistema.ToString(), "general", web.f_str_empresaActual)
        Dim l_str_resultado As String = ""
        ' The timestamp stops at the minute, so two saves within the same minute give the same
        ' name.
        Dim l_str_nombreCompletoArchivo As String = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_gen", "firma") & "_" & Now.ToString("ddMMyyyyHHmm") & ".pdf"
        ' CInt throws if the "r" query value is missing or not numeric.
        Dim l_by_PDF() As Byte = web.f_by_reporte(p_int_id, CInt(Request.QueryString("r")))
        If rutaSistema = "1" Then
            Dim l_gen_archivo As New capadatos.samm_datos.gen_archivo(web.f_int_usuarioActual)
            l_gen_archivo.a_int_idObjeto = CInt(Request.QueryString("id"))
            l_gen_archivo.a_str_archivo = l_str_nombreCompletoArchivo
            l_gen_archivo.a_str_archivoBinario = l_by_PDF
            l_gen_archivo.a_str_descripcion = l_str_nombreCompletoArchivo
            l_gen_archivo.a_str_archivo_codigo = "archivofirma"
            l_gen_archivo.a_str_tabla = Request.QueryString("t")
            ' Only this branch sets the result; the disk branch returns an empty string.
            l_str_resultado = l_gen_archivo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
        Else
            Dim l_str_base As String = Path.GetFullPath(HttpContext.Current.Server.MapPath("../../archivos/"))
            ' The trailing separator keeps the prefix check from accepting a sibling folder such
            ' as "archivos2".
            If Not l_str_base.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                l_str_base &= Path.DirectorySeparatorChar
            End If
            Dim l_str_carpeta As String = Path.GetFullPath(HttpContext.Current.Server.MapPath("../../archivos/" & Request.QueryString("t") & "/" & Request.QueryString("id")))
            ' A "t" or "id" value with ".." that resolves outside the base folder is rejected with
            ' HTTP 400.
            If Not l_str_carpeta.StartsWith(l_str_base, StringComparison.OrdinalIgnoreCase) Then
                Throw New HttpException(400, "Bad Request")
            End If
            If Directory.Exists(l_str_carpeta) = False Then
                Directory.CreateDirectory(l_str_carpeta)
            End If
            Dim l_str_rutaArchivo As String = Path.Combine(l_str_carpeta, l_str_nombreCompletoArchivo)
            ' FileMode.Create overwrites a file that already has the same name.
            Using fs As New FileStream(l_str_rutaArchivo, FileMode.Create)
                fs.Write(l_by_PDF, 0, Convert.ToInt32(l_by_PDF.Length))
                fs.Close()
            End Using
        End If
        Return l_str_resultado
    End Function

    Protected Sub Firma1_guardar(sender As Object, e As EventArgs) Handles Firma1.guardar
        ' The returned record result is discarded.
        f_str_guardarregistrofirma(CInt(Request.QueryString("id")))
    End Sub
#End Region

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' Runs at Init, so the base class has the popup assigned before Load.
        popup = popup1
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Page.Title = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "firmaReporte")
        s_inicializar()
    End Sub
    Sub s_inicializar()
        lbl_reportePublico.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "linkreportepublico")
        s_generarLinkSinSesion()
    End Sub

    Sub s_generarLinkSinSesion()
        Dim cripto As samcore.ICriptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia
        Dim sb As String = HttpContext.Current.Request.Url.AbsoluteUri
        Dim NuevoUrl As String = sb
        ' Index 1 throws when the URL has no "?"; only the text after the first "?" is encrypted.
        Dim newUri As String = NuevoUrl.Split("?"c)(1)
        Dim urlqry As String = sb.Split("?"c)(0)
        ' For example, ".../forms/ort/page.aspx?id=5" becomes
        ' ".../servicios/reporte/page.aspx?qry=" followed by the encrypted "id=5".
        urlqry = urlqry.Replace("forms/ort", "servicios/reporte")
        ' URL-encoding keeps any reserved characters in the encrypted text intact inside the query
        ' string.
        Dim urlCriptada As String = Server.UrlEncode(cripto.f_str_encriptar(newUri, ""))
        urlqry = urlqry & "?qry=" & urlCriptada
        link_reportePublico.HRef = urlqry
        link_reportePublico.InnerHtml = urlqry
    End Sub

End Class
