Imports System.IO
Imports capadatos
Imports samcore

Namespace samm_web

    ''' <summary>Sesión, usuario, empresa, preferencias y textos del sitio. Hereda los parámetros y textos de samm_logica.Aplicacion.</summary>
    Public Class web
        Inherits samm_logica.Aplicacion

        Private Shared ReadOnly Property a_obj_sesion As HttpSessionState
            Get
                Return If(HttpContext.Current Is Nothing, Nothing, HttpContext.Current.Session)
            End Get
        End Property

        Private Shared Function f_obj_sesion(ByVal p_str_clave As String) As Object
            Return If(a_obj_sesion Is Nothing, Nothing, a_obj_sesion(p_str_clave))
        End Function

        ''' <summary>Id del usuario del ticket de ingreso; 0 si no hay ingreso.</summary>
        Public Shared Function f_int_usuarioActual() As Integer
            Dim l_obj_usuario As Security.Principal.IPrincipal = If(HttpContext.Current Is Nothing, Nothing, HttpContext.Current.User)
            Dim l_int_id As Integer
            If l_obj_usuario IsNot Nothing AndAlso l_obj_usuario.Identity.IsAuthenticated AndAlso Integer.TryParse(l_obj_usuario.Identity.Name, l_int_id) Then Return l_int_id
            Return 0
        End Function

        Public Shared Function f_str_empresaActual(Optional ByVal p_str_tabla As String = "") As String
            Dim l_obj As Object = f_obj_sesion("samm_eid")
            Return If(l_obj Is Nothing OrElse CStr(l_obj) = "", f_str_EmpresaPorDefecto(), CStr(l_obj))
        End Function

        Public Shared Function f_str_empresaUsuario() As String
            Dim l_obj As Object = f_obj_sesion("samm_eidUsuario")
            Return If(l_obj Is Nothing, f_str_empresaActual(), CStr(l_obj))
        End Function

        Public Shared Function f_str_rolActual() As String
            Return CStr(If(f_obj_sesion("samm_idPerfil"), ""))
        End Function

        Public Shared Function f_str_licencia(Optional ByVal p_bln_completa As Boolean = False) As String
            Return FabricaLicencia.f_obj_obtenerLicencia.f_str_obtenerLicencia(p_bln_completa)
        End Function

        ''' <summary>Una sesión está vencida si no queda abierta en seg_sesion.</summary>
        Public Shared Function f_bln_sesionVencida(ByVal p_str_sesion As String) As Boolean
            Return Idae.f_dtt_consultar("select id from seg_sesion where sesion = @p0 and active = 1", p_str_sesion).Rows.Count = 0
        End Function

        ''' <summary>Tras un ingreso válido: abre la sesión en la base, emite el ticket (UserData = id de la sesión) y llena la sesión.</summary>
        Public Shared Sub s_crearTicket(ByVal p_est_datos As est_VariablesAutenticacion, Optional ByVal p_str_eid As String = "")
            Dim l_obj_ctx As HttpContext = HttpContext.Current
            If p_str_eid = "" Then p_str_eid = f_str_EmpresaPorDefecto()
            Dim l_int_minutos As Integer
            If Not Integer.TryParse(f_str_parametroGeneral(samm_logica.enu_config.tiempoSesion.ToString, "seguridad", p_str_eid), l_int_minutos) OrElse l_int_minutos <= 0 Then l_int_minutos = 60
            If p_est_datos.int_id_sesion = 0 Then
                p_est_datos.int_id_sesion = CInt(Idae.f_lng_ejecutar(Nothing, "insert into seg_sesion (sesion, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p3, now(), 1)", l_obj_ctx.Session.SessionID, p_str_eid, Guid.NewGuid.ToString, p_est_datos.int_id_usuario))
            End If
            Dim l_obj_ticket As New FormsAuthenticationTicket(1, CStr(p_est_datos.int_id_usuario), Now, Now.AddMinutes(l_int_minutos), False, CStr(p_est_datos.int_id_sesion), FormsAuthentication.FormsCookiePath)
            Dim l_obj_cookie As New HttpCookie(FormsAuthentication.FormsCookieName, FormsAuthentication.Encrypt(l_obj_ticket))
            l_obj_cookie.HttpOnly = True
            l_obj_ctx.Response.Cookies.Set(l_obj_cookie)
            l_obj_ctx.Session.Timeout = l_int_minutos
            l_obj_ctx.Session("samm_idUsuario") = p_est_datos.int_id_usuario
            l_obj_ctx.Session("samm_idPerfil") = p_est_datos.int_id_perfil
            l_obj_ctx.Session("samm_eidUsuario") = p_str_eid
            l_obj_ctx.Session("samm_eid") = p_str_eid
            l_obj_ctx.Session("samm_nodoHoja") = f_bol_esEmpresaHoja(p_str_eid)
        End Sub

        Public Shared Sub s_cerrarSesionBD(ByVal p_int_idSesion As Integer)
            Idae.f_str_ejecutarComandoSQL("update seg_sesion set active = 0, fecha_cierre = now() where id = @p0", p_int_idSesion)
        End Sub

        Public Shared Sub s_cerrarSesioneshuerfanas()
            FabricaUsuario.f_obtenerUsuario.s_cerrarSesionesHuerfanas(f_str_empresaActual("gen_config"), 0)
        End Sub

        ''' <summary>Guarda en la sesión las credenciales básicas del API de la aplicación.</summary>
        Public Shared Function f_str_ApiCredenciales(ByVal p_str_usuario As String, ByVal p_str_clave As String) As String
            Dim l_str As String = Convert.ToBase64String(Encoding.UTF8.GetBytes(p_str_usuario & ":" & p_str_clave))
            If a_obj_sesion IsNot Nothing Then a_obj_sesion("samm_apiCredenciales") = l_str
            Return l_str
        End Function

        ''' <summary>Ingreso por código del portal externo (cabecera HTTP_SCGID): el usuario de ese código entra si la licencia lo permite.</summary>
        Public Function str_autenticarXcodigo(ByVal p_str_codigo As String, ByVal p_str_eid As String) As String
            If String.IsNullOrEmpty(p_str_codigo) Then Return ""
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id, id_perfil from seg_usuario where usuario = @p0 and active = 1", p_str_codigo)
            If l_dtt.Rows.Count = 0 Then Return f_str_textoRecurso("res_mensajes", "usuarioClaveIncorrecta")
            Dim l_str_mensaje As String = ""
            If Not FabricaLicencia.f_obj_obtenerLicencia.f_bln_validarLicencia(l_str_mensaje) Then Return l_str_mensaje
            Dim l_est As New est_VariablesAutenticacion With {.bln_autenticado = True, .bln_licenciaActiva = True, .int_id_usuario = CInt(l_dtt.Rows(0)("id")), .int_id_perfil = CInt(l_dtt.Rows(0)("id_perfil"))}
            s_crearTicket(l_est, p_str_eid)
            Return ""
        End Function

        ''' <summary>Preferencia del usuario: la cookie del mismo nombre (la disposición de pantalla que guarda Girar) o su fila de seg_preferencia.</summary>
        Public Shared Function f_str_leerPreferencia(ByVal p_str_preferencia As String) As String
            Dim l_cok As HttpCookie = If(HttpContext.Current Is Nothing, Nothing, HttpContext.Current.Request.Cookies(p_str_preferencia))
            If l_cok IsNot Nothing Then Return l_cok.Value
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select valor from seg_preferencia where id_usuario_creo = @p0 and preferencia = @p1 and active = 1 order by id desc", f_int_usuarioActual(), p_str_preferencia)
            Return If(l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)), "", CStr(l_dtt.Rows(0)(0)))
        End Function

        Public Shared Sub s_guardarPreferencia(ByVal p_str_preferencia As String, ByVal p_str_valor As String, Optional ByVal p_int_idUsuario As Integer = 0)
            If p_int_idUsuario = 0 Then p_int_idUsuario = f_int_usuarioActual()
            If Idae.f_dtt_consultar("select id from seg_preferencia where id_usuario_creo = @p0 and preferencia = @p1", p_int_idUsuario, p_str_preferencia).Rows.Count = 0 Then
                Idae.f_str_ejecutarComandoSQL("insert into seg_preferencia (preferencia, valor, eid, uid, id_usuario_creo, fecha_creo, active) values (@p1, @p2, @p3, @p4, @p0, now(), 1)", p_int_idUsuario, p_str_preferencia, p_str_valor, f_str_empresaActual(), Guid.NewGuid.ToString)
            Else
                Idae.f_str_ejecutarComandoSQL("update seg_preferencia set valor = @p2, fecha_modifico = now() where id_usuario_creo = @p0 and preferencia = @p1", p_int_idUsuario, p_str_preferencia, p_str_valor)
            End If
        End Sub

        Public Shared Function f_str_textoDesdeArchivoRecurso(ByVal p_str_archivo As String, ByVal p_str_clave As String) As String
            Return f_str_textoRecurso(p_str_archivo, p_str_clave)
        End Function

        ''' <summary>Escribe el texto en el archivo; devuelve "" o el error.</summary>
        Public Shared Function f_str_guardarArchivoPlano(ByVal p_str_ruta As String, ByVal p_str_contenido As String) As String
            Try
                Directory.CreateDirectory(Path.GetDirectoryName(p_str_ruta))
                File.WriteAllText(p_str_ruta, p_str_contenido)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>El texto es un número (Miscelanea.EsNumero), para las páginas que lo llaman sin calificar.</summary>
        Public Shared Function EsNumero(ByVal p_str_valor As String) As Boolean
            Return samm_logica.Miscelanea.EsNumero(p_str_valor)
        End Function

        ''' <summary>Parte p_int_parte ("_") de la preferencia preferencia_eje_ejecutivo del tablero de programación (ancho_campos_orden_…); p_str_defecto si no está.</summary>
        Private Shared Function f_str_parteEjeEjecutivo(ByVal p_int_parte As Integer, ByVal p_str_defecto As String) As String
            Dim l_strV As String() = f_str_leerPreferencia(samm_logica.enu_preferencias.preferencia_eje_ejecutivo.ToString).Split("_"c)
            Return If(l_strV.Length > p_int_parte AndAlso l_strV(p_int_parte) <> "", l_strV(p_int_parte), p_str_defecto)
        End Function

        ''' <summary>Caracteres por línea del texto de un bloque del tablero de programación; "" (sin cortar) si no hay preferencia.</summary>
        Public Shared Function f_str_anchoProgramacion() As String
            Return f_str_parteEjeEjecutivo(0, "")
        End Function

        ''' <summary>Datos de la OT que muestra un bloque del tablero ("1|4": cliente y equipo; 0 tipo de servicio … 9 ciudad).</summary>
        Public Shared Function f_str_camposProgramacion() As String
            Return f_str_parteEjeEjecutivo(1, "1|4")
        End Function

        ''' <summary>Estilo (controles_general_calendario, 0 a 10) de los días del calendario de la programación.</summary>
        Public Enum enu_coloresCalendario
            Reportada = 2
            ProgramadaOt = 4
            Diafestivo = 5
            Festivo = 6
            Disponible = 10
        End Enum
    End Class

End Namespace
