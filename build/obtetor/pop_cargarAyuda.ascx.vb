''' <summary>
''' Uploads an HTML help file into the help folder, saves its name as the help code of the current
''' record, and shows a grid with that file. s_enlazar takes the file name from the "na" query value
''' and binds the grid. Clicking accept runs s_subirArchivo, which saves the file, updates the
''' record and rebinds the grid. a_str_archivo_cargado holds the file name without ".html" and is
''' the filter s_bindArchivos uses.
''' </summary>
Public Class controles_gui_pop_cargarAyuda
    Inherits Componente

    Private a_str_archivo_cargado As String

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' With an id of zero, neither the file name, the grid nor the label is loaded.
        If p_id <> 0 Then
            a_str_archivo_cargado = Request.QueryString("na")
            s_bindArchivos()
            Label1.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gui", "cargar")
        End If
    End Sub

    Protected Sub ibtAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtAceptar.Click
        s_subirArchivo()
    End Sub

    Public Sub s_subirArchivo()
        ' The file name the client sends is used as given, and the folder is created if it is
        ' missing.
        Dim v_str_ruta As String = Server.MapPath("../../ayuda/es-CO") & "/" & fulNuevoArchivo.FileName
        If IO.Directory.Exists(Server.MapPath("../../ayuda/es-CO")) = False Then
            IO.Directory.CreateDirectory(Server.MapPath("../../ayuda/es-CO"))
        End If
        Dim v_str_respuesta As String = samm_web.web.f_str_subirArchivo(v_str_ruta, fulNuevoArchivo.PostedFile, "html")
        Dim v_ayuda As New capadatos.samm_datos.gui_ayuda(samm_web.web.f_int_usuarioActual())
        v_ayuda.a_int_id = a_int_idRegistro
        Dim nombreArchivo As String = fulNuevoArchivo.FileName
        ' Replace removes every ".html", not only the ending, so "manual.html" becomes "manual".
        nombreArchivo = nombreArchivo.Replace(".html", "")
        v_ayuda.a_str_ayuda_codigo = nombreArchivo
        ' The record is updated only when the upload returns an empty string. Any other text is
        ' shown as the message, but the grid is still rebound with the new name.
        If v_str_respuesta = "" Then
            v_ayuda.f_strActualizar(Nothing)
            lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gui", "carga_correcta")
        Else
            lbl_mensaje.Text = v_str_respuesta
        End If
        a_str_archivo_cargado = nombreArchivo
        s_bindArchivos()
    End Sub

    Public Sub s_bindArchivos()
        With grvArchivos
            Dim dvwDatos As DataView
            Dim v_str_archivo As String
            Dim dttTabla As DataTable
            Dim v_carpeta As String = "../../ayuda/es-CO/"
            dttTabla = samm_web.web.f_dtt_archivosXcarpeta(v_carpeta)
            v_str_archivo = a_str_archivo_cargado & ".html"
            ' Single quotes are doubled so the exact-match filter on "archivo" stays valid, e.g.
            ' 'o''neil.html'.
            dvwDatos = New DataView(dttTabla, "archivo = '" & v_str_archivo.Replace("'", "''") & "'", "", DataViewRowState.CurrentRows)
            .DataSource = dvwDatos.ToTable
            .DataBind()
        End With
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The script is registered only on the first request, with the version appended to its
            ' URL.
            System.Web.UI.ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Equipo", "../../js/Equipo/Equipo.js?" & samm_logica.Aplicacion.f_str_version())
        End If
    End Sub
End Class
