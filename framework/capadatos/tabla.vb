Imports System.Data.Common

Namespace capadatos.samm_datos

    ''' <summary>
    ''' Base genérica de las clases de tabla: carga un registro por id, guarda los campos que se asignan y
    ''' lee la vista view_&lt;tabla&gt;. Cada clase de tabla sólo declara sus propiedades a_&lt;tipo&gt;_&lt;columna&gt;.
    ''' Una clase que hereda de otra clase de tabla (doc_documento_ot de doc_documento) es un subtipo: su
    ''' fila lleva el mismo id que la de la tabla padre, y cada campo se guarda en la tabla que tiene la columna.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class tabla
        Private ReadOnly m_dic_valores As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_lst_modificados As New List(Of String)
        Protected m_int_idUsuario As Integer
        Private m_int_idPendiente As Integer
        Private Shared ReadOnly m_dic_columnas As New Dictionary(Of String, HashSet(Of String))(StringComparer.OrdinalIgnoreCase)

        Protected Sub New()
        End Sub

        Protected Sub New(ByVal p_int_idUsuario As Integer)
            m_int_idUsuario = p_int_idUsuario
        End Sub

        ''' <summary>
        ''' New X(n) de las clases que el código llama tanto con el usuario de un registro nuevo como con el id de uno
        ''' existente: si se lee un campo antes de asignar ninguno, n es el id y se carga ese registro.
        ''' </summary>
        Protected Sub New(ByVal p_int_idUsuarioOId As Integer, ByVal p_bol_puedeSerId As Boolean)
            m_int_idUsuario = p_int_idUsuarioOId
            If p_bol_puedeSerId Then m_int_idPendiente = p_int_idUsuarioOId
        End Sub

        Protected Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            m_int_idUsuario = p_int_idUsuario
            s_cargar(p_int_id)
        End Sub

        Protected Sub s_cargar(ByVal p_int_id As Integer)
            For Each l_str_tabla As String In f_strV_tablas()
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select * from [" & l_str_tabla & "] where id = @p0", p_int_id)
                If l_dtt.Rows.Count = 0 Then Exit For
                For Each l_col As DataColumn In l_dtt.Columns
                    m_dic_valores(l_col.ColumnName) = l_dtt.Rows(0)(l_col)
                Next
            Next
        End Sub

        ''' <summary>Nombre de la tabla en la base: el de la clase, con punto en los subtipos (doc_documento.ot, cat_catalogo.equipo).</summary>
        Protected ReadOnly Property a_str_nombreTabla As String
            Get
                Return f_str_nombreBD(Me.GetType.Name)
            End Get
        End Property

        Public Shared Function f_str_nombreBD(ByVal p_str_clase As String) As String
            Return Regex.Replace(p_str_clase, "(documento|catalogo)_(ot|solicitud|cotizacion|alquiler|salida|entrada|requisicion|traslado|ordenCompra|gasto|equipo|otro|repuesto|tempario|actividad|producto)(?=_|$)", "$1.$2")
        End Function

        ''' <summary>Las tablas de una clase, de la raíz (doc_documento) al subtipo (doc_documento.ot).</summary>
        Protected Shared Function f_lst_tablas(ByVal p_tip As Type) As List(Of String)
            Dim l_lst As New List(Of String)
            While p_tip IsNot GetType(tabla)
                If Not l_lst.Contains(f_str_nombreBD(p_tip.Name)) Then l_lst.Insert(0, f_str_nombreBD(p_tip.Name))
                p_tip = p_tip.BaseType
            End While
            Return l_lst
        End Function

        Private Function f_strV_tablas() As List(Of String)
            Return f_lst_tablas(Me.GetType)
        End Function

        ''' <summary>La clase de tabla de ese nombre (capadatos.samm_datos.&lt;tabla&gt;, sin distinguir mayúsculas); error si no existe.</summary>
        Public Shared Function f_tip_clase(ByVal p_str_tabla As String) As Type
            Return GetType(tabla).Assembly.GetType("capadatos.samm_datos." & p_str_tabla, True, True)
        End Function

        ''' <summary>Las columnas que se escriben de la tabla de la base (sin las calculadas), leídas una vez.</summary>
        Friend Shared Function f_hst_columnas(ByVal p_str_tabla As String) As HashSet(Of String)
            SyncLock m_dic_columnas
                If Not m_dic_columnas.ContainsKey(p_str_tabla) Then
                    Dim l_dtt As DataTable = Idae.f_dtt_consultar("select column_name from information_schema.columns where table_schema = database() and table_name = @p0 and extra not like '%GENERATED%'", p_str_tabla.ToLower)
                    m_dic_columnas(p_str_tabla) = New HashSet(Of String)(l_dtt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))), StringComparer.OrdinalIgnoreCase)
                End If
                Return m_dic_columnas(p_str_tabla)
            End SyncLock
        End Function

        Protected Function f_obj_valor(ByVal p_str_columna As String) As Object
            If m_int_idPendiente <> 0 Then
                s_cargar(m_int_idPendiente)
                If m_dic_valores.Count > 0 Then m_int_idUsuario = -1
                m_int_idPendiente = 0
            End If
            Dim l_obj As Object = Nothing
            If m_dic_valores.TryGetValue(p_str_columna, l_obj) AndAlso Not IsDBNull(l_obj) Then Return l_obj
            Return Nothing
        End Function

        Protected Function f_str(ByVal p_str_columna As String) As String
            Return CStr(If(f_obj_valor(p_str_columna), ""))
        End Function

        Protected Function f_int(ByVal p_str_columna As String) As Integer
            Return CInt(If(f_obj_valor(p_str_columna), 0))
        End Function

        Protected Function f_lng(ByVal p_str_columna As String) As Long
            Return CLng(If(f_obj_valor(p_str_columna), 0))
        End Function

        Protected Function f_dbl(ByVal p_str_columna As String) As Double
            Return CDbl(If(f_obj_valor(p_str_columna), 0))
        End Function

        Protected Function f_dec(ByVal p_str_columna As String) As Decimal
            Return CDec(If(f_obj_valor(p_str_columna), 0))
        End Function

        Protected Function f_dat(ByVal p_str_columna As String) As Date
            Return CDate(If(f_obj_valor(p_str_columna), Date.MinValue))
        End Function

        Protected Function f_bol(ByVal p_str_columna As String) As Boolean
            Return CBool(If(f_obj_valor(p_str_columna), False))
        End Function

        Protected Sub s_valor(ByVal p_str_columna As String, ByVal p_obj_valor As Object)
            m_int_idPendiente = 0
            m_dic_valores(p_str_columna) = p_obj_valor
            If Not m_lst_modificados.Contains(p_str_columna, StringComparer.OrdinalIgnoreCase) Then m_lst_modificados.Add(p_str_columna)
        End Sub

        Public Property a_int_id As Integer
            Get
                Return f_int("id")
            End Get
            Set(ByVal value As Integer)
                m_int_idPendiente = 0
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
            Return f_str("uid")
        End Function

        Public Function f_str_getEid() As String
            Return f_str("eid")
        End Function

        ''' <summary>
        ''' Los campos que van a una tabla del registro: los asignados (al insertar, también los cargados) que ella tiene;
        ''' a la última van además los asignados que ninguna tiene, para que la base dé el error.
        ''' </summary>
        Private Function f_lst_columnas(ByVal p_lstV_tablas As List(Of String), ByVal p_int_nivel As Integer, ByVal p_bol_todos As Boolean) As List(Of String)
            Dim l_hst As HashSet(Of String) = f_hst_columnas(p_lstV_tablas(p_int_nivel))
            Dim l_bol_ultima As Boolean = p_int_nivel = p_lstV_tablas.Count - 1
            Return If(p_bol_todos, m_dic_valores.Keys.ToList, m_lst_modificados).Where(Function(c) Not c.Equals("id", StringComparison.OrdinalIgnoreCase) AndAlso
                (l_hst.Contains(c) OrElse (l_bol_ultima AndAlso m_lst_modificados.Contains(c, StringComparer.OrdinalIgnoreCase) AndAlso Not p_lstV_tablas.Any(Function(t) f_hst_columnas(t).Contains(c))))).ToList
        End Function

        ''' <summary>Corre p_fun en la transacción dada o en una propia (que confirma si p_fun devuelve "").</summary>
        Private Shared Function f_str_enTransaccion(ByVal p_obj_tx As DbTransaction, ByVal p_fun As Func(Of DbTransaction, String)) As String
            If p_obj_tx IsNot Nothing Then Return p_fun(p_obj_tx)
            Using l_obj_cnx As DbConnection = conexion.f_obj_abrir(), l_obj_tx As DbTransaction = l_obj_cnx.BeginTransaction()
                Dim l_str As String = p_fun(l_obj_tx)
                If l_str = "" Then l_obj_tx.Commit() Else l_obj_tx.Rollback()
                Return l_str
            End Using
        End Function

        ''' <summary>Inserta el registro con la empresa, un uid nuevo y la auditoría; devuelve "" o el error.</summary>
        Public Function f_strInsertar(ByVal p_str_licencia As String, ByVal p_str_eid As String, Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            s_valor("eid", p_str_eid)
            s_valor("uid", Guid.NewGuid.ToString)
            s_valor("id_usuario_creo", m_int_idUsuario)
            s_valor("fecha_creo", Now)
            If Not m_dic_valores.ContainsKey("active") Then s_valor("active", True)
            Dim l_lst_tablas As List(Of String) = f_strV_tablas()
            Dim l_str As String = f_str_enTransaccion(p_obj_tx, Function(tx)
                Try
                    Dim l_int_id As Integer = 0
                    For l_int_i As Integer = 0 To l_lst_tablas.Count - 1
                        Dim l_lst As List(Of String) = f_lst_columnas(l_lst_tablas, l_int_i, True)
                        Dim l_objV As List(Of Object) = l_lst.Select(Function(c) m_dic_valores(c)).ToList
                        If l_int_i > 0 Then l_lst.Insert(0, "id") : l_objV.Insert(0, l_int_id)
                        Dim l_lng As Long = Idae.f_lng_ejecutar(tx, "insert into [" & l_lst_tablas(l_int_i) & "] (" & String.Join(", ", l_lst.Select(Function(c) "[" & c & "]")) & ") values (" & String.Join(", ", l_lst.Select(Function(c, i) "@p" & i)) & ")", l_objV.ToArray)
                        If l_int_i = 0 Then l_int_id = CInt(l_lng)
                    Next
                    a_int_id = l_int_id
                    Return ""
                Catch ex As Exception
                    Return ex.Message
                End Try
            End Function)
            If l_str = "" Then m_lst_modificados.Clear()
            If l_str = "" Then l_str = f_str_alInsertar()
            Return l_str
        End Function

        ''' <summary>Lo que la clase hace con su registro recién insertado (fuera de la transacción del insert); "" o el error.</summary>
        Protected Overridable Function f_str_alInsertar() As String
            Return ""
        End Function

        ''' <summary>Guarda los campos asignados desde la carga; devuelve "" o el error.</summary>
        Public Function f_strActualizar(Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            s_valor("id_usuario_modifico", m_int_idUsuario)
            s_valor("fecha_modifico", Now)
            Dim l_lst_tablas As List(Of String) = f_strV_tablas()
            Dim l_str As String = f_str_enTransaccion(p_obj_tx, Function(tx)
                For l_int_i As Integer = 0 To l_lst_tablas.Count - 1
                    Dim l_lst As List(Of String) = f_lst_columnas(l_lst_tablas, l_int_i, False)
                    Dim l_objV As List(Of Object) = l_lst.Select(Function(c) m_dic_valores(c)).ToList
                    l_objV.Add(a_int_id)
                    Dim l_str_error As String = Idae.f_str_ejecutar(tx, "update [" & l_lst_tablas(l_int_i) & "] set " & String.Join(", ", l_lst.Select(Function(c, i) "[" & c & "] = @p" & i)) & " where id = @p" & l_lst.Count, l_objV.ToArray)
                    If l_str_error <> "" Then Return l_str_error
                Next
                Return ""
            End Function)
            If l_str = "" Then m_lst_modificados.Clear()
            Return l_str
        End Function

        ''' <summary>Guarda el estado activo del registro (borrado lógico); devuelve "" o el error.</summary>
        Public Overridable Function f_strActivar(Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            Return f_str_activar(f_strV_tablas(), a_int_id, a_bol_active, m_int_idUsuario, p_obj_tx)
        End Function

        Protected Shared Function f_str_activar(ByVal p_lstV_tablas As List(Of String), ByVal p_int_id As Integer, ByVal p_bol_active As Boolean, ByVal p_int_idUsuario As Integer, ByVal p_obj_tx As DbTransaction) As String
            Return f_str_enTransaccion(p_obj_tx, Function(tx)
                For Each l_str_tabla As String In p_lstV_tablas
                    Dim l_str_error As String = Idae.f_str_ejecutar(tx, "update [" & l_str_tabla & "] set active = @p0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p2", p_bol_active, p_int_idUsuario, p_int_id)
                    If l_str_error <> "" Then Return l_str_error
                Next
                Return ""
            End Function)
        End Function

        ''' <summary>Trae de view_&lt;tabla&gt; las columnas unidas del registro (los textos &lt;clave&gt;_aux de sus claves foráneas); devuelve "" o el error.</summary>
        Public Function f_str_enlazarAuxiliares() As String
            Try
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select * from view_" & Me.GetType.Name & " where id = @p0", a_int_id)
                If l_dtt.Rows.Count > 0 Then
                    For Each l_col As DataColumn In l_dtt.Columns
                        If Not m_dic_valores.ContainsKey(l_col.ColumnName) Then m_dic_valores(l_col.ColumnName) = l_dtt.Rows(0)(l_col)
                    Next
                End If
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Deja activas, entre las filas del registro padre (p_str_padre = @p0, si se da, y p_str_filtro, que lee sus
        ''' valores de p_objV_padre como @p0, @p1 …), exactamente las de los valores dados: cada valor trae las columnas
        ''' p_strV_claves y luego las p_strV_datos. Reactiva (o inserta) las dadas y desactiva las demás; devuelve "" o el error.
        ''' </summary>
        Protected Function f_str_guardarRelacion(ByVal p_str_padre As String, ByVal p_objV_padre As Object(), ByVal p_strV_claves As String(), ByVal p_lst_valores As IEnumerable(Of Object()), ByVal p_str_eid As String, Optional ByVal p_strV_datos As String() = Nothing, Optional ByVal p_str_filtro As String = "") As String
            Dim l_int_valoresPadre As Integer = p_objV_padre.Length
            Dim l_strV_datos As String() = If(p_strV_datos, New String() {})
            Dim l_strV_todas As String() = If(p_str_padre = "", New String() {}, New String() {p_str_padre}).Concat(p_strV_claves).Concat(l_strV_datos).ToArray
            Dim l_strV_valores As String() = If(p_str_padre = "", New String() {}, New String() {"@p0"}).Concat(p_strV_claves.Concat(l_strV_datos).Select(Function(c, i) "@p" & (l_int_valoresPadre + 2 + i))).ToArray
            Dim l_str_tabla As String = "[" & a_str_nombreTabla & "]"
            Dim l_str_padre As String = If(p_str_padre = "", "1 = 1", "[" & p_str_padre & "] = @p0") & If(p_str_filtro = "", "", " and " & p_str_filtro)
            Dim l_str_fila As String = l_str_padre & String.Concat(p_strV_claves.Select(Function(c, i) " and [" & c & "] = @p" & (l_int_valoresPadre + 2 + i)))
            Dim l_str_usuario As String = "@p" & l_int_valoresPadre
            Return f_str_enTransaccion(Nothing, Function(tx)
                Dim l_str As String = Idae.f_str_ejecutar(tx, "update " & l_str_tabla & " set active = 0, id_usuario_modifico = " & l_str_usuario & ", fecha_modifico = now() where " & l_str_padre, p_objV_padre.Concat(New Object() {m_int_idUsuario}).ToArray)
                For Each l_objV As Object() In p_lst_valores
                    If l_str <> "" Then Exit For
                    Dim l_objV_parametros As Object() = p_objV_padre.Concat(New Object() {m_int_idUsuario, p_str_eid}).Concat(l_objV).ToArray
                    l_str = Idae.f_str_ejecutar(tx, "update " & l_str_tabla & " set active = 1, id_usuario_modifico = " & l_str_usuario & ", fecha_modifico = now()" & String.Concat(l_strV_datos.Select(Function(c, i) ", [" & c & "] = @p" & (l_int_valoresPadre + 2 + p_strV_claves.Length + i))) & " where " & l_str_fila, l_objV_parametros)
                    If l_str = "" Then l_str = Idae.f_str_ejecutar(tx, "insert into " & l_str_tabla & " (" & String.Concat(l_strV_todas.Select(Function(c) "[" & c & "], ")) & "eid, uid, id_usuario_creo, fecha_creo, active) select " & String.Concat(l_strV_valores.Select(Function(v) v & ", ")) & "@p" & (l_int_valoresPadre + 1) & ", uuid(), " & l_str_usuario & ", now(), 1 from dual where not exists (select 1 from " & l_str_tabla & " where " & l_str_fila & ")", l_objV_parametros)
                Next
                Return l_str
            End Function)
        End Function

        ''' <summary>Los ids de una lista, sin los 0, como valores de f_str_guardarRelacion.</summary>
        Protected Shared Function f_lst_valores(ByVal p_intV As IEnumerable(Of Integer)) As IEnumerable(Of Object())
            Return If(p_intV, New Integer() {}).Where(Function(i) i <> 0).Distinct.Select(Function(i) New Object() {i}).ToList
        End Function

        ''' <summary>Los pares de una matriz (filas 0 y 1 de cada columna; sin los que empiezan en 0) como valores de f_str_guardarRelacion.</summary>
        Protected Shared Function f_lst_pares(ByVal p_intV As Integer(,)) As IEnumerable(Of Object())
            If p_intV Is Nothing Then Return New List(Of Object())
            Return Enumerable.Range(0, p_intV.GetLength(1)).Where(Function(j) p_intV(0, j) <> 0).Select(Function(j) New Object() {p_intV(0, j), p_intV(1, j)}).ToList
        End Function

        ''' <summary>Las entradas "id,orden" de una lista como valores (id, orden) de f_str_guardarRelacion.</summary>
        Protected Shared Function f_lst_idOrden(ByVal p_arr As ArrayList) As IEnumerable(Of Object())
            Return If(p_arr, New ArrayList).Cast(Of Object).Select(Function(o) CStr(o).Split(","c)).Where(Function(v) Val(v(0)) <> 0).Select(Function(v) New Object() {CInt(Val(v(0))), CInt(Val(If(v.Length > 1, v(1), "0")))}).ToList
        End Function

        ''' <summary>Activa o desactiva el registro p_int_id de la clase p_tip (y de sus tablas padre); devuelve "" o el error.</summary>
        Protected Shared Function f_str_activarXID(ByVal p_tip As Type, ByVal p_int_id As Integer, ByVal p_bol_active As Boolean, ByVal p_int_idUsuario As Integer, ByVal p_obj_tx As DbTransaction) As String
            Return f_str_activar(f_lst_tablas(p_tip), p_int_id, p_bol_active, p_int_idUsuario, p_obj_tx)
        End Function

        ''' <summary>Filas del resumen de un elemento de catálogo (ver f_dtt_resumen).</summary>
        Protected Shared ReadOnly RESUMEN_ELEMENTO As String() = {"Existencia|select coalesce(sum(existencia), 0) from cat_catalogo_bodega where active = 1 and id_catalogo = @p0",
            "Documentos|select count(*) from doc_itemDocumento where active = 1 and id_catalogo = @p0", "Listas de precio|select count(*) from cat_catalogo_listaPrecio where active = 1 and id_catalogo = @p0"}

        ''' <summary>Tabla de resumen (descripcion, valor): cada fila es "descripción|consulta de un valor", con @p0 = p_int_id.</summary>
        Protected Shared Function f_dtt_resumen(ByVal p_int_id As Integer, ByVal ParamArray p_strV_filas() As String) As DataTable
            Dim l_dtt As New DataTable
            l_dtt.Columns.Add("descripcion")
            l_dtt.Columns.Add("valor")
            For Each l_str As String In p_strV_filas
                l_dtt.Rows.Add(l_str.Split("|"c)(0), Idae.f_dtt_consultar(l_str.Split("|"c)(1), p_int_id).Rows(0)(0))
            Next
            Return l_dtt
        End Function

        ''' <summary>Lee view_&lt;tabla&gt; con el filtro, orden y columnas que pasan las páginas, limitada a la empresa si se da.</summary>
        Protected Shared Function f_dtt_leer(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String, ByVal p_str_eid As String) As DataTable
            Dim l_str_sql As String = "select " & If(String.IsNullOrWhiteSpace(p_str_columnas), "*", p_str_columnas) & " from view_" & p_str_tabla & " where 1 = 1"
            If Not String.IsNullOrWhiteSpace(p_str_eid) Then l_str_sql &= " and eid = @p0"
            ' El filtro va al final entre paréntesis: algunos llamadores lo cierran y siguen con "group by (...".
            If Not String.IsNullOrWhiteSpace(p_str_filtro) Then l_str_sql &= " and (" & p_str_filtro & ")"
            If Not String.IsNullOrWhiteSpace(p_str_orden) Then l_str_sql &= " order by " & p_str_orden
            Return Idae.f_dtt_consultar(l_str_sql, If(p_str_eid, ""))
        End Function
    End Class

End Namespace
