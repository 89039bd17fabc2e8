Imports System.Data.Common

' Tablas del módulo gastos (gas_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' One line of an expense. gas_gasto reads these lines by id_gasto, and
    ''' gas_documento_ot_detalleGasto links them to work orders by id_detalleGasto.
    ''' </summary>
    <Serializable()>
    Public Class gas_detalleGasto
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Each property wraps one column. The getter converts it with a typed reader (f_dat,
        ''' f_dbl, f_int, f_str) and the setter passes the value to s_valor. The two column strings
        ''' must match, or the property reads one column and writes another.
        ''' </summary>
        Public Property a_dat_fecha_ff As Date
            Get
                Return f_dat("fecha_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fecha_ff", value)
            End Set
        End Property
        Public Property a_dbl_cantidad As Double
            Get
                Return f_dbl("cantidad")
            End Get
            Set(ByVal value As Double)
                s_valor("cantidad", value)
            End Set
        End Property
        Public Property a_dbl_valor As Double
            Get
                Return f_dbl("valor")
            End Get
            Set(ByVal value As Double)
                s_valor("valor", value)
            End Set
        End Property
        Public Property a_int_id_catalogo As Integer
            Get
                Return f_int("id_catalogo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo", value)
            End Set
        End Property
        ''' <summary>
        ''' This is the parent gasto id. gas_gasto.f_dtt_detalleGastos and
        ''' gas_gasto.f_str_deslegalizar both select detail lines through this column.
        ''' </summary>
        Public Property a_int_id_gasto As Integer
            Get
                Return f_int("id_gasto")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_gasto", value)
            End Set
        End Property
        Public Property a_str_detalleGasto As String
            Get
                Return f_str("detalleGasto")
            End Get
            Set(ByVal value As String)
                s_valor("detalleGasto", value)
            End Set
        End Property
        ''' <summary>
        ''' Passes the table name and all four optional arguments unchanged to the base reader
        ''' f_dtt_leer.
        ''' </summary>
        Public Shared Function f_dttgas_detalleGastos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gas_detalleGasto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Link rows between expense detail lines and work orders, and the item document each link
    ''' produced. f_str_deslegalizar updates them directly by SQL.
    ''' </summary>
    <Serializable()>
    Public Class gas_documento_ot_detalleGasto
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_detalleGasto As Integer
            Get
                Return f_int("id_detalleGasto")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_detalleGasto", value)
            End Set
        End Property
        ''' <summary>
        ''' The column name contains a dot, unlike the property name. The same dotted name is used
        ''' in f_str_actualizarXdetalleGasto, and the raw SQL in gas_gasto has to bracket the table
        ''' name for that reason.
        ''' </summary>
        Public Property a_int_id_documento_ot As Integer
            Get
                Return f_int("id_documento.ot")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_documento.ot", value)
            End Set
        End Property
        ''' <summary>
        ''' f_str_deslegalizar sets doc_itemDocumento.active to 0 for the row id held here, then
        ''' resets this column to 0.
        ''' </summary>
        Public Property a_int_id_itemDocumento As Integer
            Get
                Return f_int("id_itemDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_itemDocumento", value)
            End Set
        End Property
        Public Shared Function f_dttgas_documento_ot_detalleGastos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gas_documento_ot_detalleGasto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja el detalle de gasto repartido exactamente entre las órdenes de trabajo dadas.</summary>
        Public Function f_str_actualizarXdetalleGasto(ByVal p_intV_ots As Integer(), ByVal p_int_idDetalleGasto As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The key column is id_detalleGasto with a single key value. The related column is
            ' id_documento.ot, filled from the work-order ids converted by f_lst_valores. The
            ' result string is returned as f_str_guardarRelacion gives it.
            Return f_str_guardarRelacion("id_detalleGasto", {p_int_idDetalleGasto}, {"id_documento.ot"}, f_lst_valores(p_intV_ots), p_str_eid)
        End Function
    End Class

    <Serializable()>
    Public Class gas_gasto
        Inherits tabla
        ''' <summary>El código la llama con el usuario de un registro nuevo o con el id de uno existente (ver tabla).</summary>
        Public Sub New(ByVal p_int_idUsuarioOId As Integer)
            ' Sends True as a second argument, so this one-argument form reaches a different tabla
            ' constructor than the one-argument constructors of the other classes. How that flag
            ' is interpreted is decided inside tabla.
            MyBase.New(p_int_idUsuarioOId, True)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_consignado As Boolean
            Get
                Return f_bol("consignado")
            End Get
            Set(ByVal value As Boolean)
                s_valor("consignado", value)
            End Set
        End Property
        Public Property a_dat_fecha_ff As Date
            Get
                Return f_dat("fecha_ff")
            End Get
            Set(ByVal value As Date)
                s_valor("fecha_ff", value)
            End Set
        End Property
        Public Property a_dbl_valor As Double
            Get
                Return f_dbl("valor")
            End Get
            Set(ByVal value As Double)
                s_valor("valor", value)
            End Set
        End Property
        ''' <summary>
        ''' f_str_deslegalizar sets this column to the lowest active doc_estadoTipoDocumento id with
        ''' id_tipoDocumento 0 and the chosen code. It falls back to 0 when no such state exists.
        ''' </summary>
        Public Property a_int_id_estadoTipoDocumento As Integer
            Get
                Return f_int("id_estadoTipoDocumento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_estadoTipoDocumento", value)
            End Set
        End Property
        ''' <summary>
        ''' f_str_deslegalizar branches on this value. Type 1 selects state code APR; any other
        ''' value, for example 2, selects NUE.
        ''' </summary>
        Public Property a_int_id_tipogasto As Integer
            Get
                Return f_int("id_tipogasto")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipogasto", value)
            End Set
        End Property
        Public Property a_int_id_usuario_solicitante As Integer
            Get
                Return f_int("id_usuario_solicitante")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuario_solicitante", value)
            End Set
        End Property
        Public Property a_int_numero As Integer
            Get
                Return f_int("numero")
            End Get
            Set(ByVal value As Integer)
                s_valor("numero", value)
            End Set
        End Property
        Public Property a_str_concepto As String
            Get
                Return f_str("concepto")
            End Get
            Set(ByVal value As String)
                s_valor("concepto", value)
            End Set
        End Property
        Public Property a_str_gasto As String
            Get
                Return f_str("gasto")
            End Get
            Set(ByVal value As String)
                s_valor("gasto", value)
            End Set
        End Property
        Public Property a_str_gasto_codigo As String
            Get
                Return f_str("gasto_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("gasto_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttgas_gastos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("gas_gasto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Los detalles activos del gasto.</summary>
        Public Function f_dtt_detalleGastos() As DataTable
            ' Binds @p0 to this instance's a_int_id, so it only makes sense on a loaded record.
            ' Only lines with active = 1 are returned, ordered by id so they come back in
            ' insertion order of their ids.
            Return Idae.f_dtt_consultar("select * from view_gas_detalleGasto where active = 1 and id_gasto = @p0 order by id", a_int_id)
        End Function

        ''' <summary>Deshace la legalización del gasto: desactiva los ítems que creó en las órdenes de trabajo, los desliga de sus detalles y devuelve el gasto a aprobado (anticipo) o nuevo (reembolso); devuelve "" o el error.</summary>
        Public Function f_str_deslegalizar(ByVal p_int_idGasto As Integer) As String
            ' This subquery is reused in the first two statements. Its @p0 is the same gasto id
            ' bound to each command.
            Dim l_str_detalles As String = "select id from gas_detalleGasto where id_gasto = @p0"
            ' Step 1 deactivates every item document referenced by the links of this gasto's
            ' detail lines, stamping @p1 as the modifying user. It must run before step 2, because
            ' step 2 zeroes the id_itemDocumento values this subquery reads.
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update doc_itemDocumento set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id in (select id_itemDocumento from [gas_documento.ot_detalleGasto] where id_detalleGasto in (" & l_str_detalles & "))", p_int_idGasto, m_int_idUsuario)
            ' Step 2 runs only when step 1 returned "". It clears the item reference on every link
            ' of the gasto's details while keeping the link rows themselves.
            If l_str = "" Then l_str = Idae.f_str_ejecutarComandoSQL("update [gas_documento.ot_detalleGasto] set id_itemDocumento = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id_detalleGasto in (" & l_str_detalles & ")", p_int_idGasto, m_int_idUsuario)
            ' Step 3 runs only if both earlier steps succeeded. It resets the state from the row's
            ' own id_tipogasto, so the caller needs no expense type. This method does not undo
            ' steps that already ran.
            If l_str = "" Then l_str = Idae.f_str_ejecutarComandoSQL("update gas_gasto g set id_estadoTipoDocumento = coalesce((select min(e.id) from doc_estadoTipoDocumento e where e.active = 1 and e.id_tipoDocumento = 0 and e.estadoTipoDocumento_codigo = if(g.id_tipogasto = 1, 'APR', 'NUE')), 0), id_usuario_modifico = @p1, fecha_modifico = now() where id = @p0", p_int_idGasto, m_int_idUsuario)
            ' Returns "" when all three statements succeeded; otherwise it returns the first error
            ' text, and the later statements are never run.
            Return l_str
        End Function
    End Class

End Namespace
