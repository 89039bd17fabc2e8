Imports System.Data.Common

' Tablas del módulo terceros (ter_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' Row type for the ter_contacto table. Each property maps to one column name that is passed
    ''' unchanged to the base accessors, so renaming a column means changing the string in both its
    ''' getter and its setter.
    ''' </summary>
    <Serializable()>
    Public Class ter_contacto
        Inherits tabla
        ''' <summary>
        ''' Takes only the user id and hands it to the base tabla constructor; no row id is given on
        ''' this path.
        ''' </summary>
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Passes the row id and the user id, in that order, to the base constructor; what is
        ''' loaded for that id is up to tabla.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Reads column id_tercero with f_int and writes it with s_valor; the column string is
        ''' repeated in both accessors and the two copies must stay identical.
        ''' </summary>
        Public Property a_int_id_tercero As Integer
            Get
                Return f_int("id_tercero")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero", value)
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
        Public Property a_str_cargo As String
            Get
                Return f_str("cargo")
            End Get
            Set(ByVal value As String)
                s_valor("cargo", value)
            End Set
        End Property
        Public Property a_str_contacto As String
            Get
                Return f_str("contacto")
            End Get
            Set(ByVal value As String)
                s_valor("contacto", value)
            End Set
        End Property
        ''' <summary>
        ''' This class writes Direccion, Email and Fax with capitals, while ter_tercero uses
        ''' direccion, email and fax; each class passes its own spelling as it stands.
        ''' </summary>
        Public Property a_str_Direccion As String
            Get
                Return f_str("Direccion")
            End Get
            Set(ByVal value As String)
                s_valor("Direccion", value)
            End Set
        End Property
        Public Property a_str_Email As String
            Get
                Return f_str("Email")
            End Get
            Set(ByVal value As String)
                s_valor("Email", value)
            End Set
        End Property
        Public Property a_str_Fax As String
            Get
                Return f_str("Fax")
            End Get
            Set(ByVal value As String)
                s_valor("Fax", value)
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
        ''' <summary>
        ''' Shared reader that forwards its filter, order, column list and eid arguments unchanged
        ''' to f_dtt_leer for table ter_contacto; every argument defaults to an empty string.
        ''' </summary>
        Public Shared Function f_dttter_contactos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ter_contacto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row type for ter_contacto_sucursal. It declares no column properties, only the two
    ''' constructors and two shared readers.
    ''' </summary>
    <Serializable()>
    Public Class ter_contacto_sucursal
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Makes the same f_dtt_leer call, with the same table name and arguments, as
        ''' f_dttter_contacto_sucursales below, so both names give the same result for the same
        ''' input.
        ''' </summary>
        Public Shared Function f_dttter_contacto_sucursal(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ter_contacto_sucursal", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>
        ''' Plural-named copy of the reader above; both forward to table ter_contacto_sucursal.
        ''' </summary>
        Public Shared Function f_dttter_contacto_sucursales(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ter_contacto_sucursal", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row type for ter_estadoTercero with a single text column, estadoTercero.
    ''' </summary>
    <Serializable()>
    Public Class ter_estadoTercero
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' f_str reads and s_valor writes the column estadoTercero; both accessors use the same
        ''' string.
        ''' </summary>
        Public Property a_str_estadoTercero As String
            Get
                Return f_str("estadoTercero")
            End Get
            Set(ByVal value As String)
                s_valor("estadoTercero", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards its four optional arguments to f_dtt_leer for table ter_estadoTercero.
        ''' </summary>
        Public Shared Function f_dttter_estadoTerceros(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ter_estadoTercero", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row type for ter_naturalezaTercero with a single text column, naturalezaTercero.
    ''' </summary>
    <Serializable()>
    Public Class ter_naturalezaTercero
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Reads and writes column naturalezaTercero by name through f_str and s_valor.
        ''' </summary>
        Public Property a_str_naturalezaTercero As String
            Get
                Return f_str("naturalezaTercero")
            End Get
            Set(ByVal value As String)
                s_valor("naturalezaTercero", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards filter, order, columns and eid to f_dtt_leer for table ter_naturalezaTercero.
        ''' </summary>
        Public Shared Function f_dttter_naturalezaTerceros(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ter_naturalezaTercero", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row type for ter_sucursal. Besides its columns, it adds a document check before
    ''' deactivation, a shared document-usage query that ter_tercero also calls, and a query that
    ''' walks the branch hierarchy.
    ''' </summary>
    <Serializable()>
    Public Class ter_sucursal
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The three para flags are Boolean columns read with f_bol and written with s_valor;
        ''' nothing here ties one flag to another.
        ''' </summary>
        Public Property a_bol_paraAlquiler As Boolean
            Get
                Return f_bol("paraAlquiler")
            End Get
            Set(ByVal value As Boolean)
                s_valor("paraAlquiler", value)
            End Set
        End Property
        Public Property a_bol_paraSoporte As Boolean
            Get
                Return f_bol("paraSoporte")
            End Get
            Set(ByVal value As Boolean)
                s_valor("paraSoporte", value)
            End Set
        End Property
        Public Property a_bol_paraVenta As Boolean
            Get
                Return f_bol("paraVenta")
            End Get
            Set(ByVal value As Boolean)
                s_valor("paraVenta", value)
            End Set
        End Property
        ''' <summary>
        ''' Integer id columns are read with f_int; this class does not check them against any other
        ''' table.
        ''' </summary>
        Public Property a_int_id_estadoTercero As Integer
            Get
                Return f_int("id_estadoTercero")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_estadoTercero", value)
            End Set
        End Property
        ''' <summary>
        ''' The hierarchy query treats this column as the parent link: a row whose id_sucursal
        ''' equals another row's id is counted as that row's child.
        ''' </summary>
        Public Property a_int_id_sucursal As Integer
            Get
                Return f_int("id_sucursal")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_sucursal", value)
            End Set
        End Property
        ''' <summary>
        ''' The tercero this branch belongs to; the SQL in both this class's and ter_tercero's
        ''' deactivation checks looks up ter_sucursal.id_tercero.
        ''' </summary>
        Public Property a_int_id_tercero As Integer
            Get
                Return f_int("id_tercero")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero", value)
            End Set
        End Property
        Public Property a_int_id_usuario_asesor As Integer
            Get
                Return f_int("id_usuario_asesor")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuario_asesor", value)
            End Set
        End Property
        Public Property a_int_id_usuario_tecnico As Integer
            Get
                Return f_int("id_usuario_tecnico")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usuario_tecnico", value)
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
        Public Property a_str_codigorecursiva As String
            Get
                Return f_str("codigorecursiva")
            End Get
            Set(ByVal value As String)
                s_valor("codigorecursiva", value)
            End Set
        End Property
        Public Property a_str_contacto As String
            Get
                Return f_str("contacto")
            End Get
            Set(ByVal value As String)
                s_valor("contacto", value)
            End Set
        End Property
        Public Property a_str_Direccion As String
            Get
                Return f_str("Direccion")
            End Get
            Set(ByVal value As String)
                s_valor("Direccion", value)
            End Set
        End Property
        Public Property a_str_Email As String
            Get
                Return f_str("Email")
            End Get
            Set(ByVal value As String)
                s_valor("Email", value)
            End Set
        End Property
        ''' <summary>
        ''' Columns with the _aux suffix are read and written by name like any other; the class does
        ''' nothing more with them.
        ''' </summary>
        Public Property a_str_estadoTercero_aux As String
            Get
                Return f_str("estadoTercero_aux")
            End Get
            Set(ByVal value As String)
                s_valor("estadoTercero_aux", value)
            End Set
        End Property
        Public Property a_str_Fax As String
            Get
                Return f_str("Fax")
            End Get
            Set(ByVal value As String)
                s_valor("Fax", value)
            End Set
        End Property
        Public Property a_str_sucursal As String
            Get
                Return f_str("sucursal")
            End Get
            Set(ByVal value As String)
                s_valor("sucursal", value)
            End Set
        End Property
        Public Property a_str_sucursal_aux As String
            Get
                Return f_str("sucursal_aux")
            End Get
            Set(ByVal value As String)
                s_valor("sucursal_aux", value)
            End Set
        End Property
        Public Property a_str_sucursal_codigo As String
            Get
                Return f_str("sucursal_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("sucursal_codigo", value)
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
        Public Property a_str_tercero_aux As String
            Get
                Return f_str("tercero_aux")
            End Get
            Set(ByVal value As String)
                s_valor("tercero_aux", value)
            End Set
        End Property
        Public Property a_str_usuario_asesor_aux As String
            Get
                Return f_str("usuario_asesor_aux")
            End Get
            Set(ByVal value As String)
                s_valor("usuario_asesor_aux", value)
            End Set
        End Property
        Public Property a_str_usuario_tecnico_aux As String
            Get
                Return f_str("usuario_tecnico_aux")
            End Get
            Set(ByVal value As String)
                s_valor("usuario_tecnico_aux", value)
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
        ''' <summary>
        ''' Reads table ter_sucursal through f_dtt_leer with the given filter, order, columns and
        ''' eid.
        ''' </summary>
        Public Shared Function f_dttter_sucursales(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ter_sucursal", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>
        ''' Desactivar una sucursal que usan documentos activos (los suyos, y los de su tercero que no nombran sucursal) se niega con
        ''' el aviso; lo demás, como en toda tabla.
        ''' </summary>
        Public Shadows Function f_strActivar(Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            ' Because this is Shadows, not Overrides, the check runs only when the call goes
            ' through a ter_sucursal reference; through a tabla reference the base runs directly.
            ' The check acts only when a_bol_active is False, and looks for active documents on
            ' this branch, or with id_sucursal 0 whose client or provider is this branch's
            ' tercero. Example: branch 12 of tercero 5 is blocked by an active document with
            ' id_sucursal 0 and id_tercero_proveedor 5, so the message is returned and the base is
            ' never called.
            If Not a_bol_active AndAlso f_bol_usadoEnDocumentos("id_sucursal = @p0 or (id_sucursal = 0 and (select id_tercero from ter_sucursal where id = @p0) in (id_tercero_cliente, id_tercero_proveedor))", a_int_id) Then Return Resources.res_mensajes.registroUsadoEnDocumentos
            ' Reached when the record is active or no document matched; the base result is
            ' returned unchanged.
            Return MyBase.f_strActivar(p_obj_tx)
        End Function
        ''' <summary>Hay documentos activos (doc_documento) que cumplen la condición sobre el registro @p0.</summary>
        Friend Shared Function f_bol_usadoEnDocumentos(ByVal p_str_condicion As String, ByVal p_int_id As Integer) As Boolean
            ' The condition is spliced into the SQL text inside parentheses, so an "or" in it
            ' cannot bypass the active = 1 filter. @p0 is bound to p_int_id, and limit 1 stops at
            ' the first match, so only a row count above zero matters. Both callers in this file
            ' pass literal conditions that refer to the id only as @p0.
            Return Idae.f_dtt_consultar("select 1 from doc_documento where active = 1 and (" & p_str_condicion & ") limit 1", p_int_id).Rows.Count > 0
        End Function
        ''' <summary>La sucursal y todas las que dependen de ella (id_sucursal), con las columnas dadas.</summary>
        Public Shared Function f_dtt_sucursaleshijas(ByVal p_int_id As Integer, ByVal p_str_columnas As String) As DataTable
            ' h starts with the given id and repeatedly adds each ter_sucursal row whose
            ' id_sucursal is already in h; s.id <> s.id_sucursal keeps a row that names itself as
            ' parent from joining itself again. Example: root 3, 7 under 3 and 9 under 7 give h =
            ' {3, 7, 9}, and those rows are then read from view_ter_sucursal. An id with no row
            ' leaves h empty and returns no rows. An empty column list selects *; any other text
            ' goes straight into the select list.
            Return Idae.f_dtt_consultar("with recursive h as (select id from ter_sucursal where id = @p0 union all select s.id from ter_sucursal s join h on s.id_sucursal = h.id and s.id <> s.id_sucursal) " &
                "select " & If(p_str_columnas = "", "*", p_str_columnas) & " from view_ter_sucursal where id in (select id from h)", p_int_id)
        End Function
    End Class

    ''' <summary>
    ''' Row type for ter_sucursal_listaprecio with no column properties, only the constructors and
    ''' the reader.
    ''' </summary>
    <Serializable()>
    Public Class ter_sucursal_listaprecio
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Forwards its arguments to f_dtt_leer for table ter_sucursal_listaprecio.
        ''' </summary>
        Public Shared Function f_dttter_sucursal_listaprecios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ter_sucursal_listaprecio", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Row type for ter_tercero: role flags, state, nature and zone ids, contact and name texts,
    ''' and a document check before deactivation.
    ''' </summary>
    <Serializable()>
    Public Class ter_tercero
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' esCliente, esProveedor, esFabricante, esTransportador and esProspecto are independent
        ''' Boolean columns; nothing here makes them exclusive or requires any of them.
        ''' </summary>
        Public Property a_bol_esCliente As Boolean
            Get
                Return f_bol("esCliente")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esCliente", value)
            End Set
        End Property
        Public Property a_bol_esProveedor As Boolean
            Get
                Return f_bol("esProveedor")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esProveedor", value)
            End Set
        End Property
        Public Property a_bol_esFabricante As Boolean
            Get
                Return f_bol("esFabricante")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esFabricante", value)
            End Set
        End Property
        Public Property a_bol_esTransportador As Boolean
            Get
                Return f_bol("esTransportador")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esTransportador", value)
            End Set
        End Property
        Public Property a_bol_esProspecto As Boolean
            Get
                Return f_bol("esProspecto")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esProspecto", value)
            End Set
        End Property
        ''' <summary>
        ''' id_estadoTercero and id_naturalezaTercero hold integer ids; this class does not check
        ''' them against ter_estadoTercero or ter_naturalezaTercero.
        ''' </summary>
        Public Property a_int_id_estadoTercero As Integer
            Get
                Return f_int("id_estadoTercero")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_estadoTercero", value)
            End Set
        End Property
        Public Property a_int_id_naturalezaTercero As Integer
            Get
                Return f_int("id_naturalezaTercero")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_naturalezaTercero", value)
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
        Public Property a_str_contacto As String
            Get
                Return f_str("contacto")
            End Get
            Set(ByVal value As String)
                s_valor("contacto", value)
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
        Public Property a_str_fax As String
            Get
                Return f_str("fax")
            End Get
            Set(ByVal value As String)
                s_valor("fax", value)
            End Set
        End Property
        Public Property a_str_notas As String
            Get
                Return f_str("notas")
            End Get
            Set(ByVal value As String)
                s_valor("notas", value)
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
        Public Property a_str_tercero As String
            Get
                Return f_str("tercero")
            End Get
            Set(ByVal value As String)
                s_valor("tercero", value)
            End Set
        End Property
        ''' <summary>
        ''' tercero_codigo, tercero_nit and tercero_nombreCorto are separate text columns alongside
        ''' tercero, each read and written by its own name.
        ''' </summary>
        Public Property a_str_tercero_codigo As String
            Get
                Return f_str("tercero_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("tercero_codigo", value)
            End Set
        End Property
        Public Property a_str_tercero_nit As String
            Get
                Return f_str("tercero_nit")
            End Get
            Set(ByVal value As String)
                s_valor("tercero_nit", value)
            End Set
        End Property
        Public Property a_str_tercero_nombreCorto As String
            Get
                Return f_str("tercero_nombreCorto")
            End Get
            Set(ByVal value As String)
                s_valor("tercero_nombreCorto", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards its arguments to f_dtt_leer for table ter_tercero.
        ''' </summary>
        Public Shared Function f_dttter_terceros(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ter_tercero", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Desactivar un tercero que usan documentos activos (de cliente, de proveedor o por sus sucursales) se niega con el aviso.</summary>
        Public Shadows Function f_strActivar(Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            ' The same Shadows rule as ter_sucursal.f_strActivar applies. When a_bol_active is
            ' False, this reuses ter_sucursal.f_bol_usadoEnDocumentos with a condition matching
            ' documents where this tercero is client or provider, or whose id_sucursal is any
            ' branch with this id_tercero. Example: tercero 5 with branches 12 and 13 is blocked
            ' by an active document on branch 13 even when that document's client and provider
            ' fields hold other ids.
            If Not a_bol_active AndAlso ter_sucursal.f_bol_usadoEnDocumentos("id_tercero_cliente = @p0 or id_tercero_proveedor = @p0 or id_sucursal in (select id from ter_sucursal where id_tercero = @p0)", a_int_id) Then Return Resources.res_mensajes.registroUsadoEnDocumentos
            ' Reached when the record is active or no document matched; the base f_strActivar
            ' decides the result.
            Return MyBase.f_strActivar(p_obj_tx)
        End Function
    End Class

    ''' <summary>
    ''' Row type for ter_tercero_listaprecio, which holds two integer columns.
    ''' </summary>
    <Serializable()>
    Public Class ter_tercero_listaprecio
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' id_listaprecio and id_tercero are read with f_int and written with s_valor; nothing here
        ''' checks that a pair is unique.
        ''' </summary>
        Public Property a_int_id_listaprecio As Integer
            Get
                Return f_int("id_listaprecio")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_listaprecio", value)
            End Set
        End Property
        Public Property a_int_id_tercero As Integer
            Get
                Return f_int("id_tercero")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tercero", value)
            End Set
        End Property
        ''' <summary>
        ''' Forwards filter, order, columns and eid to f_dtt_leer for table ter_tercero_listaprecio.
        ''' </summary>
        Public Shared Function f_dttter_tercero_listaprecios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("ter_tercero_listaprecio", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

End Namespace
