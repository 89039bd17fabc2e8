Imports System.IO

Namespace samcore

    ''' <summary>Operaciones de archivos del servidor.</summary>
    Public Interface IArchivo
        ''' <summary>
        ''' Returns "" on success, or the error text instead of throwing.
        ''' </summary>
        Function f_str_moverArchivo(ByVal p_str_nombre As String, ByVal p_str_origen As String, ByVal p_str_destino As String) As String
    End Interface

    Public Class FabricaArchivo
        ''' <summary>
        ''' Builds a new Archivo on each call; no state is shared between calls.
        ''' </summary>
        Public Shared Function f_obj_obtenerArchivo() As IArchivo
            Return New Archivo
        End Function
    End Class

    Public Class Archivo
        Implements IArchivo

        ''' <summary>Mueve el archivo de la carpeta origen a la destino (que crea); "" o el error.</summary>
        Public Function f_str_moverArchivo(ByVal p_str_nombre As String, ByVal p_str_origen As String, ByVal p_str_destino As String) As String Implements IArchivo.f_str_moverArchivo
            ' Any exception from creating the folder or moving the file becomes the returned
            ' message.
            Try
                ' Does nothing if the folder already exists. It is needed because File.Move fails
                ' when the destination folder is missing.
                Directory.CreateDirectory(p_str_destino)
                ' The same file name is used on both sides. If a file with that name already
                ' exists in the destination, File.Move throws, and that message is returned.
                File.Move(Path.Combine(p_str_origen, p_str_nombre), Path.Combine(p_str_destino, p_str_nombre))
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Class

End Namespace
