Namespace capadatos.samm_datos

    Public Class seg_usuario
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_usuario As String
            Get
                Return CStr(f_obj_valor("usuario"))
            End Get
            Set(ByVal value As String)
                s_valor("usuario", value)
            End Set
        End Property
        Public Property a_str_nombre As String
            Get
                Return CStr(f_obj_valor("nombre"))
            End Get
            Set(ByVal value As String)
                s_valor("nombre", value)
            End Set
        End Property
        Public Property a_str_email As String
            Get
                Return CStr(f_obj_valor("email"))
            End Get
            Set(ByVal value As String)
                s_valor("email", value)
            End Set
        End Property
        Public Property a_str_clave As String
            Get
                Return CStr(f_obj_valor("clave"))
            End Get
            Set(ByVal value As String)
                s_valor("clave", value)
            End Set
        End Property
        Public Property a_bol_cambiarClave As Boolean
            Get
                Return CBool(If(f_obj_valor("cambiarClave"), False))
            End Get
            Set(ByVal value As Boolean)
                s_valor("cambiarClave", value)
            End Set
        End Property
        Public Property a_int_id_perfil As Integer
            Get
                Return CInt(If(f_obj_valor("id_perfil"), 0))
            End Get
            Set(ByVal value As Integer)
                s_valor("id_perfil", value)
            End Set
        End Property
        Public Shared Function f_dttseg_usuarios(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_eid As String) As DataTable
            Return f_dtt_leer("seg_usuario", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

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
                Return CStr(f_obj_valor("sesion"))
            End Get
            Set(ByVal value As String)
                s_valor("sesion", value)
            End Set
        End Property
        Public Shared Function f_dttseg_sesiones(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_eid As String) As DataTable
            Return f_dtt_leer("seg_sesion", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    Public Class seg_perfil_funcionalidad
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttseg_perfil_funcionalidades(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_eid As String) As DataTable
            Return f_dtt_leer("seg_perfil_funcionalidad", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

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
                Return CStr(f_obj_valor("preferencia"))
            End Get
            Set(ByVal value As String)
                s_valor("preferencia", value)
            End Set
        End Property
        Public Property a_str_valor As String
            Get
                Return CStr(f_obj_valor("valor"))
            End Get
            Set(ByVal value As String)
                s_valor("valor", value)
            End Set
        End Property
        Public Shared Function f_dttseg_preferencias(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_eid As String) As DataTable
            Return f_dtt_leer("seg_preferencia", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    Public Class gen_config
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttgen_configes(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_eid As String) As DataTable
            Return f_dtt_leer("gen_config", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    Public Class gen_empresa
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttgen_empresas(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_eid As String) As DataTable
            Return f_dtt_leer("gen_empresa", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
