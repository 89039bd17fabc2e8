Imports samcore
Imports System.IO
Imports capadatos
Imports samm_logica
Imports samm_web

Partial Class servicios_reporte_rep_indicador
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Filled by Page_Load on every request and kept only in fields, not ViewState. The Load event
    ''' runs before control postback events, so these values are set when Firma1_guardar runs.
    ''' </summary>
    Dim a_int_idUsuarioActual As Integer
    Dim a_str_empresaActual As String
    Dim a_str_licencia As String

    ''' <summary>
    ''' Holds the raw "qry" query-string value and the plain text it decrypts to.
    ''' sub_generarParametrosURL splits that plain text into the key/value pairs.
    ''' </summary>
    Dim m_str_parametroEncriptadoEval As String
    Dim m_str_parametroDesencriptadoEval As String
    Dim t_obj_criptografia As ICriptografia = FabricaCriptografia.f_obj_obtenerCriptografia

    ''' <summary>
    ''' Stored in ViewState so the pairs survive postbacks. The code reads the keys "id" (object
    ''' id), "t" (table and folder name) and "r" (passed to the report builder).
    ''' </summary>
    Public Property a_dic_keyParametros() As Dictionary(Of String, String)
        Get
            Return Me.ViewState("a_dic_keyParametros")
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            Me.ViewState("a_dic_keyParametros") = value
        End Set
    End Property

    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property


    ''' <summary>
    ''' Builds the report bytes with web.f_by_reporte, then stores them in the database or on disk
    ''' depending on the archivos_en_bd setting. The file name is a resource label plus a
    ''' day-month-year-hour-minute stamp, so two saves in the same minute share a name. It returns
    ''' the insert result in database mode and an empty string in disk mode.
    ''' </summary>
    Private Function f_str_guardarregistrofirma(p_int_id As Integer) As String
        Dim v_str_parametro As String = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.archivos_en_bd.ToString(), "general", Me.a_str_empresaActual)
        Dim v_str_res As String = ""

        Dim v_str_url As String = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_gen", "firma") & "_" & Now.ToString("ddMMyyyyHHmm") & ".pdf"
        Dim v_by_archivo As Byte() = web.f_by_reporte(p_int_id, Me.a_dic_keyParametros("r"), a_int_idUsuarioActual, Me.a_str_empresaActual)
        ' Only the exact string "1" selects database storage. Any other value writes the file to
        ' disk.
        If v_str_parametro = "1" Then
            Dim v_gen_archivo As New capadatos.samm_datos.gen_archivo(a_int_idUsuarioActual)
            v_gen_archivo.a_int_idObjeto = CInt(Me.a_dic_keyParametros.Item("id"))
            v_gen_archivo.a_str_archivo = v_str_url
            v_gen_archivo.a_str_archivoBinario = v_by_archivo
            v_gen_archivo.a_str_descripcion = v_str_url


            v_gen_archivo.a_str_archivo_codigo = "archivofirma"
            v_gen_archivo.a_str_tabla = Me.a_dic_keyParametros.Item("t")

            v_str_res = v_gen_archivo.f_strInsertar(Me.a_str_licencia, Me.a_str_empresaActual, Nothing)
        Else
            ' Target folder is archivos/<t>/<id>, resolved two levels above the page. It is
            ' created on first use.
            If Not System.IO.Directory.Exists(HttpContext.Current.Server.MapPath("../../archivos/" & Me.a_dic_keyParametros.Item("t") & "/" & Me.a_dic_keyParametros.Item("id"))) Then
                System.IO.Directory.CreateDirectory(HttpContext.Current.Server.MapPath("../../archivos/" & Me.a_dic_keyParametros.Item("t") & "/" & Me.a_dic_keyParametros.Item("id")))
            End If

            Dim v_str_rutaSalida As String = HttpContext.Current.Server.MapPath("../../archivos/" & Me.a_dic_keyParametros.Item("t") & "/" & Me.a_dic_keyParametros.Item("id") & "/" & v_str_url)
            ' FileMode.Create overwrites an existing file with the same name.
            Using v_fic_imagen As New IO.FileStream(v_str_rutaSalida, FileMode.Create)
                v_fic_imagen.Write(v_by_archivo, 0, Convert.ToInt32(v_by_archivo.Length))
                v_fic_imagen.Close()
            End Using

        End If
        Return v_str_res
    End Function

    Protected Sub Firma1_guardar(ByVal sender As Object, ByVal e As System.EventArgs) Handles Firma1.guardar
        ' The "id" string is converted implicitly to the Integer parameter, and the returned
        ' result is discarded.
        Me.f_str_guardarregistrofirma(Me.a_dic_keyParametros.Item("id"))
    End Sub

    ''' <summary>
    ''' Runs on first load and on every postback. It decrypts "qry" again each time and, when that
    ''' succeeds, replaces the parameter dictionary.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Page.Title = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "firmaReporte")
        Me.m_str_parametroEncriptadoEval = Me.Request.QueryString("qry")
        Me.sub_desencriptarURL()
        ' Takes the first user with id_perfil = 1, ordered by id. If no such user exists, Rows(0)
        ' throws.
        Dim v_dtb_usuario As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios("id_perfil = 1", "id", "", "01")
        Dim v_seg_usuario As New capadatos.samm_datos.seg_usuario(v_dtb_usuario.Rows(0).Item("id"), v_dtb_usuario.Rows(0).Item("id"))
        Me.a_int_idUsuarioActual = v_seg_usuario.a_int_id
        Me.a_str_empresaActual = v_seg_usuario.f_str_getEid
        Me.a_str_licencia = v_seg_usuario.f_str_getUid

        Me.ort_firmarReporte1.a_str_empresaActual = v_seg_usuario.f_str_getEid
        Me.ort_firmarReporte1.a_int_idUsuarioActual = v_seg_usuario.a_int_id
        Me.ort_firmarReporte1.a_str_rolActual = v_seg_usuario.a_int_id_perfil
        ' The record id given to the control is the chosen user's id.
        Me.ort_firmarReporte1.a_int_idRegistro = v_seg_usuario.a_int_id

        Me.Firma1.a_str_empresaActual = v_seg_usuario.f_str_getEid
        Me.Firma1.a_str_rolActual = v_seg_usuario.a_int_id_perfil
        Me.Firma1.a_int_idUsuarioActual = v_seg_usuario.a_int_id

    End Sub
    Public Sub sub_desencriptarURL()
        If t_obj_criptografia Is Nothing Then
            t_obj_criptografia = FabricaCriptografia.f_obj_obtenerCriptografia
        Else : End If

        ' When decryption fails, the dictionary is left unchanged: the ViewState copy on a
        ' postback, or Nothing on a first load.
        If s_validarEncriptado(Me.m_str_parametroEncriptadoEval) Then
            sub_generarParametrosURL()
        Else : End If
    End Sub

    Public Sub sub_generarParametrosURL()
        Me.m_str_parametroDesencriptadoEval = t_obj_criptografia.f_str_decriptar(Me.m_str_parametroEncriptadoEval, "")
        ' Pairs without "=" are skipped. Only the text between the first and second "=" becomes
        ' the value. A repeated key makes Add throw.
        Dim v_str_parametros As String() = Me.m_str_parametroDesencriptadoEval.Split("&")
        Dim v_dic_parametros As New Dictionary(Of String, String)

        For Each v_str_parametro As String In v_str_parametros
            If v_str_parametro.Contains("=") Then
                v_dic_parametros.Add(v_str_parametro.Split("=")(0), v_str_parametro.Split("=")(1))
            Else : End If
        Next
        Me.a_dic_keyParametros = v_dic_parametros
        ' The page and both controls share one dictionary instance, so a change made through one
        ' is seen by all three.
        Me.Firma1.a_dic_keyParametros = v_dic_parametros
        Me.ort_firmarReporte1.a_dic_keyParametros = v_dic_parametros

    End Sub

    ''' <summary>
    ''' Validity is tested only by attempting decryption. Any exception yields False, and the
    ''' decrypted text is thrown away, so a valid value is decrypted twice.
    ''' </summary>
    Public Function s_validarEncriptado(ByVal text As String) As Boolean
        Try
            t_obj_criptografia.f_str_decriptar(text, "")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
