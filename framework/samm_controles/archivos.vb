Imports System.IO
Imports capadatos

Namespace samm_controles

    ''' <summary>
    ''' Base de los controles de archivos de un registro (a_str_tabla, a_int_id): título, si se puede subir
    ''' (a_bln_ocultarExaminar) y si se puede borrar (a_bln_esEditable). Cada control dice dónde viven.
    ''' </summary>
    Public MustInherit Class controlArchivo
        Inherits UserControl

        ''' <summary>
        ''' Controls declared by the .ascx of each derived control; WithEvents lets the Handles
        ''' clauses below attach to the button and the grid.
        ''' </summary>
        Protected WithEvents lbl_titulo As Label
        Protected WithEvents grd_archivos As GridView
        Protected WithEvents ful_archivo As FileUpload
        Protected WithEvents btn_subir As Button
        Protected WithEvents lbl_mensaje As Label
        Protected WithEvents pnl_subir As Panel

        ''' <summary>
        ''' Kept in ViewState so the record survives postbacks; "" until set.
        ''' </summary>
        Public Property a_str_tabla As String
            Get
                Return CStr(If(ViewState("tabla"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("tabla") = value
            End Set
        End Property

        ''' <summary>
        ''' Record id, 0 until set; together with a_str_tabla it picks the files shown.
        ''' </summary>
        Public Property a_int_id As Integer
            Get
                Return CInt(If(ViewState("id"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("id") = value
            End Set
        End Property

        Public Property a_str_titulo As String
            Get
                Return CStr(If(ViewState("titulo"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("titulo") = value
            End Set
        End Property

        ''' <summary>
        ''' False when unset, so the upload panel shows unless hidden here or the control is not
        ''' editable.
        ''' </summary>
        Public Property a_bln_ocultarExaminar As Boolean
            Get
                Return CBool(If(ViewState("ocultarExaminar"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("ocultarExaminar") = value
            End Set
        End Property

        ''' <summary>
        ''' True when unset: the control allows upload and delete unless a page turns this off.
        ''' </summary>
        Public Property a_bln_esEditable As Boolean
            Get
                Return CBool(If(ViewState("esEditable"), True))
            End Get
            Set(ByVal value As Boolean)
                ViewState("esEditable") = value
            End Set
        End Property

        ''' <summary>Archivos del registro: columnas id (clave para borrar o bajar), nombre, url (vacía si se baja por comando), tamano, fecha.</summary>
        Protected MustOverride Function f_dtt_archivos() As DataTable
        ''' <summary>
        ''' Returns "" on success or the message to show in lbl_mensaje.
        ''' </summary>
        Protected MustOverride Function f_str_guardar(ByVal p_obj_archivo As HttpPostedFile) As String
        ''' <summary>
        ''' Receives the grid row's CommandArgument, the id column of f_dtt_archivos.
        ''' </summary>
        Protected MustOverride Function f_str_eliminar(ByVal p_str_id As String) As String

        ''' <summary>
        ''' Does nothing by default; only the database variant overrides it, so folder files are
        ''' reached through their url.
        ''' </summary>
        Protected Overridable Sub s_descargar(ByVal p_str_id As String)
        End Sub

        ''' <summary>
        ''' Lets a page that sets tabla and id and then calls DataBind refresh the grid at once.
        ''' </summary>
        Public Overrides Sub DataBind()
            MyBase.DataBind()
            s_mostrar()
        End Sub

        ''' <summary>
        ''' Title and grid are refreshed only here; upload and delete call it again to show the
        ''' change.
        ''' </summary>
        Protected Sub s_mostrar()
            lbl_titulo.Text = a_str_titulo
            grd_archivos.DataSource = f_dtt_archivos()
            grd_archivos.DataBind()
        End Sub

        ''' <summary>
        ''' Only the first load queries the files; on postbacks the grid comes back from its view
        ''' state until an event refreshes it.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            If Not IsPostBack Then s_mostrar()
        End Sub

        ''' <summary>
        ''' Without a file, the prompt text is shown and nothing is saved.
        ''' </summary>
        Private Sub btn_subir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_subir.Click
            If Not ful_archivo.HasFile Then
                lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "seleccioneSuRed")
                Return
            End If
            lbl_mensaje.Text = f_str_guardar(ful_archivo.PostedFile)
            ' An empty result from f_str_guardar becomes the success text; any other text is shown
            ' as the error. The grid is refreshed either way.
            If lbl_mensaje.Text = "" Then lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
            s_mostrar()
        End Sub

        Private Sub grd_archivos_RowCommand(ByVal sender As Object, ByVal e As GridViewCommandEventArgs) Handles grd_archivos.RowCommand
            ' Delete is refused on the server when not editable, not only hidden in OnPreRender.
            If e.CommandName = "eliminar" AndAlso a_bln_esEditable Then
                lbl_mensaje.Text = f_str_eliminar(CStr(e.CommandArgument))
                s_mostrar()
            ElseIf e.CommandName = "descargar" Then
                s_descargar(CStr(e.CommandArgument))
            End If
        End Sub

        ''' <summary>
        ''' Decided at prerender so values changed while handling events still apply. Upload shows
        ''' only when editable and not hidden, and each row's lnk_eliminar follows a_bln_esEditable;
        ''' a template without that link is left alone.
        ''' </summary>
        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            pnl_subir.Visible = Not a_bln_ocultarExaminar AndAlso a_bln_esEditable
            For Each l_row As GridViewRow In grd_archivos.Rows
                Dim l_lnk As Control = l_row.FindControl("lnk_eliminar")
                If l_lnk IsNot Nothing Then l_lnk.Visible = a_bln_esEditable
            Next
        End Sub
    End Class

    ''' <summary>Archivos de un registro en la carpeta ~/archivos/&lt;tabla&gt;/&lt;id&gt;/ (archivos.ascx).</summary>
    Public Class controles_general_archivos
        Inherits controlArchivo

        ''' <summary>
        ''' Dots become underscores, and GetFileName keeps only the last segment of the table name.
        ''' For example, tabla "ter.sucursal" with id 15 gives "~/archivos/ter_sucursal/15/".
        ''' </summary>
        Private ReadOnly Property a_str_carpeta As String
            Get
                Return "~/archivos/" & Path.GetFileName(a_str_tabla.Replace(".", "_")) & "/" & a_int_id & "/"
            End Get
        End Property

        Protected Overrides Function f_dtt_archivos() As DataTable
            ' Relies on f_dtt_archivosXcarpeta returning nombre and ruta. The file name becomes
            ' the delete key, and ruta is resolved to a browser url, so rows link straight to the
            ' file.
            Dim l_dtt As DataTable = samm_web.web.f_dtt_archivosXcarpeta(a_str_carpeta)
            l_dtt.Columns.Add("id")
            l_dtt.Columns.Add("url")
            For Each l_row As DataRow In l_dtt.Rows
                l_row("id") = l_row("nombre")
                l_row("url") = ResolveUrl(CStr(l_row("ruta")))
            Next
            Return l_dtt
        End Function

        Protected Overrides Function f_str_guardar(ByVal p_obj_archivo As HttpPostedFile) As String
            ' GetFileName drops any folder part of the client's file name, so the file always
            ' lands inside this record's folder.
            Return samm_web.web.f_str_subirArchivo(Server.MapPath(a_str_carpeta & Path.GetFileName(p_obj_archivo.FileName)), p_obj_archivo)
        End Function

        Protected Overrides Function f_str_eliminar(ByVal p_str_id As String) As String
            Try
                ' The id is the file name; GetFileName again keeps it inside the folder, and any
                ' failure is returned as its message.
                File.Delete(Server.MapPath(a_str_carpeta & Path.GetFileName(p_str_id)))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class

    ''' <summary>Archivos de un registro guardados en la base (gen_archivo: tabla, idObjeto, archivo, archivoBinario en base64) (archivosBD.ascx).</summary>
    Public Class controles_general_archivosBD
        Inherits controlArchivo

        ''' <summary>
        ''' Same table naming as the folder variant and adjunto, so counts and lists agree.
        ''' </summary>
        Private ReadOnly Property a_str_tablaArchivo As String
            Get
                Return a_str_tabla.Replace(".", "_")
            End Get
        End Property

        Protected Overrides Function f_dtt_archivos() As DataTable
            ' url is empty on purpose, so these rows are downloaded through the "descargar"
            ' command.
            Return Idae.f_dtt_consultar("select id, archivo as nombre, '' as url, descripcion, fecha_creo as fecha from view_gen_archivo where active = 1 and tabla = @p0 and idObjeto = @p1 order by archivo", a_str_tablaArchivo, a_int_id)
        End Function

        Protected Overrides Function f_str_guardar(ByVal p_obj_archivo As HttpPostedFile) As String
            ' Buffer sized to ContentLength; VB array bounds are inclusive, hence the -1.
            Dim l_byteV(p_obj_archivo.ContentLength - 1) As Byte
            p_obj_archivo.InputStream.Read(l_byteV, 0, l_byteV.Length)
            ' Content is stored as base64 text, with the current company for gen_archivo, a fresh
            ' Guid as uid and the current user as creator.
            Return Idae.f_str_ejecutarComandoSQL("insert into gen_archivo (tabla, idObjeto, archivo, archivoBinario, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p3, @p4, @p5, @p6, now(), 1)",
                                                 a_str_tablaArchivo, a_int_id, Path.GetFileName(p_obj_archivo.FileName), Convert.ToBase64String(l_byteV), samm_web.web.f_str_empresaActual("gen_archivo"), Guid.NewGuid.ToString, samm_web.web.f_int_usuarioActual())
        End Function

        Protected Overrides Function f_str_eliminar(ByVal p_str_id As String) As String
            ' Soft delete: the row stays with active = 0 and drops out of f_dtt_archivos and the
            ' adjunto count.
            Return Idae.f_str_ejecutarComandoSQL("update gen_archivo set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p0", CInt(p_str_id), samm_web.web.f_int_usuarioActual())
        End Function

        ''' <summary>
        ''' Unknown or inactive ids do nothing. Otherwise the stored base64 is decoded and sent as a
        ''' download under its stored name, and Response.End stops the rest of the page from
        ''' rendering.
        ''' </summary>
        Protected Overrides Sub s_descargar(ByVal p_str_id As String)
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select archivo, archivoBinario from view_gen_archivo where id = @p0 and active = 1", CInt(p_str_id))
            If l_dtt.Rows.Count = 0 Then Return
            Response.Clear()
            Response.ContentType = "application/octet-stream"
            Response.AddHeader("Content-Disposition", "attachment; filename=" & CStr(l_dtt.Rows(0)("archivo")))
            Response.BinaryWrite(Convert.FromBase64String(CStr(l_dtt.Rows(0)("archivoBinario"))))
            Response.End()
        End Sub
    End Class

    ''' <summary>
    ''' Enlace a los adjuntos de un ítem (str_tabla, int_id_documento): cuántos tiene (carpeta o base, según
    ''' archivosEnBD) y abre la ventana de archivos del registro.
    ''' </summary>
    Public Class adjunto
        Inherits UserControl

        ''' <summary>
        ''' Link whose text shows the count and whose url opens the file window.
        ''' </summary>
        Protected WithEvents hpl_adjuntos As HyperLink

        ''' <summary>
        ''' Passed as the first argument of popup_ventanaNuevo.
        ''' </summary>
        Public Property str_nombre_tabla As String
            Get
                Return CStr(If(ViewState("nombreTabla"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("nombreTabla") = value
            End Set
        End Property

        Public Property str_tabla As String
            Get
                Return CStr(If(ViewState("tabla"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("tabla") = value
            End Set
        End Property

        Public Property int_id_documento As Integer
            Get
                Return CInt(If(ViewState("idDocumento"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("idDocumento") = value
            End Set
        End Property

        ''' <summary>Muestra el enlace del registro int_id_documento (p_int_id es el documento que lo contiene).</summary>
        Public Sub s_enlazar(ByVal p_int_id As Integer)
            ' Keeps p_int_id in ViewState under "idContenedor"; the count and the link use
            ' int_id_documento.
            ViewState("idContenedor") = p_int_id
            Dim l_str_tabla As String = str_tabla.Replace(".", "_")
            Dim l_int_cuenta As Integer
            ' The general parameter archivosEnBD set to "1" means files are counted in
            ' gen_archivo, as controles_general_archivosBD keeps them. Any other value counts the
            ' record's folder, as controles_general_archivos does.
            If samm_web.web.f_str_parametroGeneral("archivosEnBD", "general", samm_web.web.f_str_empresaActual("gen_config")) = "1" Then
                Try
                    l_int_cuenta = CInt(Idae.f_dtt_consultar("select count(*) from view_gen_archivo where active = 1 and tabla = @p0 and idObjeto = @p1", l_str_tabla, int_id_documento).Rows(0)(0))
                Catch ex As Exception
                    ' A failed count query shows 0 instead of breaking the page.
                    l_int_cuenta = 0
                End Try
            Else
                l_int_cuenta = samm_web.web.f_dtt_archivosXcarpeta("~/archivos/" & l_str_tabla & "/" & int_id_documento & "/").Rows.Count
            End If
            ' For example, three files give the "adjuntos" label followed by " (3)".
            hpl_adjuntos.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "adjuntos") & " (" & l_int_cuenta & ")"
            ' Opens the "arc" window with tab and id in the query, the same table naming and
            ' record the count used.
            hpl_adjuntos.NavigateUrl = "javascript:popup_ventanaNuevo('" & str_nombre_tabla & "','arc',null,null,'&tab=" & l_str_tabla & "&id=" & int_id_documento & "');"
        End Sub
    End Class

End Namespace
