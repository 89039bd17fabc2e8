' On first load, the page builds a report's file path from the "id" and "r" parameters and the
' current company, moves that file into a "publica" subfolder beside it, and embeds it as a PDF
' object. If the move fails, it shows the returned message instead. State lives in ViewState, so
' a_dic_keyParametros and a_str_empresaActual must hold values before Page_Load calls
' s_generarReporte.
Imports samm_web

Partial Class servicios_reporte_ort_firmarReporte
    Inherits Componente

#Region " Miembros "

#End Region

#Region " Envoltura del miembro "

#Region " Miembros "

    Property a_str_empresaActual() As String
        Get
            Dim v_str_valor As String = ViewState("a_str_empresaActual")
            Return v_str_valor
        End Get
        Set(ByVal value As String)
            ViewState("a_str_empresaActual") = value
        End Set
    End Property

    Property a_int_idUsuarioActual() As Integer
        Get
            ' A missing ViewState entry comes back as Nothing, which converts to 0 here.
            Dim v_int_valor As Integer = ViewState("a_int_idUsuarioActual")
            Return v_int_valor
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idUsuarioActual") = value
        End Set
    End Property

    Property a_str_rolActual() As String
        Get
            Dim v_str_valor As String = ViewState("a_str_rolActual")
            Return v_str_valor
        End Get
        Set(ByVal value As String)
            ViewState("a_str_rolActual") = value
        End Set
    End Property

    Property a_dic_keyParametros() As Dictionary(Of String, String)
        Get
            Dim v_dic_valor As Dictionary(Of String, String) = ViewState("a_dic_keyParametros")
            Return v_dic_valor
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            ViewState("a_dic_keyParametros") = value
        End Set
    End Property
#End Region

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the initial request, so a postback doesn't move the file again.
        If Not IsPostBack Then
            s_generarReporte()
        End If
    End Sub
#End Region

#Region "Metodos Publicos"

    Public Sub s_generarReporte()
        Dim v_obj_archivo As samcore.IArchivo = samcore.FabricaArchivo.f_obj_obtenerArchivo()
        Dim nombreArchivo As String
        Dim directorioPublicacion As String

        Dim pathReporte As String = web.f_str_pathReporte(a_dic_keyParametros("id"), a_dic_keyParametros("r"), a_str_empresaActual)

        Dim reporte() As String = pathReporte.Split(System.IO.Path.DirectorySeparatorChar)

        ' The last segment after splitting is the file name, e.g. "C:\r\temp\a.pdf" gives "a.pdf".
        nombreArchivo = reporte(reporte.Length - 1)

        ' Removing the separator plus the name leaves the folder, e.g. "C:\r\temp".
        Dim directorioFActual As String = pathReporte.Replace(System.IO.Path.DirectorySeparatorChar & nombreArchivo, "")


        directorioPublicacion = System.IO.Path.Combine(directorioFActual, "publica")

        ' Clears any earlier published copy so the move target is free.
        If System.IO.File.Exists(System.IO.Path.Combine(directorioPublicacion, nombreArchivo)) Then
            System.IO.File.Delete(System.IO.Path.Combine(directorioPublicacion, nombreArchivo))
        End If

        Dim v_str_resultado As String = v_obj_archivo.f_str_moverArchivo(nombreArchivo, directorioFActual, directorioPublicacion)

        Dim v_str_objeto As String
        ' An empty or null result means the move succeeded; any text is taken as the error
        ' message.
        If String.IsNullOrEmpty(v_str_resultado) Then
            v_str_objeto = "<object data=""{0}"" type=""application/pdf"" width=""100%"" height=""800px""></object>"
            ' The link uses a fixed relative URL, not the directorioPublicacion path built above.
            ltl_reporte.Text = String.Format(v_str_objeto, "../../archivos/temp/publica/" & nombreArchivo)
            lbl_mensaje.Visible = False
        Else
            lbl_mensaje.Visible = True
        End If
        ' On success this is empty text on a hidden label.
        lbl_mensaje.Text = v_str_resultado
    End Sub
#End Region

End Class
