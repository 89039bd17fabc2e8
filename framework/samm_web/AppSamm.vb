Imports capadatos

Namespace samm_web

    ''' <summary>
    ''' Los datos que piden los clientes externos (inventario, hoja de vida del equipo) con un token: el token es
    ''' una sesión abierta en seg_sesion (el id de sesión de un ingreso), que da el técnico y la empresa.
    ''' Un token sin sesión abierta no da técnico (0) y sus consultas vuelven vacías.
    ''' </summary>
    Public Class AppSamm

        Private m_int_idTecnico As Integer
        Private m_str_eid As String = ""

        Public Sub New(ByVal p_str_token As String)
            If String.IsNullOrEmpty(p_str_token) Then Return
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id_usuario_creo, eid from seg_sesion where sesion = @p0 and active = 1 order by id desc", p_str_token)
            If l_dtt.Rows.Count > 0 Then
                m_int_idTecnico = CInt(If(IsDBNull(l_dtt.Rows(0)(0)), 0, l_dtt.Rows(0)(0)))
                m_str_eid = CStr(If(IsDBNull(l_dtt.Rows(0)(1)), "", l_dtt.Rows(0)(1)))
            End If
        End Sub

        ''' <summary>El usuario (técnico) de la sesión del token; 0 si el token no vale.</summary>
        Public ReadOnly Property a_idTecnico As Integer
            Get
                Return m_int_idTecnico
            End Get
        End Property

        Public Property a_idOT As Integer

        ''' <summary>El equipo de la OT a_idOT; 0 sin token válido o sin equipo.</summary>
        Public ReadOnly Property a_idEquipo As Integer
            Get
                If m_int_idTecnico = 0 Then Return 0
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id_equipo from [doc_documento.ot] where id = @p0 and active = 1", a_idOT)
                Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
            End Get
        End Property

        ''' <summary>Consulta de la empresa del token; sin token válido no trae filas.</summary>
        Private Function f_dtt_datos(ByVal p_str_sql As String, ByVal ParamArray p_objV_parametros() As Object) As DataTable
            Dim l_objV As New List(Of Object) From {m_str_eid, m_int_idTecnico}
            l_objV.AddRange(p_objV_parametros)
            Return Idae.f_dtt_consultar(p_str_sql, l_objV.ToArray)
        End Function

        Public Function bodegas() As DataTable
            Return f_dtt_datos("select id, bodega_codigo codigo, bodega from gen_bodega where eid = @p0 and @p1 > 0 and active = 1 order by bodega")
        End Function

        Public Function centrosCosto() As DataTable
            Return f_dtt_datos("select id, centroCosto_codigo codigo, centroCosto from gen_centroCosto where eid = @p0 and @p1 > 0 and active = 1 order by centroCosto")
        End Function

        ''' <summary>Los tipos de documento a los que se puede llevar un repuesto sugerido.</summary>
        Public Function opcionesSugeridos() As DataTable
            Return f_dtt_datos("select id, tipoDocumento_codigo codigo, tipoDocumento from doc_tipoDocumento where @p0 <> '' and @p1 > 0 and active = 1 order by id")
        End Function

        ''' <summary>Los repuestos sugeridos (pendientes sin descartar) de una OT.</summary>
        Public Function repuestosSugeridos(ByVal p_int_idOT As Integer) As DataTable
            Return f_dtt_datos("select p.id, p.id_catalogo, c.codigoInventario, c.catalogo, p.cantidad, p.id_tipoDocumento from doc_pendienteDocumento p join cat_catalogo c on c.id = p.id_catalogo " &
                               "where p.eid = @p0 and @p1 > 0 and p.id_documento = @p2 and p.olvidar = 0 and p.active = 1 order by p.id", p_int_idOT)
        End Function

        ''' <summary>Las existencias por bodega que cambiaron desde la fecha; k, si se da, es el código de la bodega.</summary>
        Public Function elementos(ByVal p_dat_fecha As DateTime, ByVal p_str_bodega As String) As DataTable
            Return f_dtt_datos("select cb.id, cb.id_catalogo, c.codigoInventario, c.catalogo, cb.id_bodega, b.bodega_codigo, cb.existencia, cb.disponible, cb.reservado, cb.costo, cb.localizacion, cb.active " &
                               "from cat_catalogo_bodega cb join cat_catalogo c on c.id = cb.id_catalogo join gen_bodega b on b.id = cb.id_bodega " &
                               "where cb.eid = @p0 and @p1 > 0 and coalesce(cb.fecha_modifico, cb.fecha_creo) >= @p2 and (@p3 = '' or b.bodega_codigo = @p3) order by cb.id", p_dat_fecha, If(p_str_bodega, ""))
        End Function

    End Class

End Namespace
