Imports System.Data.Common

' Tablas del módulo seguridad (seg_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' A job position with three yes/no flags and its name. seg_usuario points to it through
    ''' id_cargo.
    ''' </summary>
    <Serializable()>
    Public Class seg_cargo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_esCoordinador As Boolean
            Get
                Return f_bol("esCoordinador")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esCoordinador", value)
            End Set
        End Property
        Public Property a_bol_esComercial As Boolean
            Get
                Return f_bol("esComercial")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esComercial", value)
            End Set
        End Property
        Public Property a_bol_esTecnico As Boolean
            Get
                Return f_bol("esTecnico")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esTecnico", value)
            End Set
        End Property
        Public Property a_str_cargo As String
            Get
                Return f_str("cargo")
            End Get
            Set(ByVal value As String)
                s_valor("cargo", value)
            End Set
        End Property
        Public Shared Function f_dttseg_cargos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            ' Reads rows with the caller's filter only. No active condition is added here, unlike
            ' the report parts.
            Return f_dtt_leer("seg_cargo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Link table between positions and email sends. It declares no properties of its own; its rows
    ''' are written through f_str_actualizarXcargo.
    ''' </summary>
    <Serializable()>
    Public Class seg_cargo_envioCorreo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttseg_cargo_envioCorreos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("seg_cargo_envioCorreo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activos, del cargo, exactamente los envíos de correo dados.</summary>
        Public Function f_str_actualizarXcargo(ByVal p_intV_envios As Integer(), ByVal p_int_idCargo As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The position is the key, given as one id for id_cargo. The chosen send ids, turned
            ' into a list by f_lst_valores, fill id_envioCorreo. The text from
            ' f_str_guardarRelacion is returned unchanged.
            Return f_str_guardarRelacion("id_cargo", {p_int_idCargo}, {"id_envioCorreo"}, f_lst_valores(p_intV_envios), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A user group holding only a name. seg_usuario points to it through id_grupo.
    ''' </summary>
    <Serializable()>
    Public Class seg_grupo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_grupo As String
            Get
                Return f_str("grupo")
            End Get
            Set(ByVal value As String)
                s_valor("grupo", value)
            End Set
        End Property
        Public Shared Function f_dttseg_grupos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("seg_grupo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A profile, marked for customers, suppliers or both by two flags. Users point to it through
    ''' id_perfil, and its functionalities and home blocks hang from it through link tables.
    ''' </summary>
    <Serializable()>
    Public Class seg_perfil
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_paraCliente As Boolean
            Get
                Return f_bol("paraCliente")
            End Get
            Set(ByVal value As Boolean)
                s_valor("paraCliente", value)
            End Set
        End Property
        Public Property a_bol_paraProveedor As Boolean
            Get
                Return f_bol("paraProveedor")
            End Get
            Set(ByVal value As Boolean)
                s_valor("paraProveedor", value)
            End Set
        End Property
        Public Property a_str_perfil As String
            Get
                Return f_str("perfil")
            End Get
            Set(ByVal value As String)
                s_valor("perfil", value)
            End Set
        End Property
        Public Shared Function f_dttseg_perfiles(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("seg_perfil", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Las funcionalidades del perfil (activas o no), con el filtro dado.</summary>
        Public Function f_dtt_perfil_funcionalidades(ByVal p_str_filtro As String) As DataTable
            ' The profile id is written as a number straight into the filter, and the caller's
            ' filter is wrapped in parentheses. With id 7 and "active = 1" the result is
            ' "id_perfil = 7 and (active = 1)", ordered by id_funcionalidad. Nothing compares
            ' equal to "" in Visual Basic, so it adds no clause.
            Return seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_perfil = " & a_int_id & If(p_str_filtro = "", "", " and (" & p_str_filtro & ")"), "id_funcionalidad")
        End Function
    End Class

    ''' <summary>
    ''' Link between a profile and the blocks of the home page.
    ''' </summary>
    <Serializable()>
    Public Class seg_perfil_bloqueHome
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttseg_perfil_bloqueHomes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("seg_perfil_bloqueHome", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activos, del perfil, exactamente los bloques de la página de inicio dados.</summary>
        Public Function f_str_actualizarXperfil(ByVal p_intV_bloques As Integer(), ByVal p_int_idPerfil As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The key is id_perfil with the single profile id; the block ids, listed by
            ' f_lst_valores, fill id_bloqueHome.
            Return f_str_guardarRelacion("id_perfil", {p_int_idPerfil}, {"id_bloqueHome"}, f_lst_valores(p_intV_bloques), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Link between a profile and functionalities. seg_perfil.f_dtt_perfil_funcionalidades reads it
    ''' through the shared method below.
    ''' </summary>
    <Serializable()>
    Public Class seg_perfil_funcionalidad
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttseg_perfil_funcionalidades(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            ' seg_perfil calls this with its composed filter and id_funcionalidad as the order; no
            ' active condition is added.
            Return f_dtt_leer("seg_perfil_funcionalidad", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activas, del perfil, exactamente las funcionalidades dadas.</summary>
        Public Function f_str_actualizarXperfil(ByVal p_intV_funcionalidades As Integer(), ByVal p_int_idPerfil As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' Same pattern as the home blocks, with id_funcionalidad as the value column keyed by
            ' id_perfil.
            Return f_str_guardarRelacion("id_perfil", {p_int_idPerfil}, {"id_funcionalidad"}, f_lst_valores(p_intV_funcionalidades), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Link between profiles and document subtypes. This class only reads it and has no update
    ''' method.
    ''' </summary>
    <Serializable()>
    Public Class seg_perfil_subtipoDocumento
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttseg_perfil_subtipoDocumentos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("seg_perfil_subtipoDocumento", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A named preference with its value stored as text.
    ''' </summary>
    <Serializable()>
    Public Class seg_preferencia
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_preferencia As String
            Get
                Return f_str("preferencia")
            End Get
            Set(ByVal value As String)
                s_valor("preferencia", value)
            End Set
        End Property
        Public Property a_str_valor As String
            Get
                Return f_str("valor")
            End Get
            Set(ByVal value As String)
                s_valor("valor", value)
            End Set
        End Property
        Public Shared Function f_dttseg_preferencias(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("seg_preferencia", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A session record holding one text column.
    ''' </summary>
    <Serializable()>
    Public Class seg_sesion
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_sesion As String
            Get
                Return f_str("sesion")
            End Get
            Set(ByVal value As String)
                s_valor("sesion", value)
            End Set
        End Property
        Public Shared Function f_dttseg_sesiones(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("seg_sesion", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A user with ids of position, group, profile and zone, personal and contact columns, cost and
    ''' commission figures, and a company (eid) that f_str_actualizarEID changes.
    ''' </summary>
    <Serializable()>
    Public Class seg_usuario
        Inherits tabla
        ''' <summary>Usuario nuevo o, si se lee antes de asignar (inventario: New seg_usuario(usuario actual)), el usuario n.</summary>
        Public Sub New(ByVal p_int_idUsuarioOId As Integer)
            MyBase.New(p_int_idUsuarioOId, True)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_accesoActivo As Boolean
            Get
                Return f_bol("accesoActivo")
            End Get
            Set(ByVal value As Boolean)
                s_valor("accesoActivo", value)
            End Set
        End Property
        Public Property a_bol_aplicaRecargo As Boolean
            Get
                Return f_bol("aplicaRecargo")
            End Get
            Set(ByVal value As Boolean)
                s_valor("aplicaRecargo", value)
            End Set
        End Property
        Public Property a_bol_cambiarClave As Boolean
            Get
                Return f_bol("cambiarClave")
            End Get
            Set(ByVal value As Boolean)
                s_valor("cambiarClave", value)
            End Set
        End Property
        Public Property a_bol_habilitado As Boolean
            Get
                Return f_bol("habilitado")
            End Get
            Set(ByVal value As Boolean)
                s_valor("habilitado", value)
            End Set
        End Property
        Public Property a_bol_sexo As Boolean
            Get
                Return f_bol("sexo")
            End Get
            Set(ByVal value As Boolean)
                s_valor("sexo", value)
            End Set
        End Property
        Public Property a_dat_fechaUltimoCambioClave_fh As Date
            Get
                Return f_dat("fechaUltimoCambioClave_fh")
            End Get
            Set(ByVal value As Date)
                s_valor("fechaUltimoCambioClave_fh", value)
            End Set
        End Property
        Public Property a_dbl_costoHora As Double
            Get
                Return f_dbl("costoHora")
            End Get
            Set(ByVal value As Double)
                s_valor("costoHora", value)
            End Set
        End Property
        Public Property a_dbl_porcentajeComision As Double
            Get
                Return f_dbl("porcentajeComision")
            End Get
            Set(ByVal value As Double)
                s_valor("porcentajeComision", value)
            End Set
        End Property
        Public Property a_int_id_cargo As Integer
            Get
                Return f_int("id_cargo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_cargo", value)
            End Set
        End Property
        Public Property a_int_id_grupo As Integer
            Get
                Return f_int("id_grupo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_grupo", value)
            End Set
        End Property
        Public Property a_int_id_perfil As Integer
            Get
                Return f_int("id_perfil")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_perfil", value)
            End Set
        End Property
        Public Property a_int_id_usuario As Integer
            Get
                Return f_int("id_usuario")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuario", value)
            End Set
        End Property
        Public Property a_int_id_zona As Integer
            Get
                Return f_int("id_zona")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_zona", value)
            End Set
        End Property
        Public Property a_str_cargo_aux As String
            Get
                Return f_str("cargo_aux")
            End Get
            Set(ByVal value As String)
                s_valor("cargo_aux", value)
            End Set
        End Property
        ''' <summary>
        ''' Stored and returned exactly as given; nothing in this class transforms it.
        ''' </summary>
        Public Property a_str_clave As String
            Get
                Return f_str("clave")
            End Get
            Set(ByVal value As String)
                s_valor("clave", value)
            End Set
        End Property
        Public Property a_str_direccion As String
            Get
                Return f_str("direccion")
            End Get
            Set(ByVal value As String)
                s_valor("direccion", value)
            End Set
        End Property
        Public Property a_str_email As String
            Get
                Return f_str("email")
            End Get
            Set(ByVal value As String)
                s_valor("email", value)
            End Set
        End Property
        Public Property a_str_grupo_aux As String
            Get
                Return f_str("grupo_aux")
            End Get
            Set(ByVal value As String)
                s_valor("grupo_aux", value)
            End Set
        End Property
        Public Property a_str_identificacion As String
            Get
                Return f_str("identificacion")
            End Get
            Set(ByVal value As String)
                s_valor("identificacion", value)
            End Set
        End Property
        Public Property a_str_nombre As String
            Get
                Return f_str("nombre")
            End Get
            Set(ByVal value As String)
                s_valor("nombre", value)
            End Set
        End Property
        Public Property a_str_perfil_aux As String
            Get
                Return f_str("perfil_aux")
            End Get
            Set(ByVal value As String)
                s_valor("perfil_aux", value)
            End Set
        End Property
        Public Property a_str_profesion As String
            Get
                Return f_str("profesion")
            End Get
            Set(ByVal value As String)
                s_valor("profesion", value)
            End Set
        End Property
        Public Property a_str_telefono As String
            Get
                Return f_str("telefono")
            End Get
            Set(ByVal value As String)
                s_valor("telefono", value)
            End Set
        End Property
        Public Property a_str_usuario As String
            Get
                Return f_str("usuario")
            End Get
            Set(ByVal value As String)
                s_valor("usuario", value)
            End Set
        End Property
        Public Property a_str_usuario_codigo As String
            Get
                Return f_str("usuario_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("usuario_codigo", value)
            End Set
        End Property
        Public Property a_str_zona_aux As String
            Get
                Return f_str("zona_aux")
            End Get
            Set(ByVal value As String)
                s_valor("zona_aux", value)
            End Set
        End Property
        Public Shared Function f_dttseg_usuarios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            ' Reads users with the caller's filter only; conditions on habilitado or accesoActivo
            ' must come in that filter.
            Return f_dtt_leer("seg_usuario", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Preferencias guardadas del usuario (texto en bytes).</summary>
        Public Property a_str_preferencias As Byte()
            Get
                ' TryCast yields Nothing when the stored value is DBNull or not a byte array,
                ' instead of throwing, so callers must check for Nothing.
                Return TryCast(f_obj_valor("preferencias"), Byte())
            End Get
            Set(ByVal value As Byte())
                s_valor("preferencias", value)
            End Set
        End Property

        ''' <summary>Pasa el usuario a la empresa dada; si es el usuario de la sesión, la sesión pasa también a esa empresa. "" o el error.</summary>
        Public Function f_str_actualizarEID(ByVal p_str_eid As String, Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            ' Writes eid straight to the table with one update instead of the base save. It stamps
            ' id_usuario_modifico with m_int_idUsuario and fecha_modifico with the database clock,
            ' and runs inside p_obj_tx when one is given.
            Dim l_str As String = Idae.f_str_ejecutar(p_obj_tx, "update seg_usuario set eid = @p0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p2", p_str_eid, m_int_idUsuario, a_int_id)
            ' Current is Nothing outside a web request, for example on a background thread; then
            ' only the table changes.
            Dim l_obj_ctx As System.Web.HttpContext = System.Web.HttpContext.Current
            ' The session is touched only after a successful update, and only when it belongs to
            ' this same user. Both sides are compared as text, so an id stored as Integer or as
            ' String matches. A missing session entry becomes "" and never matches.
            If l_str = "" AndAlso l_obj_ctx IsNot Nothing AndAlso l_obj_ctx.Session IsNot Nothing AndAlso Convert.ToString(l_obj_ctx.Session("samm_idUsuario")) = CStr(a_int_id) Then
                ' Both company keys of the session take the same new eid.
                l_obj_ctx.Session("samm_eid") = p_str_eid
                l_obj_ctx.Session("samm_eidUsuario") = p_str_eid
                ' The leaf flag is recomputed for the new company, so it never keeps the value of
                ' the previous one.
                l_obj_ctx.Session("samm_nodoHoja") = samm_logica.Aplicacion.f_bol_esEmpresaHoja(p_str_eid)
            End If
            ' Returns "" on success, otherwise the update's error text; on failure the session
            ' keeps its old values.
            Return l_str
        End Function
    End Class

    ''' <summary>
    ''' Links technicians, equipment models and service types, one row per (user, model, service
    ''' type).
    ''' </summary>
    <Serializable()>
    Public Class seg_usuario_catalogo_equipo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttseg_usuario_catalogo_equipos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("seg_usuario_catalogo_equipo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activos, del técnico y entre los modelos de la familia, exactamente los pares (modelo, tipo de servicio) marcados.</summary>
        Public Function f_str_actualizarXusuarioXtipoServicio(ByVal p_intV_modeloServicio As Integer(,), ByVal p_int_idUsuario As Integer, ByVal p_int_idFamilia As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' Only id_usuario is named as key column, but two key values go in. The extra
            ' condition confines the rows considered to models whose id_familia equals @p1, which
            ' lines up with the family id, the second value. Pairs from the two-dimensional array
            ' come through f_lst_pares. Names with a dot are bracketed so the dot is not read as a
            ' qualifier.
            Return f_str_guardarRelacion("id_usuario", {p_int_idUsuario, p_int_idFamilia}, {"id_catalogo.equipo", "id_tipoServicio"}, f_lst_pares(p_intV_modeloServicio), p_str_eid, Nothing,
                "[id_catalogo.equipo] in (select id from [cat_catalogo.equipo] where id_familia = @p1)")
        End Function

        ''' <summary>Deja activos, del modelo, exactamente los pares (técnico, tipo de servicio) marcados.</summary>
        Public Function f_str_actualizarXequipoXtipoServicio(ByVal p_intV_usuarioServicio As Integer(,), ByVal p_int_idCatalogoEquipo As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' Keyed by the model alone, so the links of all technicians to that model fall in
            ' scope. Each pair is (user, service type), in the same order as the value columns.
            Return f_str_guardarRelacion("id_catalogo.equipo", {p_int_idCatalogoEquipo}, {"id_usuario", "id_tipoServicio"}, f_lst_pares(p_intV_usuarioServicio), p_str_eid)
        End Function
    End Class

End Namespace
