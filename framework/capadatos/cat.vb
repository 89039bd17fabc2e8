Imports System.Data.Common

' Tablas del módulo catálogo (cat_): cada clase declara sus columnas; la base tabla hace la carga, el guardado y la lectura de su vista.
Namespace capadatos.samm_datos

    ''' <summary>
    ''' Defines an attribute: its name, its code, two flags, and the ids of its section and its
    ''' type. One constructor forwards only the user id to tabla, the other a record id and the user
    ''' id. Each property maps one column through the typed readers and s_valor.
    ''' </summary>
    <Serializable()>
    Public Class cat_atributo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Arguments are forwarded in the order given, record id first. The only constructor in
        ''' this file that differs is the one-argument form of cat_tipoCatalogo, which also passes
        ''' True.
        ''' </summary>
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_atributo As String
            Get
                Return f_str("atributo")
            End Get
            Set(ByVal value As String)
                s_valor("atributo", value)
            End Set
        End Property
        Public Property a_str_atributo_codigo As String
            Get
                Return f_str("atributo_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("atributo_codigo", value)
            End Set
        End Property
        ''' <summary>
        ''' Booleans go through f_bol and s_valor, the same way the other types go through their own
        ''' readers. The column key is passed exactly as written.
        ''' </summary>
        Public Property a_bol_esObligatorio As Boolean
            Get
                Return f_bol("esObligatorio")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esObligatorio", value)
            End Set
        End Property
        Public Property a_bol_esVariable As Boolean
            Get
                Return f_bol("esVariable")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esVariable", value)
            End Set
        End Property
        ''' <summary>
        ''' Refers to a cat_seccionAtributo row, which carries its own order and code.
        ''' </summary>
        Public Property a_int_id_seccionAtributo As Integer
            Get
                Return f_int("id_seccionAtributo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_seccionAtributo", value)
            End Set
        End Property
        Public Property a_int_id_tipoAtributo As Integer
            Get
                Return f_int("id_tipoAtributo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoAtributo", value)
            End Set
        End Property
        ''' <summary>
        ''' Takes the same four optional strings as every other list function in this file. A caller
        ''' that only wants an order must still pass "" for the filter before it.
        ''' </summary>
        Public Shared Function f_dttcat_atributos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_atributo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Base row for the catalog elements. cat_catalogo_actividad, _equipo, _otro, _producto,
    ''' _repuesto and _tempario all inherit from it, so its properties, the insert hook and the
    ''' stock and movement helpers apply to each of them. Each subclass still reads rows by passing
    ''' its own name to f_dtt_leer.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Un elemento que se inserta con subtipo y sin tipo (el repuesto que crea la sincronización del inventario de la mina,
        ''' 047 invMina) guarda el tipo de su subtipo, como lo guardan los formularios del catálogo. "" o el error.
        ''' </summary>
        Protected Overrides Function f_str_alInsertar() As String
            ' With a type already set (for example tipo 5), or with subtipo 0, the method returns
            ' "" and does not touch the database.
            If a_int_id_tipoCatalogo <> 0 OrElse a_int_id_subTipoCatalogo = 0 Then Return ""
            ' Otherwise the type is copied in SQL from the subtype row. For a row with id 40 and
            ' subtipo 12, @p0 is 40 and @p1 is 12, and the row gets the id_tipoCatalogo stored on
            ' subtype 12. The statement targets the row by a_int_id, so it has effect only once a
            ' row with that id exists. The object's own a_int_id_tipoCatalogo is not set here. If
            ' the subtype id matches no row, the subquery yields no value and the column is set to
            ' null.
            Return Idae.f_str_ejecutarComandoSQL("update cat_catalogo set id_tipoCatalogo = (select s.id_tipoCatalogo from cat_subtipoCatalogo s where s.id = @p1) where id = @p0", a_int_id, a_int_id_subTipoCatalogo)
        End Function
        Public Property a_int_id_subTipoCatalogo As Integer
            Get
                Return f_int("id_subTipoCatalogo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_subTipoCatalogo", value)
            End Set
        End Property
        Public Property a_str_catalogo_codigo As String
            Get
                Return f_str("catalogo_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("catalogo_codigo", value)
            End Set
        End Property
        Public Property a_bol_bloquearCostear As Boolean
            Get
                Return f_bol("bloquearCostear")
            End Get
            Set(ByVal value As Boolean)
                s_valor("bloquearCostear", value)
            End Set
        End Property
        Public Property a_dbl_precioVenta As Double
            Get
                Return f_dbl("precioVenta")
            End Get
            Set(ByVal value As Double)
                s_valor("precioVenta", value)
            End Set
        End Property
        Public Property a_int_id_impuesto As Integer
            Get
                Return f_int("id_impuesto")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_impuesto", value)
            End Set
        End Property
        ''' <summary>
        ''' This is the value f_str_alInsertar checks. Leaving it at 0 while setting a subtype lets
        ''' the insert hook fill it from the subtype.
        ''' </summary>
        Public Property a_int_id_tipoCatalogo As Integer
            Get
                Return f_int("id_tipoCatalogo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoCatalogo", value)
            End Set
        End Property
        Public Property a_int_id_unidad As Integer
            Get
                Return f_int("id_unidad")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_unidad", value)
            End Set
        End Property
        Public Property a_str_catalogo As String
            Get
                Return f_str("catalogo")
            End Get
            Set(ByVal value As String)
                s_valor("catalogo", value)
            End Set
        End Property
        Public Property a_str_codigoInventario As String
            Get
                Return f_str("codigoInventario")
            End Get
            Set(ByVal value As String)
                s_valor("codigoInventario", value)
            End Set
        End Property
        ''' <summary>
        ''' Reads rows under the name cat_catalogo. The subclasses pass their own names instead, so
        ''' this function does not return their extra columns.
        ''' </summary>
        Public Shared Function f_dttcat_catalogos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Resumen de la familia en una fila: sus modelos de equipo, los equipos de esos modelos y sus fallas.</summary>
        Public Shared Function f_dtt_resumenCatalogoXFamilia(ByVal p_int_idFamilia As Integer, ByVal p_str_eid As String) As DataTable
            ' One select made only of three scalar subqueries, so it always returns exactly one
            ' row, for example modelos 4, equipos 9, fallas 0. All three subqueries use @p0 as the
            ' family id. Names that contain a dot are bracketed. equipos joins each active
            ' equipment to its model through [id_catalogo.equipo] and tests the family on the
            ' model, so a model adds to equipos only through its equipment.
            Return Idae.f_dtt_consultar("select (select count(*) from [cat_catalogo.equipo] where active = 1 and id_familia = @p0) as modelos, " &
                "(select count(*) from equ_equipo e join [cat_catalogo.equipo] m on m.id = e.[id_catalogo.equipo] where e.active = 1 and m.id_familia = @p0) as equipos, " &
                "(select count(*) from equ_familia_falla where active = 1 and id_familia = @p0) as fallas", p_int_idFamilia)
        End Function

        ''' <summary>Los movimientos del elemento: los ítems de documento activos que lo usan, del más reciente al más antiguo.</summary>
        Public Shared Function f_dtt_movimientosElemento(ByVal p_int_idCatalogo As Integer) As DataTable
            ' Returns every column of view_doc_itemDocumento for active rows with this catalog id,
            ' ordered by the row id descending.
            Return Idae.f_dtt_consultar("select * from view_doc_itemDocumento where active = 1 and id_catalogo = @p0 order by id desc", p_int_idCatalogo)
        End Function

        ''' <summary>Deja en cero y desactiva las existencias del elemento en todas las bodegas; devuelve "" o el error.</summary>
        Public Function f_str_eliminarExistencias(ByVal p_int_idCatalogo As Integer) As String
            ' Works on the catalog id passed in, not on this instance's a_int_id, and updates
            ' every store row of that element in one statement, active or not. The four quantities
            ' go to 0 and the rows are deactivated. costo, the minimum, the maximum and
            ' localizacion keep their values. The modifier recorded is m_int_idUsuario, the user
            ' this instance was built with.
            Return Idae.f_str_ejecutarComandoSQL("update cat_catalogo_bodega set existencia = 0, disponible = 0, reservado = 0, enOrdenes = 0, active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id_catalogo = @p0", p_int_idCatalogo, m_int_idUsuario)
        End Function
    End Class

    ''' <summary>
    ''' Stock of one catalog element in one store, identified by a_int_id_catalogo and
    ''' a_int_id_bodega, with its cost, quantity figures, limits and location. All quantities are
    ''' Doubles. cat_catalogo.f_str_eliminarExistencias zeroes existencia, disponible, reservado and
    ''' enOrdenes of these rows in bulk.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_bodega
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dbl_costo As Double
            Get
                Return f_dbl("costo")
            End Get
            Set(ByVal value As Double)
                s_valor("costo", value)
            End Set
        End Property
        ''' <summary>
        ''' disponible, reservado, enOrdenes and existencia are separate columns. No property here
        ''' derives one from another, so each is set on its own.
        ''' </summary>
        Public Property a_dbl_disponible As Double
            Get
                Return f_dbl("disponible")
            End Get
            Set(ByVal value As Double)
                s_valor("disponible", value)
            End Set
        End Property
        Public Property a_dbl_enOrdenes As Double
            Get
                Return f_dbl("enOrdenes")
            End Get
            Set(ByVal value As Double)
                s_valor("enOrdenes", value)
            End Set
        End Property
        Public Property a_dbl_existencia As Double
            Get
                Return f_dbl("existencia")
            End Get
            Set(ByVal value As Double)
                s_valor("existencia", value)
            End Set
        End Property
        Public Property a_dbl_existenciaMaxima As Double
            Get
                Return f_dbl("existenciaMaxima")
            End Get
            Set(ByVal value As Double)
                s_valor("existenciaMaxima", value)
            End Set
        End Property
        Public Property a_dbl_existenciaMinima As Double
            Get
                Return f_dbl("existenciaMinima")
            End Get
            Set(ByVal value As Double)
                s_valor("existenciaMinima", value)
            End Set
        End Property
        Public Property a_dbl_reservado As Double
            Get
                Return f_dbl("reservado")
            End Get
            Set(ByVal value As Double)
                s_valor("reservado", value)
            End Set
        End Property
        ''' <summary>
        ''' Together with a_int_id_catalogo, this names the store the row belongs to.
        ''' f_str_eliminarExistencias filters only by catalog, so it reaches every store at once.
        ''' </summary>
        Public Property a_int_id_bodega As Integer
            Get
                Return f_int("id_bodega")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_bodega", value)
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
        Public Property a_str_localizacion As String
            Get
                Return f_str("localizacion")
            End Get
            Set(ByVal value As String)
                s_valor("localizacion", value)
            End Set
        End Property
        Public Shared Function f_dttcat_catalogo_bodegas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo_bodega", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Link between an attribute and an equipment model, with value limits, an order and a flag
    ''' that blocks closing. Every relation writer here calls f_str_guardarRelacion with one fixed
    ''' column and its value, the varying column names, and the list of values to keep. That lets
    ''' the same table be written from either side of the link.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_equipo_atributo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Shared entry that switches the active flag of one row by id. It hands the type of this
        ''' class, the id, the flag and the user to f_str_activarXID. The transaction arrives as
        ''' Nothing when the caller gives none.
        ''' </summary>
        Public Shared Function f_strActivarXID(ByVal p_int_id As Integer, ByVal p_bol_active As Boolean, ByVal p_int_idUsuario As Integer, Optional ByVal p_obj_tx As DbTransaction = Nothing) As String
            Return f_str_activarXID(GetType(cat_catalogo_equipo_atributo), p_int_id, p_bol_active, p_int_idUsuario, p_obj_tx)
        End Function
        Public Property a_bol_bloquearCierreOT As Boolean
            Get
                Return f_bol("bloquearCierreOT")
            End Get
            Set(ByVal value As Boolean)
                s_valor("bloquearCierreOT", value)
            End Set
        End Property
        ''' <summary>
        ''' The key ValorMaximo starts with a capital V and valorMinimo does not. Each key is passed
        ''' exactly as written.
        ''' </summary>
        Public Property a_dbl_ValorMaximo As Double
            Get
                Return f_dbl("ValorMaximo")
            End Get
            Set(ByVal value As Double)
                s_valor("ValorMaximo", value)
            End Set
        End Property
        Public Property a_dbl_valorMinimo As Double
            Get
                Return f_dbl("valorMinimo")
            End Get
            Set(ByVal value As Double)
                s_valor("valorMinimo", value)
            End Set
        End Property
        ''' <summary>
        ''' Position of the attribute within the model. Among the writers, only
        ''' f_str_actualizarXcatalogo_equipos passes it, taken from the second part of each
        ''' "id,orden" entry.
        ''' </summary>
        Public Property a_int_orden As Integer
            Get
                Return f_int("orden")
            End Get
            Set(ByVal value As Integer)
                s_valor("orden", value)
            End Set
        End Property
        ''' <summary>
        ''' The column name holds a dot, catalogo.equipo_atributo, while the property uses an
        ''' underscore. The key string, not the property name, decides the column.
        ''' </summary>
        Public Property a_str_catalogo_equipo_atributo As String
            Get
                Return f_str("catalogo.equipo_atributo")
            End Get
            Set(ByVal value As String)
                s_valor("catalogo.equipo_atributo", value)
            End Set
        End Property
        Public Shared Function f_dttcat_catalogo_equipo_atributos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo_equipo_atributo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Enlaza el atributo con los modelos dados ("id,orden"), con su orden.</summary>
        Public Shared Function f_str_actualizarXcatalogo_equipos(ByVal p_arr_modelos As ArrayList, ByVal p_int_idAtributo As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The method is Shared, so it builds a throwaway instance with the given user to reach
            ' the instance method f_str_guardarRelacion. f_lst_idOrden turns each "id,orden"
            ' entry, for example "15,2" for model 15 at order 2, into a value for
            ' id_catalogo.equipo plus the extra column orden named in the last argument.
            Return New cat_catalogo_equipo_atributo(p_int_idUsuario).f_str_guardarRelacion("id_atributo", {p_int_idAtributo}, {"id_catalogo.equipo"}, f_lst_idOrden(p_arr_modelos), p_str_eid, {"orden"})
        End Function

        ''' <summary>Deja activos, del atributo, exactamente los modelos dados.</summary>
        Public Function f_str_actualizarXatributo(ByVal p_intV_modelos As Integer(), ByVal p_int_idAtributo As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' Writes the same table from the attribute side. The attribute id is the fixed value
            ' and the plain integer array gives the model ids. No orden column is passed, so,
            ' unlike f_str_actualizarXcatalogo_equipos, these links carry no order.
            Return f_str_guardarRelacion("id_atributo", {p_int_idAtributo}, {"id_catalogo.equipo"}, f_lst_valores(p_intV_modelos), p_str_eid)
        End Function

        ''' <summary>Deja activos, del modelo, exactamente los atributos dados.</summary>
        Public Function f_str_actualizarXcatalogo_equipo(ByVal p_intV_atributos As Integer(), ByVal p_int_idCatalogoEquipo As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' Mirror of f_str_actualizarXatributo: the model is the fixed value and the array
            ' lists attribute ids, so the fixed and varying column names swap places.
            Return f_str_guardarRelacion("id_catalogo.equipo", {p_int_idCatalogoEquipo}, {"id_atributo"}, f_lst_valores(p_intV_atributos), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Many-to-many link between equipment models and temparios. Both foreign keys live in dotted
    ''' columns, id_catalogo.equipo and id_catalogo.tempario. The two writers call
    ''' f_str_guardarRelacion from either side with the column pair swapped, so a change saved from
    ''' the model and one saved from the tempario act on the same rows.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_equipo_catalogo_tempario
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' The column keys keep the dot, as in id_catalogo.equipo. The property name uses an
        ''' underscore because a Visual Basic identifier cannot contain a dot.
        ''' </summary>
        Public Property a_int_id_catalogo_equipo As Integer
            Get
                Return f_int("id_catalogo.equipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.equipo", value)
            End Set
        End Property
        Public Property a_int_id_catalogo_tempario As Integer
            Get
                Return f_int("id_catalogo.tempario")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.tempario", value)
            End Set
        End Property
        Public Shared Function f_dttcat_catalogo_equipo_catalogo_temparios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo_equipo_catalogo_tempario", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activos, del modelo, exactamente los temparios dados.</summary>
        Public Function f_str_actualizarXcatalogo_equipo(ByVal p_intV_temparios As Integer(), ByVal p_int_idCatalogoEquipo As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' With model 8 and temparios {3, 5}, model 8 is the fixed value under
            ' id_catalogo.equipo, and 3 and 5 are the values kept under id_catalogo.tempario.
            Return f_str_guardarRelacion("id_catalogo.equipo", {p_int_idCatalogoEquipo}, {"id_catalogo.tempario"}, f_lst_valores(p_intV_temparios), p_str_eid)
        End Function

        ''' <summary>Deja activos, del tempario, exactamente los modelos dados.</summary>
        Public Function f_str_actualizarXcatalogo_tempario(ByVal p_intV_modelos As Integer(), ByVal p_int_idTempario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The fixed and varying columns are the reverse of f_str_actualizarXcatalogo_equipo
            ' above. Here the tempario id is fixed and the array holds model ids.
            Return f_str_guardarRelacion("id_catalogo.tempario", {p_int_idTempario}, {"id_catalogo.equipo"}, f_lst_valores(p_intV_modelos), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Link between equipment models and checklist tests. It declares no properties, so its rows
    ''' are read through the list function, and the one writer declared here is
    ''' f_str_actualizarXcatalogo_equipo.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_equipo_pruebaCheckList
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttcat_catalogo_equipo_pruebaCheckListes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo_equipo_pruebaCheckList", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activas, del modelo, exactamente las pruebas de checklist dadas.</summary>
        Public Function f_str_actualizarXcatalogo_equipo(ByVal p_intV_pruebas As Integer(), ByVal p_int_idCatalogoEquipo As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The model id is the fixed value and the tests go under id_pruebaCheckList. As in the
            ' other link classes, f_lst_valores turns the integer array into the list the helper
            ' takes.
            Return f_str_guardarRelacion("id_catalogo.equipo", {p_int_idCatalogoEquipo}, {"id_pruebaCheckList"}, f_lst_valores(p_intV_pruebas), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Price of one catalog element in one price list, with a discount percentage and a sale price.
    ''' cat_listaPrecio.f_dtt_catalogo_listaPrecios reads these rows for a given list.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_listaPrecio
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dbl_porcDto As Double
            Get
                Return f_dbl("porcDto")
            End Get
            Set(ByVal value As Double)
                s_valor("porcDto", value)
            End Set
        End Property
        ''' <summary>
        ''' The key is PrecioVenta with a capital P, unlike precioVenta on cat_catalogo. Both are
        ''' passed exactly as written.
        ''' </summary>
        Public Property a_dbl_PrecioVenta As Double
            Get
                Return f_dbl("PrecioVenta")
            End Get
            Set(ByVal value As Double)
                s_valor("PrecioVenta", value)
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
        Public Property a_int_id_listaPrecio As Integer
            Get
                Return f_int("id_listaPrecio")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_listaPrecio", value)
            End Set
        End Property
        Public Property a_str_catalogo_listaPrecio As String
            Get
                Return f_str("catalogo_listaPrecio")
            End Get
            Set(ByVal value As String)
                s_valor("catalogo_listaPrecio", value)
            End Set
        End Property
        Public Shared Function f_dttcat_catalogo_listaPrecios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo_listaPrecio", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Parent and child pair of repuesto elements with a quantity. Both keys point at catalog rows
    ''' through the dotted columns id_catalogo.repuesto and id_catalogo.repuesto_hijo.
    ''' </summary>
    <Serializable()>
    Public Class cat_detalleRepuesto
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dbl_cantidad As Double
            Get
                Return f_dbl("cantidad")
            End Get
            Set(ByVal value As Double)
                s_valor("cantidad", value)
            End Set
        End Property
        Public Property a_int_id_catalogo_repuesto As Integer
            Get
                Return f_int("id_catalogo.repuesto")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.repuesto", value)
            End Set
        End Property
        Public Property a_int_id_catalogo_repuesto_hijo As Integer
            Get
                Return f_int("id_catalogo.repuesto_hijo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.repuesto_hijo", value)
            End Set
        End Property
        Public Shared Function f_dttcat_detalleRepuestos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_detalleRepuesto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Declares no properties. Its rows are read through the list function here. The subqueries in
    ''' cat_versionEquipo_detalleTempario and in the tempario and actividad summaries also filter
    ''' this table, by [id_catalogo.tempario] and by id_catalogo.
    ''' </summary>
    <Serializable()>
    Public Class cat_detalleTempario
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttcat_detalleTemparios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_detalleTempario", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Has only the two constructors and the list function. cat_posicion holds three ids, for the
    ''' x, y and z dimensions.
    ''' </summary>
    <Serializable()>
    Public Class cat_dimension
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttcat_dimensiones(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_dimension", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A price list with a currency, a discount, and a flag for purchases. Two readers fetch the
    ''' element prices and the per-type percentages of this list by adding this list's id to the
    ''' filter.
    ''' </summary>
    <Serializable()>
    Public Class cat_listaPrecio
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_paraCompra As Boolean
            Get
                Return f_bol("paraCompra")
            End Get
            Set(ByVal value As Boolean)
                s_valor("paraCompra", value)
            End Set
        End Property
        Public Property a_dbl_porcentajeDescuento As Double
            Get
                Return f_dbl("porcentajeDescuento")
            End Get
            Set(ByVal value As Double)
                s_valor("porcentajeDescuento", value)
            End Set
        End Property
        Public Property a_int_id_moneda As Integer
            Get
                Return f_int("id_moneda")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_moneda", value)
            End Set
        End Property
        Public Property a_str_listaPrecio As String
            Get
                Return f_str("listaPrecio")
            End Get
            Set(ByVal value As String)
                s_valor("listaPrecio", value)
            End Set
        End Property
        Public Shared Function f_dttcat_listaPrecios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_listaPrecio", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Los precios de los elementos en esta lista de precio, con el filtro dado.</summary>
        Public Function f_dtt_catalogo_listaPrecios(ByVal p_str_filtro As String) As DataTable
            ' The filter is built as text. For list 7 and the filter "porcDto > 0 or PrecioVenta =
            ' 0" it becomes "id_listaPrecio = 7 and (porcDto > 0 or PrecioVenta = 0)". The
            ' parentheses keep an or inside the caller's filter from reaching rows of other lists.
            ' An empty filter leaves just "id_listaPrecio = 7". a_int_id must hold this list's id
            ' before the call.
            Return cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("id_listaPrecio = " & a_int_id & If(p_str_filtro = "", "", " and (" & p_str_filtro & ")"))
        End Function

        ''' <summary>Los porcentajes por tipo de catálogo de esta lista de precio, con el filtro dado.</summary>
        Public Function f_dtt_tipoCatalogo_listaPrecios(ByVal p_str_filtro As String) As DataTable
            ' Builds the filter the same way against cat_tipoCatalogo_listaPrecio. Order, columns
            ' and eid take their empty defaults in both readers.
            Return cat_tipoCatalogo_listaPrecio.f_dttcat_tipoCatalogo_listaPrecios("id_listaPrecio = " & a_int_id & If(p_str_filtro = "", "", " and (" & p_str_filtro & ")"))
        End Function
    End Class

    ''' <summary>
    ''' A named position on an equipment model. It holds two catalog keys in dotted columns
    ''' (id_catalogo.equipo_componente and id_catalogo.equipo_equipo) and three dimension ids, for
    ''' x, y and z.
    ''' </summary>
    <Serializable()>
    Public Class cat_posicion
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_catalogo_equipo_componente As Integer
            Get
                Return f_int("id_catalogo.equipo_componente")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.equipo_componente", value)
            End Set
        End Property
        Public Property a_int_id_catalogo_equipo_equipo As Integer
            Get
                Return f_int("id_catalogo.equipo_equipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.equipo_equipo", value)
            End Set
        End Property
        Public Property a_int_id_dimension_x As Integer
            Get
                Return f_int("id_dimension_x")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_dimension_x", value)
            End Set
        End Property
        Public Property a_int_id_dimension_y As Integer
            Get
                Return f_int("id_dimension_y")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_dimension_y", value)
            End Set
        End Property
        Public Property a_int_id_dimension_z As Integer
            Get
                Return f_int("id_dimension_z")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_dimension_z", value)
            End Set
        End Property
        Public Property a_str_posicion As String
            Get
                Return f_str("posicion")
            End Get
            Set(ByVal value As String)
                s_valor("posicion", value)
            End Set
        End Property
        Public Shared Function f_dttcat_posiciones(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_posicion", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A checklist test with a code and a name. cat_pruebaCheckList_atributo links it to
    ''' attributes, and cat_catalogo_equipo_pruebaCheckList links it to models.
    ''' </summary>
    <Serializable()>
    Public Class cat_pruebaCheckList
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_pruebachecklist_codigo As String
            Get
                Return f_str("pruebachecklist_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("pruebachecklist_codigo", value)
            End Set
        End Property
        Public Property a_str_pruebaCheckList As String
            Get
                Return f_str("pruebaCheckList")
            End Get
            Set(ByVal value As String)
                s_valor("pruebaCheckList", value)
            End Set
        End Property
        Public Shared Function f_dttcat_pruebaCheckListes(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_pruebaCheckList", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Ordered link between a checklist test and an attribute. a_int_orden holds the position, and
    ''' this class declares no writer that saves the whole set of links.
    ''' </summary>
    <Serializable()>
    Public Class cat_pruebaCheckList_atributo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_atributo As Integer
            Get
                Return f_int("id_atributo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_atributo", value)
            End Set
        End Property
        Public Property a_int_id_pruebaCheckList As Integer
            Get
                Return f_int("id_pruebaCheckList")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_pruebaCheckList", value)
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
        Public Shared Function f_dttcat_pruebaCheckList_atributos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_pruebaCheckList_atributo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A replacement between two repuesto elements, of a given type, held in id_catalogo.repuesto
    ''' and id_catalogo.repuesto_1. cat_catalogo_repuesto.f_dtt_resumenRepuesto counts these rows by
    ''' each column separately and by both together.
    ''' </summary>
    <Serializable()>
    Public Class cat_reemplazo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_catalogo_repuesto As Integer
            Get
                Return f_int("id_catalogo.repuesto")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.repuesto", value)
            End Set
        End Property
        Public Property a_int_id_catalogo_repuesto_1 As Integer
            Get
                Return f_int("id_catalogo.repuesto_1")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.repuesto_1", value)
            End Set
        End Property
        Public Property a_int_id_tipoReemplazo As Integer
            Get
                Return f_int("id_tipoReemplazo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoReemplazo", value)
            End Set
        End Property
        Public Shared Function f_dttcat_reemplazos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_reemplazo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Ties a replacement to pairs of version and model. f_str_actualizarXVersionXReemplazo keeps
    ''' the reemplazo fixed and writes each pair into id_versionEquipo and id_catalogo.equipo.
    ''' </summary>
    <Serializable()>
    Public Class cat_reemplazo_catalogo_equipo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_catalogo_equipo As Integer
            Get
                Return f_int("id_catalogo.equipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.equipo", value)
            End Set
        End Property
        Public Property a_int_id_reemplazo As Integer
            Get
                Return f_int("id_reemplazo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_reemplazo", value)
            End Set
        End Property
        Public Property a_int_id_versionEquipo As Integer
            Get
                Return f_int("id_versionEquipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_versionEquipo", value)
            End Set
        End Property
        Public Shared Function f_dttcat_reemplazo_catalogo_equipos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_reemplazo_catalogo_equipo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activos, del reemplazo, exactamente los pares (versión, modelo) marcados.</summary>
        Public Function f_str_actualizarXVersionXReemplazo(ByVal p_intV_versionModelo As Integer(,), ByVal p_int_idReemplazo As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The two varying columns are listed in pair order, version first and model second.
            ' For example, the pair (3, 8) stands for version 3 of model 8. Swapping the names
            ' would store each version id as a model id.
            Return f_str_guardarRelacion("id_reemplazo", {p_int_idReemplazo}, {"id_versionEquipo", "id_catalogo.equipo"}, f_lst_pares(p_intV_versionModelo), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A section that groups attributes, with a code, a name, an order and a use id. cat_atributo
    ''' refers to it through id_seccionAtributo.
    ''' </summary>
    <Serializable()>
    Public Class cat_seccionAtributo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_usoSeccionAtributo As Integer
            Get
                Return f_int("id_usoSeccionAtributo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_usoSeccionAtributo", value)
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
        Public Property a_str_seccionAtributo As String
            Get
                Return f_str("seccionAtributo")
            End Get
            Set(ByVal value As String)
                s_valor("seccionAtributo", value)
            End Set
        End Property
        Public Property a_str_seccionAtributo_codigo As String
            Get
                Return f_str("seccionAtributo_codigo")
            End Get
            Set(ByVal value As String)
                s_valor("seccionAtributo_codigo", value)
            End Set
        End Property
        Public Shared Function f_dttcat_seccionAtributos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_seccionAtributo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A named system. cat_sistema_catalogo_equipo links systems to models for each version.
    ''' </summary>
    <Serializable()>
    Public Class cat_sistema
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_sistema As String
            Get
                Return f_str("sistema")
            End Get
            Set(ByVal value As String)
                s_valor("sistema", value)
            End Set
        End Property
        Public Shared Function f_dttcat_sistemas(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_sistema", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Links a model to pairs of system and version. The model is the fixed column, and both
    ''' id_sistema and id_versionEquipo are varying columns.
    ''' </summary>
    <Serializable()>
    Public Class cat_sistema_catalogo_equipo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_catalogo_equipo As Integer
            Get
                Return f_int("id_catalogo.equipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.equipo", value)
            End Set
        End Property
        Public Property a_int_id_sistema As Integer
            Get
                Return f_int("id_sistema")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_sistema", value)
            End Set
        End Property
        Public Shared Function f_dttcat_sistema_catalogo_equipos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_sistema_catalogo_equipo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activos, del modelo de equipo, exactamente los pares (sistema, versión) marcados.</summary>
        Public Function f_str_actualizarXcatalogo_equipoXSistema(ByVal p_intV_sistemaVersion As Integer(,), ByVal p_int_idCatalogoEquipo As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The column names follow the pair order, sistema first and then versión. That is the
            ' reverse of the version-first order in cat_reemplazo_catalogo_equipo, so each array
            ' must be built in the order its own method lists.
            Return f_str_guardarRelacion("id_catalogo.equipo", {p_int_idCatalogoEquipo}, {"id_sistema", "id_versionEquipo"}, f_lst_pares(p_intV_sistemaVersion), p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A subtype under a catalog type. Its id_tipoCatalogo is the value
    ''' cat_catalogo.f_str_alInsertar copies into an element inserted with a subtype but no type.
    ''' Changing this column affects later inserts, not elements already saved.
    ''' </summary>
    <Serializable()>
    Public Class cat_subtipoCatalogo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_tipoCatalogo As Integer
            Get
                Return f_int("id_tipoCatalogo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoCatalogo", value)
            End Set
        End Property
        Public Property a_str_subtipoCatalogo As String
            Get
                Return f_str("subtipoCatalogo")
            End Get
            Set(ByVal value As String)
                s_valor("subtipoCatalogo", value)
            End Set
        End Property
        Public Shared Function f_dttcat_subtipoCatalogos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_subtipoCatalogo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Links a catalog element to a tarifa element under a tarifa type. The columns
    ''' id_catalogo_elemento and id_catalogo_tarifa use underscores, not the dotted form of the
    ''' other catalog link columns.
    ''' </summary>
    <Serializable()>
    Public Class cat_tarifaCatalogo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_catalogo_elemento As Integer
            Get
                Return f_int("id_catalogo_elemento")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo_elemento", value)
            End Set
        End Property
        Public Property a_int_id_catalogo_tarifa As Integer
            Get
                Return f_int("id_catalogo_tarifa")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo_tarifa", value)
            End Set
        End Property
        Public Property a_int_id_tipotarifa As Integer
            Get
                Return f_int("id_tipotarifa")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipotarifa", value)
            End Set
        End Property
        Public Shared Function f_dttcat_tarifaCatalogos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_tarifaCatalogo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' One price band of a tarifa, from rangoInicio to rangoFin at precio. The bands of one tarifa
    ''' are separate rows that share id_tarifa, and all three values are Doubles.
    ''' </summary>
    <Serializable()>
    Public Class cat_tarifaRango
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dbl_precio As Double
            Get
                Return f_dbl("precio")
            End Get
            Set(ByVal value As Double)
                s_valor("precio", value)
            End Set
        End Property
        Public Property a_dbl_rangoFin As Double
            Get
                Return f_dbl("rangoFin")
            End Get
            Set(ByVal value As Double)
                s_valor("rangoFin", value)
            End Set
        End Property
        Public Property a_dbl_rangoInicio As Double
            Get
                Return f_dbl("rangoInicio")
            End Get
            Set(ByVal value As Double)
                s_valor("rangoInicio", value)
            End Set
        End Property
        Public Property a_int_id_tarifa As Integer
            Get
                Return f_int("id_tarifa")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tarifa", value)
            End Set
        End Property
        Public Shared Function f_dttcat_tarifaRangos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_tarifaRango", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A catalog type with its afectaInventario flag. Unlike the other classes here, its
    ''' one-argument constructor passes True to tabla as a second argument. The two-argument
    ''' constructor keeps the usual order, id first and then user.
    ''' </summary>
    <Serializable()>
    Public Class cat_tipoCatalogo
        Inherits tabla
        ''' <summary>El código la llama con el usuario de un registro nuevo o con el id de uno existente (ver tabla).</summary>
        Public Sub New(ByVal p_int_idUsuarioOId As Integer)
            MyBase.New(p_int_idUsuarioOId, True)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_bol_afectaInventario As Boolean
            Get
                Return f_bol("afectaInventario")
            End Get
            Set(ByVal value As Boolean)
                s_valor("afectaInventario", value)
            End Set
        End Property
        Public Shared Function f_dttcat_tipoCatalogos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_tipoCatalogo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Percentage for one catalog type within one price list.
    ''' cat_listaPrecio.f_dtt_tipoCatalogo_listaPrecios reads these rows for its list.
    ''' </summary>
    <Serializable()>
    Public Class cat_tipoCatalogo_listaPrecio
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dbl_porcentaje As Double
            Get
                Return f_dbl("porcentaje")
            End Get
            Set(ByVal value As Double)
                s_valor("porcentaje", value)
            End Set
        End Property
        Public Property a_int_id_listaPrecio As Integer
            Get
                Return f_int("id_listaPrecio")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_listaPrecio", value)
            End Set
        End Property
        Public Property a_int_id_tipoCatalogo As Integer
            Get
                Return f_int("id_tipoCatalogo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_tipoCatalogo", value)
            End Set
        End Property
        Public Shared Function f_dttcat_tipoCatalogo_listaPrecios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_tipoCatalogo_listaPrecio", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' A version of an equipment model, tied to it by id_catalogo.equipo. The subquery in
    ''' cat_versionEquipo_detalleTempario uses that column to find every version of a model.
    ''' </summary>
    <Serializable()>
    Public Class cat_versionEquipo
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_int_id_catalogo_equipo As Integer
            Get
                Return f_int("id_catalogo.equipo")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_catalogo.equipo", value)
            End Set
        End Property
        Public Property a_str_versionequipo As String
            Get
                Return f_str("versionequipo")
            End Get
            Set(ByVal value As String)
                s_valor("versionequipo", value)
            End Set
        End Property
        Public Shared Function f_dttcat_versionEquipos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_versionEquipo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Link between model versions and tempario details. Neither the model nor the tempario is a
    ''' column of this table, so its writer scopes the rows with a condition instead of a fixed
    ''' column.
    ''' </summary>
    <Serializable()>
    Public Class cat_versionEquipo_detalleTempario
        Inherits tabla
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttcat_versionEquipo_detalleTemparios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_versionEquipo_detalleTempario", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Deja activos, entre las versiones del modelo y los detalles del tempario, exactamente los pares (detalle, versión) marcados.</summary>
        Public Function f_str_actualizarXtemparioXversionEquipo(ByVal p_int_idCatalogoEquipo As Integer, ByVal p_int_idTempario As Integer, ByVal p_intV_detalleVersion As Integer(,), ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' The fixed column name is empty, and the scope comes from the condition in the last
            ' argument: rows whose version belongs to the model and whose detail belongs to the
            ' tempario. The two fixed values fill @p0 and @p1 in array order, so the model id must
            ' stay first. With model 8 and tempario 3, the condition picks versions of model 8 and
            ' details of tempario 3. Nothing is passed for the extra columns.
            Return f_str_guardarRelacion("", {p_int_idCatalogoEquipo, p_int_idTempario}, {"id_detalleTempario", "id_versionEquipo"}, f_lst_pares(p_intV_detalleVersion), p_str_eid, Nothing,
                "id_versionEquipo in (select id from cat_versionEquipo where [id_catalogo.equipo] = @p0) and id_detalleTempario in (select id from cat_detalleTempario where [id_catalogo.tempario] = @p1)")
        End Function
    End Class

    ''' <summary>
    ''' An activity element: a cat_catalogo with an estimated duration held as a Double, plus a
    ''' short list and a usage summary.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_actividad
        Inherits cat_catalogo
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dbl_duracionEstimada As Double
            Get
                Return f_dbl("duracionEstimada")
            End Get
            Set(ByVal value As Double)
                s_valor("duracionEstimada", value)
            End Set
        End Property
        Public Shared Function f_dttcat_catalogo_actividades(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            ' Reads by this class's own name, cat_catalogo_actividad, not cat_catalogo, even
            ' though many of its properties come from the parent.
            Return f_dtt_leer("cat_catalogo_actividad", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Las actividades activas de la empresa.</summary>
        Public Shared Function f_dttListacat_catalogo_actividades(ByVal p_str_eid As String) As DataTable
            ' Returns only id and the name, with the name renamed to [cat_catalogo.actividad] in
            ' the result, for active rows ordered by name. Code reading the name must use the
            ' alias, not the column catalogo.actividad.
            Return f_dttcat_catalogo_actividades("active = 1", "[catalogo.actividad]", "id, [catalogo.actividad] as [cat_catalogo.actividad]", p_str_eid)
        End Function

        ''' <summary>Resumen de la actividad: en cuántos temparios y documentos está.</summary>
        Public Shared Function f_dtt_resumenActividad(ByVal p_int_id As Integer, ByVal p_str_eid As String) As DataTable
            ' Each entry is a label and a count query separated by a vertical bar, and both
            ' queries use @p0 as the activity id. For example, "Temparios|..." labels the count of
            ' active tempario details that use this activity.
            Return f_dtt_resumen(p_int_id, "Temparios|select count(*) from cat_detalleTempario where active = 1 and id_catalogo = @p0", "Documentos|select count(*) from doc_itemDocumento where active = 1 and id_catalogo = @p0")
        End Function
    End Class

    ''' <summary>
    ''' An equipment model: warranty in months (as text) and in hours, a flag for an hour meter, and
    ''' its family. id_familia is the column f_dtt_resumenCatalogoXFamilia uses to count models and
    ''' equipment.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_equipo
        Inherits cat_catalogo
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_str_garantiameses As String
            Get
                Return f_str("garantiameses")
            End Get
            Set(ByVal value As String)
                s_valor("garantiameses", value)
            End Set
        End Property
        Public Property a_bol_manejaHorometro As Boolean
            Get
                Return f_bol("manejaHorometro")
            End Get
            Set(ByVal value As Boolean)
                s_valor("manejaHorometro", value)
            End Set
        End Property
        Public Property a_int_garantiaHoras As Integer
            Get
                Return f_int("garantiaHoras")
            End Get
            Set(ByVal value As Integer)
                s_valor("garantiaHoras", value)
            End Set
        End Property
        Public Property a_int_id_familia As Integer
            Get
                Return f_int("id_familia")
            End Get
            Set(ByVal value As Integer)
                s_valor("id_familia", value)
            End Set
        End Property
        Public Shared Function f_dttcat_catalogo_equipos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo_equipo", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
    End Class

    ''' <summary>
    ''' Other catalog elements, with a cost and a rental period. Their summary uses the same
    ''' RESUMEN_ELEMENTO entries as products and repuestos.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_otro
        Inherits cat_catalogo
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Property a_dbl_costo As Double
            Get
                Return f_dbl("costo")
            End Get
            Set(ByVal value As Double)
                s_valor("costo", value)
            End Set
        End Property
        Public Property a_int_periodoAlquiler As Integer
            Get
                Return f_int("periodoAlquiler")
            End Get
            Set(ByVal value As Integer)
                s_valor("periodoAlquiler", value)
            End Set
        End Property
        Public Shared Function f_dttcat_catalogo_otros(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo_otro", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Resumen del elemento: existencias, documentos y listas de precio.</summary>
        Public Shared Function f_dtt_resumenOtros(ByVal p_int_id As Integer, ByVal p_str_eid As String) As DataTable
            ' Passes RESUMEN_ELEMENTO unchanged, so this summary shows the same labels as
            ' f_dtt_resumenProductos.
            Return f_dtt_resumen(p_int_id, RESUMEN_ELEMENTO)
        End Function
    End Class

    ''' <summary>
    ''' A product element. It adds nothing to cat_catalogo except its own list name and the shared
    ''' summary.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_producto
        Inherits cat_catalogo
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        Public Shared Function f_dttcat_catalogo_productos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo_producto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Resumen del producto: existencias, documentos y listas de precio.</summary>
        Public Shared Function f_dtt_resumenProductos(ByVal p_int_id As Integer, ByVal p_str_eid As String) As DataTable
            Return f_dtt_resumen(p_int_id, RESUMEN_ELEMENTO)
        End Function
    End Class

    ''' <summary>
    ''' A repuesto element with a national flag and its dotted name column catalogo.repuesto.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_repuesto
        Inherits cat_catalogo
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' Constructor with no arguments; it passes 0 to tabla as the user id.
        ''' </summary>
        Public Sub New()
            MyBase.New(0)
        End Sub
        Public Property a_bol_esNacional As Boolean
            Get
                Return f_bol("esNacional")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esNacional", value)
            End Set
        End Property
        Public Property a_str_catalogo_repuesto As String
            Get
                Return f_str("catalogo.repuesto")
            End Get
            Set(ByVal value As String)
                s_valor("catalogo.repuesto", value)
            End Set
        End Property
        Public Shared Function f_dttcat_catalogo_repuestos(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo_repuesto", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Resumen del repuesto: existencias, documentos, listas de precio y "Supercedidos" (supercedidos / reemplazos / los que supercede).</summary>
        Public Shared Function f_dtt_resumenRepuesto(ByVal p_int_id As Integer, ByVal p_str_eid As String) As DataTable
            ' Appends one entry after the RESUMEN_ELEMENTO entries, so Supercedidos comes last.
            ' The query builds one text "(a / b / c)". a counts active replacements with this id
            ' in [id_catalogo.repuesto_1], b those with it in either column, and c those with it
            ' in [id_catalogo.repuesto]. With 2 rows in repuesto_1, 1 row in repuesto and none
            ' holding it in both, the result is "(2 / 3 / 1)". A row with the id in both columns
            ' counts once in b, so b can be less than a plus c.
            Return f_dtt_resumen(p_int_id, RESUMEN_ELEMENTO.Concat({"Supercedidos|select concat('(', (select count(*) from cat_reemplazo where active = 1 and [id_catalogo.repuesto_1] = @p0), ' / ', " &
                "(select count(*) from cat_reemplazo where active = 1 and ([id_catalogo.repuesto] = @p0 or [id_catalogo.repuesto_1] = @p0)), ' / ', (select count(*) from cat_reemplazo where active = 1 and [id_catalogo.repuesto] = @p0), ')')"}).ToArray)
        End Function
    End Class

    ''' <summary>
    ''' A tempario element. Most of its fields (durations, periods, stop hours, the warranty
    ''' percentage and the billing field) are read and written as text, while porcTropicalizacion is
    ''' a Double.
    ''' </summary>
    <Serializable()>
    Public Class cat_catalogo_tempario
        Inherits cat_catalogo
        Public Sub New(ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_idUsuario)
        End Sub
        Public Sub New(ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer)
            MyBase.New(p_int_id, p_int_idUsuario)
        End Sub
        ''' <summary>
        ''' duracionEstimada goes through f_str here but through f_dbl in cat_catalogo_actividad, so
        ''' each class reads the column with its own type.
        ''' </summary>
        Public Property a_str_duracionEstimada As String
            Get
                Return f_str("duracionEstimada")
            End Get
            Set(ByVal value As String)
                s_valor("duracionEstimada", value)
            End Set
        End Property
        Public Property a_bol_esCiclico As Boolean
            Get
                Return f_bol("esCiclico")
            End Get
            Set(ByVal value As Boolean)
                s_valor("esCiclico", value)
            End Set
        End Property
        Public Property a_str_detieneEquipos As String
            Get
                Return f_str("detieneEquipos")
            End Get
            Set(ByVal value As String)
                s_valor("detieneEquipos", value)
            End Set
        End Property
        Public Property a_str_horasDetencion As String
            Get
                Return f_str("horasDetencion")
            End Get
            Set(ByVal value As String)
                s_valor("horasDetencion", value)
            End Set
        End Property
        Public Property a_str_periodoHoras As String
            Get
                Return f_str("periodoHoras")
            End Get
            Set(ByVal value As String)
                s_valor("periodoHoras", value)
            End Set
        End Property
        Public Property a_str_facturaTodo As String
            Get
                Return f_str("facturaTodo")
            End Get
            Set(ByVal value As String)
                s_valor("facturaTodo", value)
            End Set
        End Property
        Public Property a_str_periodoDias As String
            Get
                Return f_str("periodoDias")
            End Get
            Set(ByVal value As String)
                s_valor("periodoDias", value)
            End Set
        End Property
        Public Property a_str_porcGarantia As String
            Get
                Return f_str("porcGarantia")
            End Get
            Set(ByVal value As String)
                s_valor("porcGarantia", value)
            End Set
        End Property
        Public Property a_dbl_porcTropicalizacion As Double
            Get
                Return f_dbl("porcTropicalizacion")
            End Get
            Set(ByVal value As Double)
                s_valor("porcTropicalizacion", value)
            End Set
        End Property
        Public Shared Function f_dttcat_catalogo_temparios(Optional ByVal p_str_filtro As String = "", Optional ByVal p_str_orden As String = "", Optional ByVal p_str_columnas As String = "", Optional ByVal p_str_eid As String = "") As DataTable
            Return f_dtt_leer("cat_catalogo_tempario", p_str_filtro, p_str_orden, p_str_columnas, p_str_eid)
        End Function
        ''' <summary>Resumen del tempario: sus detalles, los modelos que lo usan y los documentos.</summary>
        Public Shared Function f_dtt_resumenTempario(ByVal p_int_id As Integer, ByVal p_str_eid As String) As DataTable
            ' Three labelled counts, all on @p0: active details of this tempario, active model
            ' links in [cat_catalogo.equipo_catalogo.tempario], and active document items whose
            ' id_catalogo is this tempario.
            Return f_dtt_resumen(p_int_id, "Detalles|select count(*) from cat_detalleTempario where active = 1 and [id_catalogo.tempario] = @p0",
                "Modelos|select count(*) from [cat_catalogo.equipo_catalogo.tempario] where active = 1 and [id_catalogo.tempario] = @p0", "Documentos|select count(*) from doc_itemDocumento where active = 1 and id_catalogo = @p0")
        End Function
    End Class

End Namespace
