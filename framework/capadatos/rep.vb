Imports System.Data.Common

' Tablas del módulo reportes (rep_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>Las partes de un reporte (campos, indicadores, opciones, orígenes) se leen sólo activas: eliminarlas es desactivarlas.</summary>
    Friend Module rep_activos
        ''' <summary>
        ''' Every read of report parts goes through this filter. A blank caller filter gives just
        ''' "active = 1", and "id_reporte = 5" gives "active = 1 and (id_reporte = 5)". The
        ''' parentheses keep an OR inside the caller's filter, such as "a = 1 or b = 2", from
        ''' bringing back inactive rows. A filter of only spaces counts as blank.
        ''' </summary>
        Friend Function f_str_activos(ByVal p_str_filtro As String) As String
            Return "active = 1" & If(String.IsNullOrWhiteSpace(p_str_filtro), "", " and (" & p_str_filtro & ")")
        End Function
    End Module

    ''' <summary>
    ''' A report field. Besides its stored columns it carries a filter value kept only in memory,
    ''' which f_str_ejecutarOrigen reads to build the WHERE clause over the report's data source.
    ''' </summary>
    <Serializable()>
    Public Class rep_campoReporte
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_esParametro As Boolean
            Get
                Return f_bol("esParametro")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esParametro", value)
            End Set
        End Property
        Public Property a_bol_esSerie As Boolean
            Get
                Return f_bol("esSerie")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esSerie", value)
            End Set
        End Property
        Public Property a_bol_parametroTotal As Boolean
            Get
                Return f_bol("parametroTotal")
            End Get
            Set(ByVal value As Boolean)
                s_valor("parametroTotal", value)
            End Set
        End Property
        Public Property a_int_id_reporte As Integer
            Get
                Return f_int("id_reporte")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_reporte", value)
            End Set
        End Property
        Public Property a_int_id_tipoCampoReporte As Integer
            Get
                Return f_int("id_tipoCampoReporte")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoCampoReporte", value)
            End Set
        End Property
        ''' <summary>
        ''' f_str_ejecutarOrigen matches this name, ignoring case, against the columns of the data
        ''' source. A name ending in "_b" that is not itself a column stands for the upper bound of
        ''' the column without that suffix.
        ''' </summary>
        Public Property a_str_campoReporte As String
            Get
                Return f_str("campoReporte")
            End Get
            Set(ByVal value As String)
                s_valor("campoReporte", value)
            End Set
        End Property
        Public Property a_str_campoReporte_codigo As String
            Get
                Return f_str("campoReporte_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("campoReporte_codigo", value)
            End Set
        End Property
        Public Property a_str_tabla As String
            Get
                Return f_str("tabla")
            End Get
            Set(ByVal value As String)
                s_valor("tabla", value)
            End Set
        End Property
        Public Property a_str_valorDefecto As String
            Get
                Return f_str("valorDefecto")
            End Get
            Set(ByVal value As String)
                s_valor("valorDefecto", value)
            End Set
        End Property
        ''' <summary>
        ''' Goes through f_str_activos, so only active fields come back, whatever filter the caller
        ''' passes.
        ''' </summary>
        Public Shared Function f_dttrep_campoReportes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("rep_campoReporte", f_str_activos(p_str_filtro), p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>
        ''' Starts as "", so getA_str_valor never returns Nothing. f_str_ejecutarOrigen reads "" as
        ''' "no filter for this field".
        ''' </summary>
        Private m_str_valor As String = ""

        ''' <summary>Carga el campo y le da el valor con que filtra el reporte.</summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer, ByVal p_obj_valor As Object)
            MyBase.New(p_int_id, p_int_idUsuario)
            ' Uses the setter rather than assigning the field, so Nothing and DBNull are
            ' normalized here the same way as on any later set.
            setA_str_valor(p_obj_valor)
        End Sub

        ''' <summary>Valor del filtro (no se guarda en la base).</summary>
        Public Function getA_str_valor() As String
            Return m_str_valor
        End Function

        Public Sub setA_str_valor(ByVal p_obj_valor As Object)
            ' Nothing and DBNull both become "", which turns the filter off. Any other value goes
            ' through CStr, so a Date becomes text in the current culture and is parsed back by
            ' CDate when it serves as a range bound. A value CStr cannot convert throws here, in
            ' the caller.
            m_str_valor = If(p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor), "", CStr(p_obj_valor))
        End Sub
    End Class

    ''' <summary>
    ''' A report category. Reports are tied to it through rep_reporte_categoria rows.
    ''' </summary>
    <Serializable()>
    Public Class rep_categoria
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_categoria As Integer
            Get
                Return f_int("id_categoria")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_categoria", value)
            End Set
        End Property
        Public Property a_str_categoria As String
            Get
                Return f_str("categoria")
            End Get
            Set(ByVal value As String)
                s_valor("categoria", value)
            End Set
        End Property
        ''' <summary>
        ''' Unlike the report parts, this reads without f_str_activos, so inactive categories are
        ''' listed too.
        ''' </summary>
        Public Shared Function f_dttrep_categorias(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("rep_categoria", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function

        ''' <summary>Una categoría que aún tiene reportes (rep_reporte_categoria activos) no se desactiva.</summary>
        Public Overrides Function f_strActivar(Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            ' The check runs only when a_bol_active is False. "limit 1" stops at the first active
            ' link row, since only its existence matters. The lookup is run without p_obj_tx.
            If Not a_bol_active AndAlso Idae.f_dtt_consultar("select id from rep_reporte_categoria where id_categoria = @p0 and active = 1 limit 1", a_int_id).Rows.Count > 0 Then
                ' Returns the text from the res_mensajes resource instead of "", so the caller
                ' receives it as an error, and the base method is not called.
                Return samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "categoriaConReportes")
            End If
            ' Reached when a_bol_active is True or no active link row exists. The transaction is
            ' handed on to the base.
            Return MyBase.f_strActivar(p_obj_tx)
        End Function
    End Class

    <Serializable()>
    Public Class rep_indicador
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_reporte As Integer
            Get
                Return f_int("id_reporte")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_reporte", value)
            End Set
        End Property
        Public Property a_str_cabecera As String
            Get
                Return f_str("cabecera")
            End Get
            Set(ByVal value As String)
                s_valor("cabecera", value)
            End Set
        End Property
        Public Property a_str_descripcion As String
            Get
                Return f_str("descripcion")
            End Get
            Set(ByVal value As String)
                s_valor("descripcion", value)
            End Set
        End Property
        Public Property a_str_indicador As String
            Get
                Return f_str("indicador")
            End Get
            Set(ByVal value As String)
                s_valor("indicador", value)
            End Set
        End Property
        Public Property a_str_indicador_codigo As String
            Get
                Return f_str("indicador_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("indicador_codigo", value)
            End Set
        End Property
        Public Property a_str_titulo As String
            Get
                Return f_str("titulo")
            End Get
            Set(ByVal value As String)
                s_valor("titulo", value)
            End Set
        End Property
        ''' <summary>
        ''' Only active indicators, through f_str_activos.
        ''' </summary>
        Public Shared Function f_dttrep_indicadores(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("rep_indicador", f_str_activos(p_str_filtro), p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class rep_opcionReporte
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_defecto As Boolean
            Get
                Return f_bol("defecto")
            End Get
            Set(ByVal value As Boolean)
                s_valor("defecto", value)
            End Set
        End Property
        Public Property a_int_id_reporte As Integer
            Get
                Return f_int("id_reporte")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_reporte", value)
            End Set
        End Property
        Public Property a_str_opcionReporte As String
            Get
                Return f_str("opcionReporte")
            End Get
            Set(ByVal value As String)
                s_valor("opcionReporte", value)
            End Set
        End Property
        Public Property a_str_opcionReporte_codigo As String
            Get
                Return f_str("opcionReporte_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("opcionReporte_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttrep_opcionReportes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            ' Only active options, through f_str_activos.
            Return f_dtt_leer("rep_opcionReporte", f_str_activos(p_str_filtro), p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class rep_origenDato
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' This table alone has a parameterless constructor in this module; the base receives 0 as
        ''' the user id.
        ''' </summary>
        Public Sub New()
            MyBase.New(0)
        End Sub
        Public Property a_int_duracion As Integer
            Get
                Return f_int("duracion")
            End Get
            Set(ByVal value As Integer)
                s_valor("duracion", value)
            End Set
        End Property
        Public Property a_int_id_reporte As Integer
            Get
                Return f_int("id_reporte")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_reporte", value)
            End Set
        End Property
        Public Property a_str_origenDato As String
            Get
                Return f_str("origenDato")
            End Get
            Set(ByVal value As String)
                s_valor("origenDato", value)
            End Set
        End Property
        Public Property a_str_origenDato_codigo As String
            Get
                Return f_str("origenDato_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("origenDato_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttrep_origenDatos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            ' Only active data sources, through f_str_activos.
            Return f_dtt_leer("rep_origenDato", f_str_activos(p_str_filtro), p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A report definition. Its fields, indicators, options and data sources point to it through
    ''' id_reporte, and its categories point to it through rep_reporte_categoria.
    ''' </summary>
    <Serializable()>
    Public Class rep_reporte
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_tieneGraficos As Boolean
            Get
                Return f_bol("tieneGraficos")
            End Get
            Set(ByVal value As Boolean)
                s_valor("tieneGraficos", value)
            End Set
        End Property
        Public Property a_bol_basica As Boolean
            Get
                Return f_bol("basica")
            End Get
            Set(ByVal value As Boolean)
                s_valor("basica", value)
            End Set
        End Property
        Public Property a_int_orden As Integer
            Get
                Return f_int("orden")
            End Get
            Set(ByVal value As Integer)
                s_valor("orden", value)
            End Set
        End Property
        Public Property a_int_id_funcionalidad As Integer
            Get
                Return f_int("id_funcionalidad")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_funcionalidad", value)
            End Set
        End Property
        Public Property a_bol_esFormato As Boolean
            Get
                Return f_bol("esFormato")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esFormato", value)
            End Set
        End Property
        Public Property a_str_reporte As String
            Get
                Return f_str("reporte")
            End Get
            Set(ByVal value As String)
                s_valor("reporte", value)
            End Set
        End Property
        Public Property a_str_reporte_codigo As String
            Get
                Return f_str("reporte_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("reporte_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttrep_reportes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            ' Reads reports whether active or not; no f_str_activos wrapping is applied.
            Return f_dtt_leer("rep_reporte", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>
        ''' Lee el origen de datos (nombre de una tabla, vista o procedimiento, o un select) con los filtros del reporte: cada
        ''' rep_campoReporte con valor filtra su columna (campo_b es el límite superior, exclusivo, de campo); los que
        ''' no son columnas del origen se omiten. p_int_duracion son los segundos de espera; p_str_eid "#N/A#" no limita
        ''' por empresa. Deja las filas en p_dtt y devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_ejecutarOrigen(ByRef p_dtt As DataTable, ByVal p_str_origen As String, ByVal p_arr_filtros As ArrayList, ByVal p_int_duracion As Integer, ByVal p_str_eid As String) As String
            ' Every failure inside ends in the Catch: an unknown source, a bound text CDate cannot
            ' parse, a filter list holding another type, or a SQL error. p_dtt is then left as the
            ' caller passed it.
            Try
                ' El nombre de un procedimiento almacenado (view_sys_objects de tipo P) se ejecuta y da sus filas, sin filtros.
                If CInt(Idae.f_dtt_consultar("select count(*) from view_sys_objects where object_id = @p0 and type = 'P'", p_str_origen.Trim).Rows(0)(0)) > 0 Then
                    ' The procedure runs with no arguments, and p_arr_filtros and p_str_eid play
                    ' no part on this path. The name is concatenated into the text, not passed as
                    ' a parameter.
                    p_dtt = Idae.f_dtt_consultar("exec " & p_str_origen.Trim)
                    Return ""
                End If
                ' Text starting with "select", ignoring case and leading spaces, is wrapped in
                ' parentheses to act as a derived table; anything else is bracketed as one
                ' identifier. For example, "SELECT * FROM x" becomes "(SELECT * FROM x)" and
                ' "ventas" becomes "[ventas]". Both forms then take the alias o.
                Dim l_str_origen As String = If(p_str_origen.TrimStart.StartsWith("select", StringComparison.OrdinalIgnoreCase), "(" & p_str_origen & ")", "[" & p_str_origen & "]")
                ' "where 1 = 0" returns no rows but still yields the column list. The set ignores
                ' case, so a filter named "Fecha" matches a column "fecha".
                Dim l_hst As New HashSet(Of String)(Idae.f_dtt_consultar("select * from " & l_str_origen & " o where 1 = 0").Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName), StringComparer.OrdinalIgnoreCase)
                ' "1 = 1" lets every later condition start with " and ", whether or not any
                ' condition came before it.
                Dim l_str_sql As String = "select * from " & l_str_origen & " o where 1 = 1"
                Dim l_lst As New List(Of Object)
                ' The company condition is added only when p_str_eid is neither "" nor "#N/A#" and
                ' the source has an eid column. When present it is always the first parameter,
                ' @p0.
                If p_str_eid <> "#N/A#" AndAlso p_str_eid <> "" AndAlso l_hst.Contains("eid") Then l_str_sql &= " and eid = @p0" : l_lst.Add(p_str_eid)
                ' A Nothing list is treated as empty. Each element is cast to rep_campoReporte, so
                ' any other type throws and is reported through the Catch.
                For Each l_obj As rep_campoReporte In If(p_arr_filtros, New ArrayList)
                    Dim l_str_campo As String = l_obj.a_str_campoReporte
                    ' The "_b" suffix marks an upper bound only when no column carries that full
                    ' name. With columns fecha and total_b, "fecha_b" filters fecha as an upper
                    ' bound, while "total_b" filters its own column by equality.
                    Dim l_bol_hasta As Boolean = l_str_campo.EndsWith("_b") AndAlso Not l_hst.Contains(l_str_campo)
                    If l_bol_hasta Then l_str_campo = l_str_campo.Substring(0, l_str_campo.Length - 2)
                    ' A field adds nothing if it has no value, or if its name (after dropping
                    ' "_b") is not a column of the source.
                    If l_obj.getA_str_valor = "" OrElse Not l_hst.Contains(l_str_campo) Then Continue For
                    ' A field becomes a lower bound when the list also holds a field with its name
                    ' plus "_b". Only names are compared, so the partner counts even when its own
                    ' value is empty and it adds no condition.
                    Dim l_bol_desde As Boolean = Not l_bol_hasta AndAlso p_arr_filtros.Cast(Of rep_campoReporte).Any(Function(f) f.a_str_campoReporte = l_str_campo & "_b")
                    ' The placeholder number is l_lst.Count before the value is added, so the
                    ' numbers follow list order. With eid, fecha, fecha_b and estado all set, the
                    ' clause reads eid = @p0, [fecha] >= @p1, [fecha] < @p2, [estado] = @p3, a
                    ' half-open range on fecha.
                    l_str_sql &= " and [" & l_str_campo & "] " & If(l_bol_hasta, "<", If(l_bol_desde, ">=", "=")) & " @p" & l_lst.Count
                    ' Bounds are converted with CDate so they compare as dates, and text that is
                    ' not a date throws into the Catch. Equality values are passed as strings.
                    l_lst.Add(If(l_bol_hasta Or l_bol_desde, CObj(CDate(l_obj.getA_str_valor)), l_obj.getA_str_valor))
                Next
                ' Parameters go in the order gathered, which matches @p0, @p1 and so on in the
                ' text.
                p_dtt = Idae.f_dtt_consultar(l_str_sql, l_lst.ToArray)
                Return ""
            Catch ex As Exception
                ' Success returns "" above, so callers detect failure by any non-empty text here.
                Return ex.Message
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Links a report to a category. rep_categoria.f_strActivar looks for active rows here before
    ''' letting a category be deactivated.
    ''' </summary>
    <Serializable()>
    Public Class rep_reporte_categoria
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_categoria As Integer
            Get
                Return f_int("id_categoria")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_categoria", value)
            End Set
        End Property
        Public Property a_int_id_reporte As Integer
            Get
                Return f_int("id_reporte")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_reporte", value)
            End Set
        End Property
        Public Property a_str_reporte_categoria As String
            Get
                Return f_str("reporte_categoria")
            End Get
            Set(ByVal value As String)
                s_valor("reporte_categoria", value)
            End Set
        End Property
        Public Shared Function f_dttrep_reporte_categorias(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            ' Reads links whether active or not; no f_str_activos wrapping is applied.
            Return f_dtt_leer("rep_reporte_categoria", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
