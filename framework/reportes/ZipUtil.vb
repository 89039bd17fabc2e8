Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Comprime archivos en un .zip (System.IO.Compression). En el espacio de nombres raíz: lo usan el visor de reportes
''' (soportes de las OT) y la copia de las plantillas de reportes.
''' </summary>
Public Class ZipUtil

    ''' <summary>
    ''' Crea p_str_zip con los archivos dados. El nombre de cada uno dentro del zip es su ruta desde la carpeta
    ''' p_str_carpetaBase ("archivos\" deja "doc_documento_ot\5\x.pdf"); si p_strV_nombres trae otra ruta para el mismo
    ''' índice, se usa ésa (así el visor cambia la carpeta del id por el nombre del documento). Con p_bol_agregar los
    ''' suma a un zip existente; si no, lo reemplaza. Los archivos que no existen se omiten.
    ''' </summary>
    Public Sub Comprimir(ByVal p_strV_archivos As String(), ByVal p_str_zip As String, ByVal p_bol_agregar As Boolean, ByVal p_str_carpetaBase As String, ByVal p_strV_nombres As String())
        Directory.CreateDirectory(Path.GetDirectoryName(p_str_zip))
        If Not p_bol_agregar AndAlso File.Exists(p_str_zip) Then File.Delete(p_str_zip)
        Using l_obj_zip As ZipArchive = ZipFile.Open(p_str_zip, ZipArchiveMode.Update)
            For l_int_i As Integer = 0 To If(p_strV_archivos, {}).Length - 1
                If Not File.Exists(p_strV_archivos(l_int_i)) Then Continue For
                Dim l_str_nombre As String = If(p_strV_nombres IsNot Nothing AndAlso l_int_i < p_strV_nombres.Length AndAlso p_strV_nombres(l_int_i) <> "", p_strV_nombres(l_int_i), p_strV_archivos(l_int_i))
                Dim l_str_entrada As String = f_str_entrada(l_str_nombre, p_str_carpetaBase)
                If l_obj_zip.GetEntry(l_str_entrada) Is Nothing Then l_obj_zip.CreateEntryFromFile(p_strV_archivos(l_int_i), l_str_entrada)
            Next
        End Using
    End Sub

    ''' <summary>La ruta desde la carpeta base, con "/" (una sola entre carpetas) ("" o una base que no aparece: sólo el nombre del archivo).</summary>
    Private Shared Function f_str_entrada(ByVal p_str_ruta As String, ByVal p_str_carpetaBase As String) As String
        Dim l_str_ruta As String = Regex.Replace(p_str_ruta.Replace("\"c, "/"c), "/+", "/")
        Dim l_str_base As String = If(p_str_carpetaBase, "").Replace("\"c, "/"c).Trim("/"c)
        Dim l_int As Integer = If(l_str_base = "", -1, l_str_ruta.LastIndexOf("/" & l_str_base & "/", StringComparison.OrdinalIgnoreCase))
        Return If(l_int < 0, Path.GetFileName(l_str_ruta), l_str_ruta.Substring(l_int + l_str_base.Length + 2))
    End Function
End Class
