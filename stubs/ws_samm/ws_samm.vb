' STAND-IN: cliente del servicio web ws_samm del fabricante (información de versiones), que no se puede
' consultar desde esta instalación. Sólo tiene el miembro que llama el código: arma el enlace a las notas de
' la versión dentro del propio sitio en lugar de pedirlo al servicio.
Public Class ws_samm
    Public Function f_str_linkDetalleVersion(ByVal p_str_version As String) As String
        Return samm_logica.Aplicacion.f_str_sitioWeb() & "/?version=" & Uri.EscapeDataString(p_str_version)
    End Function
End Class
