' Uploads two company images: a PNG header logo and a JPG report header. Clicking accept handles
' each in turn, and any file input left empty is skipped. Each upload is first written to a
' temporary file so its pixel size can be checked. Only if it fits the limit is the posted file
' written over the final image, with the read-only attribute cleared before the write and set
' again after it. Both uploads share lbl_mensaje, so a message from the report upload replaces one
' from the logo upload.
Imports System.IO
Imports System.Drawing
Imports samm_web.web

Partial Public Class controles_gen_pop_logoEmpresa : Inherits Componente

#Region "Propiedades"

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Context.Profile
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
#End Region

#Region "Eventos"

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardarImagen()
        s_guardarImagenReporte()
    End Sub

#End Region

#Region "Métodos"

    Private Sub s_guardarImagen()
        If (flu_logo.HasFile) Then
            ' Server.MapPath resolves these paths relative to the control's folder.
            Dim str_nombreArchivo As String = Server.MapPath("../../images/interfaz/logoEmpresa.png")
            Dim str_nombreArchivoTmp As String = Server.MapPath("../../images/interfaz/logoEmpresa_tmp.png")
            Dim img_logoComponia As Image
            Dim infoArchivo As FileInfo

            ' An empty result means the temporary write succeeded.
            lbl_mensaje.Text = f_str_subirArchivo(str_nombreArchivoTmp, flu_logo.PostedFile, "png")
            If (lbl_mensaje.Text <> "") Then Exit Sub
            ' Image.FromFile keeps the file open until Dispose, so the image is disposed in both
            ' branches.
            img_logoComponia = Image.FromFile(str_nombreArchivoTmp)

            ' The logo may be at most 160×40 pixels, so an image of 160×41 is rejected. And
            ' evaluates both sides.
            If (img_logoComponia.Size.Width <= 160 And img_logoComponia.Size.Height <= 40) Then
                img_logoComponia.Dispose()
                infoArchivo = New FileInfo(str_nombreArchivo)

                ' The final file is set to Normal so it can be overwritten. It is marked read-only
                ' again only after a successful write.
                infoArchivo.Attributes = FileAttributes.Normal
                lbl_mensaje.Text = f_str_subirArchivo(str_nombreArchivo, flu_logo.PostedFile, "png")
                If (lbl_mensaje.Text = "") Then
                    infoArchivo.Attributes = FileAttributes.ReadOnly
                    ' Shows a clear-cache note, because the file name stays the same and a browser
                    ' may keep the old image.
                    lbl_cache.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "limpiarCache")
                End If
            Else
                img_logoComponia.Dispose()
                lbl_cache.Text = ""
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "imagenGrande")
            End If
        End If
    End Sub

    Private Sub s_guardarImagenReporte()
        If (flu_logoReporte.HasFile) Then
            Dim str_nombreArchivo As String = Server.MapPath("../../images/reportes/cabecera.jpg")
            Dim str_nombreArchivoTmp As String = Server.MapPath("../../images/reportes/cabecera_tmp.jpg")
            Dim img_logoComponia As Image
            Dim infoArchivo As FileInfo

            lbl_mensaje.Text = f_str_subirArchivo(str_nombreArchivoTmp, flu_logoReporte.PostedFile, "jpg")
            If (lbl_mensaje.Text <> "") Then Exit Sub
            img_logoComponia = Image.FromFile(str_nombreArchivoTmp)

            ' The report header may be at most 400×200 pixels.
            If (img_logoComponia.Size.Width <= 400 And img_logoComponia.Size.Height <= 200) Then
                img_logoComponia.Dispose()
                infoArchivo = New FileInfo(str_nombreArchivo)

                infoArchivo.Attributes = FileAttributes.Normal
                lbl_mensaje.Text = f_str_subirArchivo(str_nombreArchivo, flu_logoReporte.PostedFile, "jpg")
                If (lbl_mensaje.Text = "") Then
                    infoArchivo.Attributes = FileAttributes.ReadOnly
                    lbl_cache.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "limpiarCache")
                End If
            Else
                img_logoComponia.Dispose()
                lbl_cache.Text = ""
                lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "imagenGrande")
            End If
        End If
    End Sub

#End Region

#Region "PageLoad"

    ''' <summary>
    ''' Labels are set on every load, each with the required file format appended.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lbl_logo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "imagenCabecera") + " (png)"
        lbl_logoReporte.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "imagenCabeceraReportes") + " (jpg)"
    End Sub

#End Region
End Class
