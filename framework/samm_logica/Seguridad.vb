Namespace samm_logica

    Public Class Seguridad
        Private m_dtt_permisos As New DataTable

        ''' <summary>Carga las funcionalidades y acciones que tiene el perfil.</summary>
        Public Sub s_setPermisos(ByVal p_str_perfil As String)
            a_int_idPerfil = CInt(Val(p_str_perfil))
            m_dtt_permisos = capadatos.Idae.f_dtt_consultar("select gui_funcionalidad_nombreControl as nombreControl, acciones from view_seg_perfil_funcionalidad where id_perfil = @p0 and active = 1", p_str_perfil)
        End Sub

        ''' <summary>El perfil cargado puede hacer la acción en la funcionalidad (nombre del control o de la página).</summary>
        Public Function f_bln_tienePermiso(ByVal p_str_funcionalidad As String, ByVal p_str_accion As String) As Boolean
            For Each l_row As DataRow In m_dtt_permisos.Rows
                If String.Equals(If(IsDBNull(l_row("nombreControl")), "", CStr(l_row("nombreControl"))), p_str_funcionalidad, StringComparison.OrdinalIgnoreCase) AndAlso
                   CStr(l_row("acciones")).Split(","c).Any(Function(a) a.Trim.Equals(p_str_accion, StringComparison.OrdinalIgnoreCase)) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Permiso sobre los ítems de un tipo de documento (verValores, verCosto …): el perfil 1 los tiene; los demás, la
        ''' acción sobre la página del tipo (nombreControl = doc_tipoDocumento.tipoDocumento_codigo).
        ''' </summary>
        Public Function f_bol_tienePermisoItemDocumento(ByVal p_int_idTipoDocumento As Integer, ByVal p_str_accion As String) As Boolean
            If a_int_idPerfil = 0 Then s_setPermisos(samm_web.web.f_str_rolActual())
            If a_int_idPerfil = 1 Then Return True
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select tipoDocumento_codigo from doc_tipoDocumento where id = @p0", p_int_idTipoDocumento)
            Return l_dtt.Rows.Count > 0 AndAlso f_bln_tienePermiso(Convert.ToString(l_dtt.Rows(0)(0)), p_str_accion)
        End Function

        ''' <summary>La página especial (ítems de documento …) del tipo de documento: la misma regla que los permisos de ítems.</summary>
        Public Function f_bol_permisoPaginaEspecial(ByVal p_int_idTipoDocumento As Integer, ByVal p_str_pagina As String) As Boolean
            Return f_bol_tienePermisoItemDocumento(p_int_idTipoDocumento, p_str_pagina)
        End Function

        ''' <summary>Escapa comillas y barras para que el texto no cambie la instrucción SQL en que se pega.</summary>
        Public Shared Function f_str_AsegurarSQL(ByVal p_str_texto As String, ByVal p_bln_esClave As Boolean, Optional ByVal p_enu_tipo As enu_tipoConsulta = enu_tipoConsulta.filtro) As String
            Return If(p_str_texto, "").Replace("\", "\\").Replace("'", "''")
        End Function

        ''' <summary>Clave aleatoria de letras y números de la longitud dada.</summary>
        Public Shared Function f_str_GenerarClave(ByVal p_int_longitud As Integer) As String
            Const l_str_caracteres As String = "ABCDEFGHJKLMNPQRSTUVWXYZabcdefghijkmnpqrstuvwxyz23456789"
            Dim l_byteV(p_int_longitud - 1) As Byte
            Using l_obj_rng As Security.Cryptography.RandomNumberGenerator = Security.Cryptography.RandomNumberGenerator.Create()
                l_obj_rng.GetBytes(l_byteV)
            End Using
            Return New String(l_byteV.Select(Function(b) l_str_caracteres(b Mod l_str_caracteres.Length)).ToArray)
        End Function

        ''' <summary>El cargo del usuario tiene la marca (seg_cargo.esTecnico, escoordinador, esComercial).</summary>
        Private Shared Function f_bol_cargo(ByVal p_int_idUsuario As Integer, ByVal p_str_columna As String) As Boolean
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select c." & p_str_columna & " from seg_usuario u join seg_cargo c on c.id = u.id_cargo where u.id = @p0", p_int_idUsuario)
            Return l_dtt.Rows.Count > 0 AndAlso {"1", "True"}.Contains(Convert.ToString(l_dtt.Rows(0)(0)))
        End Function

        Public Shared Function f_bol_esCoordinador(ByVal p_int_idUsuario As Integer) As Boolean
            Return f_bol_cargo(p_int_idUsuario, "escoordinador")
        End Function

        Public Shared Function f_bol_esTecnico(ByVal p_int_idUsuario As Integer) As Boolean
            Return f_bol_cargo(p_int_idUsuario, "esTecnico")
        End Function

        Public Shared Function f_bol_esComercial(ByVal p_int_idUsuario As Integer) As Boolean
            Return f_bol_cargo(p_int_idUsuario, "esComercial")
        End Function
    End Class

    Public Class MiscelaneaBD
        Public Shared Function f_str_AsegurarSQL(ByVal p_str_texto As String, ByVal p_bln_esClave As Boolean) As String
            Return Seguridad.f_str_AsegurarSQL(p_str_texto, p_bln_esClave, enu_tipoConsulta.filtro)
        End Function
    End Class

End Namespace
