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
            If a_int_idPerfil = samm_web.enu_perfilMaster.administrador Then Return True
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

        ''' <summary>
        ''' Valor de la configuración de la instalación que da la licencia (número de empresas, funcionalidades): el cliente de
        ''' licencias pregunta al servidor de licencias; si la rechaza, la licencia no concede nada y el valor es "0".
        ''' </summary>
        Public Function f_str_valorConfiguracion(ByVal p_enu_clave As enu_claveConfiguracion, ByVal p_str_licencia As String) As String
            Dim l_obj_licencia As samcore.ILicencia = samcore.FabricaLicencia.f_obj_obtenerLicencia
            If Not l_obj_licencia.f_bln_validarLicencia("") Then Return "0"
            Dim l_str_valor As String = l_obj_licencia.f_str_obtenerValorConfiguracion(CType(p_enu_clave, samcore.enu_claveConfiguracion))
            Return If(l_str_valor = "", "0", l_str_valor)
        End Function

        ''' <summary>Los estados del tipo de documento, con "asignado" = 1 en los que el perfil puede usar (doc_estadoTipoDocumento_perfil activo).</summary>
        Public Shared Function f_dtt_estadosPerfil(ByVal p_int_idPerfil As Integer, ByVal p_int_idTipoDocumento As Integer) As DataTable
            Return capadatos.Idae.f_dtt_consultar("select e.id, e.estadoTipoDocumento, exists (select 1 from doc_estadoTipoDocumento_perfil p where p.id_estadoTipoDocumento = e.id and p.id_perfil = @p0 and p.active = 1) as asignado from doc_estadoTipoDocumento e where e.id_tipoDocumento = @p1 and e.active = 1 order by e.orden, e.id", p_int_idPerfil, p_int_idTipoDocumento)
        End Function

        ''' <summary>Deja al perfil, de los estados del tipo de documento, exactamente los dados: activa o agrega esos y desactiva los demás. Devuelve "" o el error.</summary>
        Public Shared Function f_str_guardarEstadosPerfil(ByVal p_int_idPerfil As Integer, ByVal p_int_idTipoDocumento As Integer, ByVal p_intV_estados As IEnumerable(Of Integer), ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As String
            Dim l_str As String = ""
            For Each l_row As DataRow In f_dtt_estadosPerfil(p_int_idPerfil, p_int_idTipoDocumento).Rows
                Dim l_int_estado As Integer = CInt(l_row("id"))
                Dim l_bln_asignar As Boolean = p_intV_estados.Contains(l_int_estado)
                l_str = capadatos.Idae.f_str_ejecutarComandoSQL("update doc_estadoTipoDocumento_perfil set active = @p2, id_usuario_modifico = @p3, fecha_modifico = now() where id_perfil = @p0 and id_estadoTipoDocumento = @p1", p_int_idPerfil, l_int_estado, If(l_bln_asignar, 1, 0), p_int_idUsuario)
                If l_str = "" AndAlso l_bln_asignar Then l_str = capadatos.Idae.f_str_ejecutarComandoSQL("insert into doc_estadoTipoDocumento_perfil (id_perfil, id_estadoTipoDocumento, eid, uid, id_usuario_creo, fecha_creo, active) select @p0, @p1, @p2, uuid(), @p3, now(), 1 from dual where not exists (select 1 from doc_estadoTipoDocumento_perfil where id_perfil = @p0 and id_estadoTipoDocumento = @p1)", p_int_idPerfil, l_int_estado, p_str_eid, p_int_idUsuario)
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function

        ''' <summary>El perfil cargado con s_setPermisos.</summary>
        Public Property a_int_idPerfil As Integer

        ''' <summary>
        ''' El perfil tiene la acción p_str_comando de la funcionalidad p_str_funcionalidad (gui_funcionalidad.nombreControl):
        ''' una fila suya cuyo nombreComando es la acción, o la acción entre las de su permiso. El administrador la tiene siempre.
        ''' </summary>
        Public Function f_bol_tienePermisoCatalogo(ByVal p_int_idPerfil As Integer, ByVal p_str_funcionalidad As String, ByVal p_str_comando As String) As Boolean
            If p_int_idPerfil = CInt(samm_web.enu_perfilMaster.administrador) Then Return True
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select f.nombreComando, p.acciones from gui_funcionalidad f join seg_perfil_funcionalidad p on p.id_funcionalidad = f.id and p.id_perfil = @p0 and p.active = 1 where f.nombreControl = @p1 and f.active = 1", p_int_idPerfil, If(p_str_funcionalidad, ""))
            Return l_dtt.Rows.Cast(Of DataRow).Any(Function(r) String.Equals(Convert.ToString(r(0)), p_str_comando, StringComparison.OrdinalIgnoreCase) OrElse
                CStr(r(1)).Split(","c).Any(Function(a) a.Trim.Equals(p_str_comando, StringComparison.OrdinalIgnoreCase)))
        End Function
    End Class

    Public Class MiscelaneaBD
        Public Shared Function f_str_AsegurarSQL(ByVal p_str_texto As String, ByVal p_bln_esClave As Boolean) As String
            Return Seguridad.f_str_AsegurarSQL(p_str_texto, p_bln_esClave, enu_tipoConsulta.filtro)
        End Function
    End Class

End Namespace
