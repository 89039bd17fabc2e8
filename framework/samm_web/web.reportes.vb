Imports System.IO

Namespace samm_web

    ''' <summary>Usuario cliente y archivos temporales de los reportes.</summary>
    Partial Public Class web

        ''' <summary>El perfil actual es de clientes (seg_perfil.paraCliente).</summary>
        Public Shared Function f_bln_esCliente() As Boolean
            Return samm_logica.Perfil.f_bool_esCliente(f_str_rolActual(), f_str_empresaUsuario())
        End Function

        ''' <summary>El tercero del usuario actual si su perfil es de clientes; 0 si no.</summary>
        Public Shared Function f_int_clienteAutenticado() As Integer
            If Not f_bln_esCliente() Then Return 0
            Return samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual())
        End Function

        ''' <summary>Borra la imagen temporal de una firma (plantillas/temp/firmas/&lt;archivo&gt;) que mostró un reporte.</summary>
        Public Shared Sub s_eliminarFirma(ByVal p_str_archivo As String)
            Dim l_str As String = Path.Combine(HttpContext.Current.Server.MapPath("~/plantillas/temp/firmas"), Path.GetFileName(If(p_str_archivo, "")))
            If Path.GetFileName(l_str) <> "" AndAlso File.Exists(l_str) Then File.Delete(l_str)
        End Sub
    End Class

End Namespace
