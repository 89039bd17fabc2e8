Imports System.Data.Common

Namespace capadatos.samm_datos

    ''' <summary>
    ''' Base genérica de las clases de tabla: carga un registro por id, guarda los campos que se asignan y
    ''' lee la vista view_&lt;tabla&gt;. Cada clase de tabla sólo declara sus propiedades a_&lt;tipo&gt;_&lt;columna&gt;.
    ''' </summary>
    Public MustInherit Class tabla
        Private ReadOnly m_dic_valores As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_lst_modificados As New List(Of String)
        Protected m_int_idUsuario As Integer

        Protected Sub New(ByVal p_int_idUsuario As Integer)
            m_int_idUsuario = p_int_idUsuario
        End Sub

        Protected Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            m_int_idUsuario = p_int_idUsuario
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select * from " & a_str_tabla & " where id = @p0", p_int_id)
            If l_dtt.Rows.Count > 0 Then
                For Each l_col As DataColumn In l_dtt.Columns
                    m_dic_valores(l_col.ColumnName) = l_dtt.Rows(0)(l_col)
                Next
            End If
        End Sub

        Public ReadOnly Property a_str_tabla As String
            Get
                Return Me.GetType.Name
            End Get
        End Property

        Protected Function f_obj_valor(ByVal p_str_columna As String) As Object
            Dim l_obj As Object = Nothing
            If m_dic_valores.TryGetValue(p_str_columna, l_obj) AndAlso Not IsDBNull(l_obj) Then Return l_obj
            Return Nothing
        End Function

        Protected Sub s_valor(ByVal p_str_columna As String, ByVal p_obj_valor As Object)
            m_dic_valores(p_str_columna) = p_obj_valor
            If Not m_lst_modificados.Contains(p_str_columna, StringComparer.OrdinalIgnoreCase) Then m_lst_modificados.Add(p_str_columna)
        End Sub

        Public Property a_int_id As Integer
            Get
                Return CInt(If(f_obj_valor("id"), 0))
            End Get
            Set(ByVal value As Integer)
                m_dic_valores("id") = value
            End Set
        End Property

        Public Property a_bol_active As Boolean
            Get
                Return CBool(If(f_obj_valor("active"), True))
            End Get
            Set(ByVal value As Boolean)
                s_valor("active", value)
            End Set
        End Property

        Public Function f_str_getUid() As String
            Return CStr(If(f_obj_valor("uid"), ""))
        End Function

        Public Function f_str_getEid() As String
            Return CStr(If(f_obj_valor("eid"), ""))
        End Function

        ''' <summary>Inserta el registro con la empresa, un uid nuevo y la auditoría; devuelve "" o el error.</summary>
        Public Function f_strInsertar(ByVal p_str_licencia As String, ByVal p_str_eid As String, Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            s_valor("eid", p_str_eid)
            s_valor("uid", Guid.NewGuid.ToString)
            s_valor("id_usuario_creo", m_int_idUsuario)
            s_valor("fecha_creo", Now)
            If Not m_dic_valores.ContainsKey("active") Then s_valor("active", True)
            Dim l_lst_columnas As List(Of String) = m_lst_modificados.Where(Function(c) Not c.Equals("id", StringComparison.OrdinalIgnoreCase)).ToList
            Dim l_str_sql As String = "insert into " & a_str_tabla & " (" & String.Join(", ", l_lst_columnas.Select(Function(c) "[" & c & "]")) & ") values (" & String.Join(", ", l_lst_columnas.Select(Function(c, i) "@p" & i)) & ")"
            Try
                a_int_id = CInt(Idae.f_lng_ejecutar(p_obj_tx, l_str_sql, l_lst_columnas.Select(Function(c) m_dic_valores(c)).ToArray))
                m_lst_modificados.Clear()
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Guarda los campos asignados desde la carga; devuelve "" o el error.</summary>
        Public Function f_strActualizar(Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            s_valor("id_usuario_modifico", m_int_idUsuario)
            s_valor("fecha_modifico", Now)
            Dim l_lst_columnas As List(Of String) = m_lst_modificados.ToList
            Dim l_str_sql As String = "update " & a_str_tabla & " set " & String.Join(", ", l_lst_columnas.Select(Function(c, i) "[" & c & "] = @p" & i)) & " where id = @p" & l_lst_columnas.Count
            Dim l_objV As List(Of Object) = l_lst_columnas.Select(Function(c) m_dic_valores(c)).ToList
            l_objV.Add(a_int_id)
            Dim l_str_resultado As String = Idae.f_str_ejecutar(p_obj_tx, l_str_sql, l_objV.ToArray)
            If l_str_resultado = "" Then m_lst_modificados.Clear()
            Return l_str_resultado
        End Function

        ''' <summary>Guarda el estado activo del registro (borrado lógico); devuelve "" o el error.</summary>
        Public Function f_strActivar(Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            Return Idae.f_str_ejecutar(p_obj_tx, "update " & a_str_tabla & " set active = @p0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p2", a_bol_active, m_int_idUsuario, a_int_id)
        End Function

        ''' <summary>Lee view_&lt;tabla&gt; con el filtro, orden y columnas que pasan las páginas, limitada a la empresa si se da.</summary>
        Protected Shared Function f_dtt_leer(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_eid As String) As DataTable
            Dim l_str_sql As String = "select " & If(String.IsNullOrWhiteSpace(p_str_columnas), "*", p_str_columnas) & " from view_" & p_str_tabla & " where 1 = 1"
            If Not String.IsNullOrWhiteSpace(p_str_filtro) Then l_str_sql &= " and (" & p_str_filtro & ")"
            If Not String.IsNullOrWhiteSpace(p_str_eid) Then l_str_sql &= " and eid = @p0"
            If Not String.IsNullOrWhiteSpace(p_str_orden) Then l_str_sql &= " order by " & p_str_orden
            Return Idae.f_dtt_consultar(l_str_sql, If(p_str_eid, ""))
        End Function
    End Class

End Namespace
