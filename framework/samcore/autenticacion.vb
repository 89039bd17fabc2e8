Imports System.Net
Imports System.Web.Configuration
Imports capadatos

Namespace samcore

    ''' <summary>Resultado de la validación de un usuario en el ingreso.</summary>
    Public Structure est_VariablesAutenticacion
        ''' <summary>
        ''' Set to True only after the credentials, the license and the open-session check have all
        ''' passed.
        ''' </summary>
        Public bln_autenticado As Boolean
        ''' <summary>
        ''' Starts as True, so it is False only when the license server rejects the license or does
        ''' not answer.
        ''' </summary>
        Public bln_licenciaActiva As Boolean
        ''' <summary>
        ''' True when the user already has an active row in seg_sesion.
        ''' </summary>
        Public bln_sesionActiva As Boolean
        Public bln_maxUsuarios As Boolean
        ''' <summary>
        ''' Copied from seg_usuario.cambiarClave, so the caller can make the user change the
        ''' password after logging in.
        ''' </summary>
        Public bln_cambiarClave As Boolean
        Public int_id_usuario As Integer
        Public int_id_perfil As Integer
        Public int_id_sesion As Integer
        Public str_mensaje As String
    End Structure

    ''' <summary>Claves de la configuración de la instalación (appSettings del web.config).</summary>
    Public Enum enu_claveConfiguracion
        ''' <summary>
        ''' The member names themselves are the appSettings keys, through ToString, so renaming a
        ''' member changes which key is read or written.
        ''' </summary>
        IP_LicenceServer
        PuertoLicenceServer
        Licencia
        CantidadLicencias
        numeroEmpresas
        funcionalidadesQueConstrulle
        segundaClaveConfiguracion
    End Enum

    Public Interface IUsuario
        Function f_est_validarUsuario(ByVal p_str_usuario As String, ByVal p_str_clave As String, ByVal p_str_eid As String, ByVal p_str_sesion As String, Optional ByVal p_str_token As String = "") As est_VariablesAutenticacion
        Function f_str_usuarioYaEstaLogeado(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_eidUsuario As String, ByVal p_str_campo As String) As String
        Sub s_cerrarSesionesHuerfanas(ByVal p_str_eid As String, ByVal p_int_minutos As Integer)
        Function f_int_numerodeSuperAdministradores(ByVal p_str_eid As String) As Integer
        Function f_str_filtroSucursal(ByVal p_str_campo As String, ByVal p_bol_sinEmpresa As Boolean, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_int_idCliente As Integer) As String
    End Interface

    Public Interface ILicencia
        Function f_str_obtenerLicencia(ByVal p_bln_completa As Boolean) As String
        Function f_str_obtenerValorConfiguracion(ByVal p_enu_clave As enu_claveConfiguracion) As String
        Function f_str_guardarValorConfiguracion(ByVal p_enu_clave As enu_claveConfiguracion, ByVal p_str_valor As String, Optional ByVal p_int_idUsuario As Integer = 0) As String
        Function f_bln_validarLicencia(ByRef p_str_mensaje As String) As Boolean
        Function f_bln_licenciaApp() As Boolean
        Function f_str_actualizarKeySuperAdministrador(ByVal p_int_idUsuario As Integer, ByVal p_int_idPerfil As Integer, ByVal p_int_idPerfilAnterior As Integer, ByVal p_bln_eliminado As Boolean, ByVal p_int_licencia As Integer) As String
    End Interface

    Public Class FabricaUsuario
        ''' <summary>
        ''' Each call returns a new Usuario; the class holds no fields.
        ''' </summary>
        Public Shared Function f_obtenerUsuario() As IUsuario
            Return New Usuario
        End Function
    End Class

    Public Class FabricaLicencia
        ''' <summary>
        ''' Each call returns a new Licencia, which reads its settings from appSettings on every
        ''' call.
        ''' </summary>
        Public Shared Function f_obj_obtenerLicencia() As ILicencia
            Return New Licencia
        End Function
    End Class

    ''' <summary>Valida usuario y clave contra seg_usuario y pregunta la licencia al servidor de licencias.</summary>
    Public Class Usuario
        Implements IUsuario

        ''' <summary>
        ''' Checks run in a fixed order: credentials, then license, then open session. Each failed
        ''' check returns at once with its flags and message set, so a later check never runs when
        ''' an earlier one fails. The user and profile ids are filled in only after the password
        ''' matches.
        ''' </summary>
        Public Function f_est_validarUsuario(ByVal p_str_usuario As String, ByVal p_str_clave As String, ByVal p_str_eid As String, ByVal p_str_sesion As String, Optional ByVal p_str_token As String = "") As est_VariablesAutenticacion Implements IUsuario.f_est_validarUsuario
            Dim l_est As New est_VariablesAutenticacion
            l_est.str_mensaje = ""
            l_est.bln_licenciaActiva = True
            ' Only active users are read. If several rows match, the first one decides.
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id, clave, id_perfil, cambiarClave from seg_usuario where usuario = @p0 and active = 1", p_str_usuario)
            ' An unknown user and a wrong password give the same message. The stored clave must be
            ' a hash made by f_str_crearHASH.
            If l_dtt.Rows.Count = 0 OrElse Not FabricaCriptografia.f_obj_obtenerCriptografia.f_bol_esIgualTextoHASH(p_str_clave, CStr(l_dtt.Rows(0)("clave"))) Then
                l_est.str_mensaje = Aplicacion.f_str_textoRecurso("res_mensajes", "usuarioClaveIncorrecta")
                Return l_est
            End If
            l_est.int_id_usuario = CInt(l_dtt.Rows(0)("id"))
            l_est.int_id_perfil = CInt(l_dtt.Rows(0)("id_perfil"))
            l_est.bln_cambiarClave = CBool(l_dtt.Rows(0)("cambiarClave"))
            Dim l_str_mensaje As String = ""
            ' The license server is asked only after the password has matched, so a bad password
            ' never reaches it.
            If Not FabricaLicencia.f_obj_obtenerLicencia.f_bln_validarLicencia(l_str_mensaje) Then
                l_est.bln_licenciaActiva = False
                l_est.str_mensaje = l_str_mensaje
                Return l_est
            End If
            ' Any active session of the user blocks the login. Old sessions stop blocking once
            ' s_cerrarSesionesHuerfanas has closed them.
            If f_str_usuarioYaEstaLogeado(l_est.int_id_usuario, p_str_eid, p_str_eid, "sesion") <> "" Then
                l_est.bln_sesionActiva = True
                l_est.str_mensaje = Aplicacion.f_str_textoRecurso("res_mensajes", "sesionActiva")
                Return l_est
            End If
            l_est.bln_autenticado = True
            Return l_est
        End Function

        Public Function f_str_usuarioYaEstaLogeado(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_eidUsuario As String, ByVal p_str_campo As String) As String Implements IUsuario.f_str_usuarioYaEstaLogeado
            ' The newest active session wins, because rows are sorted by id in descending order.
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id, sesion from seg_sesion where id_usuario_creo = @p0 and active = 1 order by id desc", p_int_idUsuario)
            If l_dtt.Rows.Count = 0 Then Return ""
            ' A p_str_campo of "id" returns the session id. Any other value returns the sesion
            ' column. "" means the user has no active session.
            Return CStr(l_dtt.Rows(0)(If(p_str_campo = "id", "id", "sesion")))
        End Function

        ''' <summary>Cierra las sesiones abiertas hace más del tiempo de sesión (o de los minutos dados).</summary>
        Public Sub s_cerrarSesionesHuerfanas(ByVal p_str_eid As String, ByVal p_int_minutos As Integer) Implements IUsuario.s_cerrarSesionesHuerfanas
            ' A value of zero or less falls back to the tiempoSesion parameter of the seguridad
            ' group.
            If p_int_minutos <= 0 Then
                Integer.TryParse(samm_logica.Aplicacion.f_str_parametroGeneral("tiempoSesion", "seguridad", p_str_eid), p_int_minutos)
            End If
            ' If the parameter is missing or not a number, TryParse leaves 0 and 60 minutes is
            ' used. For example, with 30 minutes, every active session created more than 30
            ' minutes before now is closed.
            If p_int_minutos <= 0 Then p_int_minutos = 60
            Idae.f_str_ejecutarComandoSQL("update seg_sesion set active = 0, fecha_cierre = now() where active = 1 and fecha_creo < @p0", Now.AddMinutes(-p_int_minutos))
        End Sub

        ''' <summary>Usuarios habilitados con el perfil Superadministrador (1), de la empresa si se da.</summary>
        Public Function f_int_numerodeSuperAdministradores(ByVal p_str_eid As String) As Integer Implements IUsuario.f_int_numerodeSuperAdministradores
            ' A null eid becomes "", so the condition @p0 = '' counts super administrators across
            ' all companies.
            Return CInt(Idae.f_dtt_consultar("select count(*) from seg_usuario where id_perfil = 1 and habilitado = 1 and active = 1 and (@p0 = '' or eid = @p0)", If(p_str_eid, "")).Rows(0)(0))
        End Function

        ''' <summary>
        ''' Filtro SQL de las sucursales que ve el usuario sobre la columna p_str_campo (el id de la sucursal): las del
        ''' cliente p_int_idCliente, o todas si no es cliente; de la empresa p_str_eid salvo con p_bol_sinEmpresa.
        ''' </summary>
        Public Function f_str_filtroSucursal(ByVal p_str_campo As String, ByVal p_bol_sinEmpresa As Boolean, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_int_idCliente As Integer) As String Implements IUsuario.f_str_filtroSucursal
            ' Conditions go into a subquery on ter_sucursal. Example: campo "s.id_sucursal",
            ' client 7 and eid "ab" give "s.id_sucursal in (select id from ter_sucursal where
            ' active = 1 and id_tercero = 7 and eid = 'ab')".
            Dim l_lst As New List(Of String)
            If p_int_idCliente > 0 Then l_lst.Add("id_tercero = " & p_int_idCliente)
            ' A single quote in eid is doubled so that it stays inside the SQL string literal.
            If Not p_bol_sinEmpresa AndAlso Not String.IsNullOrEmpty(p_str_eid) Then l_lst.Add("eid = '" & p_str_eid.Replace("'", "''") & "'")
            ' With no client and no company condition, "1 = 1" is returned and every row is
            ' allowed.
            If l_lst.Count = 0 Then Return "1 = 1"
            Return p_str_campo & " in (select id from ter_sucursal where active = 1 and " & String.Join(" and ", l_lst) & ")"
        End Function
    End Class

    ''' <summary>Cliente del servidor de licencias: la instalación se valida contra el servidor que indica IP_LicenceServer.</summary>
    Public Class Licencia
        Implements ILicencia

        Public Function f_str_obtenerValorConfiguracion(ByVal p_enu_clave As enu_claveConfiguracion) As String Implements ILicencia.f_str_obtenerValorConfiguracion
            ' A missing key gives "" rather than Nothing.
            Return If(ConfigurationManager.AppSettings(p_enu_clave.ToString), "")
        End Function

        ''' <summary>Sólo con la licencia aceptada por el servidor de licencias se cambia una clave; si no, devuelve el rechazo.</summary>
        Public Function f_str_guardarValorConfiguracion(ByVal p_enu_clave As enu_claveConfiguracion, ByVal p_str_valor As String, Optional ByVal p_int_idUsuario As Integer = 0) As String Implements ILicencia.f_str_guardarValorConfiguracion
            Dim l_str_mensaje As String = ""
            ' A rejected or unreachable license server stops the change before web.config is
            ' opened.
            If Not f_bln_validarLicencia(l_str_mensaje) Then Return l_str_mensaje
            Try
                Dim l_cfg As System.Configuration.Configuration = WebConfigurationManager.OpenWebConfiguration("~")
                ' The old entry is removed before Add, so the key is left holding only the new
                ' value.
                l_cfg.AppSettings.Settings.Remove(p_enu_clave.ToString)
                l_cfg.AppSettings.Settings.Add(p_enu_clave.ToString, p_str_valor)
                ' Writes web.config at the application root. Any error while opening or saving the
                ' file is returned as its message.
                l_cfg.Save()
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        Public Function f_str_obtenerLicencia(ByVal p_bln_completa As Boolean) As String Implements ILicencia.f_str_obtenerLicencia
            ' Always returns the stored Licencia setting, whatever p_bln_completa is.
            Return f_str_obtenerValorConfiguracion(enu_claveConfiguracion.Licencia)
        End Function

        ''' <summary>Pregunta al servidor de licencias; responde "1|..." si acepta o "0|mensaje" si rechaza.</summary>
        Public Function f_bln_validarLicencia(ByRef p_str_mensaje As String) As Boolean Implements ILicencia.f_bln_validarLicencia
            ' The license is escaped so that characters such as & or = cannot break the query
            ' string.
            Return f_bln_preguntarServidor("licencia?l=" & Uri.EscapeDataString(f_str_obtenerLicencia(True)), p_str_mensaje)
        End Function

        ''' <summary>
        ''' Lleva al servidor de licencias el cambio de perfil de un usuario que entra o sale del perfil Superadministrador,
        ''' que la licencia cuenta; devuelve "" si el servidor lo acepta o su mensaje de rechazo.
        ''' </summary>
        Public Function f_str_actualizarKeySuperAdministrador(ByVal p_int_idUsuario As Integer, ByVal p_int_idPerfil As Integer, ByVal p_int_idPerfilAnterior As Integer, ByVal p_bln_eliminado As Boolean, ByVal p_int_licencia As Integer) As String Implements ILicencia.f_str_actualizarKeySuperAdministrador
            Dim l_str_mensaje As String = ""
            ' Example: license 3, user 12, new profile 1, previous profile 2, not deleted, gives
            ' "superAdministrador?l=3&u=12&p=1&a=2&e=0".
            If f_bln_preguntarServidor("superAdministrador?l=" & p_int_licencia & "&u=" & p_int_idUsuario & "&p=" & p_int_idPerfil & "&a=" & p_int_idPerfilAnterior & "&e=" & If(p_bln_eliminado, 1, 0), l_str_mensaje) Then Return ""
            Return l_str_mensaje
        End Function

        ''' <summary>Pide la ruta al servidor de licencias: True si responde "1|...", si no False con el mensaje.</summary>
        Private Function f_bln_preguntarServidor(ByVal p_str_ruta As String, ByRef p_str_mensaje As String) As Boolean
            Dim l_str_url As String = "http://" & f_str_obtenerValorConfiguracion(enu_claveConfiguracion.IP_LicenceServer) & ":" & f_str_obtenerValorConfiguracion(enu_claveConfiguracion.PuertoLicenceServer) & "/" & p_str_ruta
            Dim l_str_respuesta As String
            Try
                Using l_obj_cliente As New WebClient
                    l_obj_cliente.Encoding = System.Text.Encoding.UTF8
                    l_str_respuesta = l_obj_cliente.DownloadString(l_str_url)
                End Using
            Catch ex As Exception
                ' When the request fails, the text returned is the resource message followed by
                ' the exception text.
                p_str_mensaje = Aplicacion.f_str_textoRecurso("res_mensajes", "servidorLicenciasNoResponde") & " " & ex.Message
                Return False
            End Try
            ' The split is limited to two parts, so a message may itself contain "|".
            Dim l_strV_partes() As String = l_str_respuesta.Split(New Char() {"|"c}, 2)
            p_str_mensaje = If(l_strV_partes.Length > 1, l_strV_partes(1).Trim, "")
            ' "1|ok" gives True with the message "ok". "0|vencida" gives False. A bare "1" gives
            ' True with the message "". An empty reply gives False with the message "".
            Return l_strV_partes(0).Trim = "1"
        End Function

        Public Function f_bln_licenciaApp() As Boolean Implements ILicencia.f_bln_licenciaApp
            ' The "" is passed as the ByRef message, so the server's message is discarded and only
            ' the verdict is kept.
            Return f_bln_validarLicencia("")
        End Function
    End Class

End Namespace
