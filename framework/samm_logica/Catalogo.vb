Imports capadatos

Namespace samm_logica

    ''' <summary>Existencias de los elementos del catálogo por bodega (cat_catalogo_bodega) y unificación de elementos.</summary>
    Partial Public Class Catalogo

        ''' <summary>
        ''' Descuento de compra del elemento: el de la lista de compra del proveedor del documento (ter_tercero_listaprecio)
        ''' en la moneda del documento; "" si no hay.
        ''' </summary>
        Public Shared Function dtt_preciosCompraXCatalogoDTO(ByVal p_int_idDocumento As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_int_idMoneda As Integer) As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select c.porcDto from doc_documento d join ter_tercero_listaprecio t on t.id_tercero = d.id_tercero_proveedor and t.active = 1 " &
                "join cat_listaPrecio l on l.id = t.id_listaprecio and l.paraCompra = 1 and l.id_moneda = @p2 and l.active = 1 " &
                "join cat_catalogo_listaPrecio c on c.id_listaPrecio = l.id and c.id_catalogo = @p1 and c.active = 1 where d.id = @p0 limit 1", p_int_idDocumento, p_int_idCatalogo, p_int_idMoneda)
            Return If(l_dtt.Rows.Count = 0, "", Convert.ToString(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Existencias activas del elemento en cada bodega: id, id_bodega, existencia, reservado, disponible, costo.</summary>
        Public Shared Function f_dtt_cargarDatosCatalogos(ByVal p_int_idCatalogo As Integer, ByVal p_str_eid As String) As DataTable
            Return Idae.f_dtt_consultar("select id, id_bodega, existencia, reservado, disponible, costo from cat_catalogo_bodega " &
                                        "where id_catalogo = @p0 and active = 1 and (@p1 = '' or eid = @p1) order by id_bodega", p_int_idCatalogo, If(p_str_eid, ""))
        End Function

        ''' <summary>El precio de venta del elemento en cada lista de precio activa que lo tiene: listaprecio, precioVenta, porcDto.</summary>
        Public Shared Function f_dtt_listasDePrecioXCatalogo(ByVal p_int_idCatalogo As Integer, ByVal p_str_filtro As String, ByVal p_str_eid As String) As DataTable
            Return Idae.f_dtt_consultar("select l.listaPrecio as listaprecio, c.PrecioVenta as precioVenta, c.porcDto from cat_catalogo_listaPrecio c join cat_listaPrecio l on l.id = c.id_listaPrecio " &
                                        "where c.id_catalogo = @p0 and c.active = 1 and l.active = 1 and (@p1 = '' or c.eid = @p1) order by l.listaPrecio", p_int_idCatalogo, If(p_str_eid, ""))
        End Function

        ''' <summary>
        ''' Deja en la existencia destino las cantidades dadas (las sumas de origen y destino) y el costo promedio
        ''' ponderado de las dos; devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_actualizarExistencia(ByVal p_int_idDestino As Integer, ByVal p_int_idOrigen As Integer, ByVal p_dbl_existencia As Double, ByVal p_dbl_reservado As Double, ByVal p_dbl_disponible As Double, ByVal p_int_idUsuario As Integer) As String
            Return Idae.f_str_ejecutarComandoSQL("update cat_catalogo_bodega d join cat_catalogo_bodega o on o.id = @p1 " &
                "set d.costo = case when d.existencia + o.existencia > 0 then (d.costo * d.existencia + o.costo * o.existencia) / (d.existencia + o.existencia) else d.costo end, " &
                "d.existencia = @p2, d.reservado = @p3, d.disponible = @p4, d.id_usuario_modifico = @p5, d.fecha_modifico = now() where d.id = @p0",
                p_int_idDestino, p_int_idOrigen, p_dbl_existencia, p_dbl_reservado, p_dbl_disponible, p_int_idUsuario)
        End Function

        ''' <summary>Crea para el elemento destino la existencia de la bodega de la existencia origen, con sus cantidades; devuelve "" o el error.</summary>
        Public Shared Function f_str_insertarExistencia(ByVal p_int_idOrigen As Integer, ByVal p_int_idUsuario As Integer, ByVal p_int_idCatalogoDestino As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String) As String
            Dim l_obj_origen As New samm_datos.cat_catalogo_bodega(p_int_idOrigen, p_int_idUsuario)
            Dim l_obj As New samm_datos.cat_catalogo_bodega(p_int_idUsuario)
            l_obj.a_int_id_catalogo = p_int_idCatalogoDestino
            l_obj.a_int_id_bodega = l_obj_origen.a_int_id_bodega
            l_obj.a_dbl_existencia = l_obj_origen.a_dbl_existencia
            l_obj.a_dbl_reservado = l_obj_origen.a_dbl_reservado
            l_obj.a_dbl_disponible = l_obj_origen.a_dbl_disponible
            l_obj.a_dbl_enOrdenes = l_obj_origen.a_dbl_enOrdenes
            l_obj.a_dbl_costo = l_obj_origen.a_dbl_costo
            l_obj.a_dbl_existenciaMinima = l_obj_origen.a_dbl_existenciaMinima
            l_obj.a_dbl_existenciaMaxima = l_obj_origen.a_dbl_existenciaMaxima
            l_obj.a_str_localizacion = l_obj_origen.a_str_localizacion
            Return l_obj.f_strInsertar(p_str_licencia, p_str_eid)
        End Function

        ''' <summary>
        ''' Tropicaliza las líneas activas del tempario: su cantidad tropicalizada es la duración estimada de la actividad
        ''' aumentada en el porcentaje dado; devuelve "" o el error (porcentaje que no es número).
        ''' </summary>
        Public Shared Function f_str_tropicalizarPorPorcentaje(ByVal p_int_idTempario As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_porcentaje As String, ByVal p_str_eid As String) As String
            Dim l_dbl_porcentaje As Double
            If Not Double.TryParse(p_str_porcentaje, l_dbl_porcentaje) Then Return Resources.res_mensajes.valorNumerico
            Return Idae.f_str_ejecutarComandoSQL("update cat_detalleTempario d left join [cat_catalogo.actividad] a on a.id = d.id_catalogo " &
                "set d.cantidadTropicalizada = coalesce(a.duracionEstimada, 0) * (1 + @p1 / 100), d.id_usuario_modifico = @p2, d.fecha_modifico = now() " &
                "where d.[id_catalogo.tempario] = @p0 and d.active = 1 and (@p3 = '' or d.eid = @p3)", p_int_idTempario, l_dbl_porcentaje, p_int_idUsuario, If(p_str_eid, ""))
        End Function

        ''' <summary>
        ''' Tropicaliza las líneas activas del tempario con lo ejecutado: la cantidad promedio ejecutada de la actividad en los
        ''' ítems de documentos creados entre las dos fechas (las líneas sin historia quedan igual); devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_tropicalizarPorHistorico(ByVal p_int_idTempario As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eidItem As String, ByVal p_str_eidEstado As String, ByVal p_str_eid As String, ByVal p_dat_desde As Date, ByVal p_dat_hasta As Date) As String
            If p_dat_hasta < p_dat_desde Then Return Resources.res_mensajes.rangoFechasInvalido
            Return Idae.f_str_ejecutarComandoSQL("update cat_detalleTempario d join (select i.id_catalogo, avg(i.cantidadEjecutado) as promedio from doc_itemDocumento i " &
                "where i.active = 1 and i.cantidadEjecutado > 0 and i.fecha_creo >= @p1 and i.fecha_creo < @p2 and (@p4 = '' or i.eid = @p4) group by i.id_catalogo) h on h.id_catalogo = d.id_catalogo " &
                "set d.cantidadTropicalizada = h.promedio, d.id_usuario_modifico = @p3, d.fecha_modifico = now() " &
                "where d.[id_catalogo.tempario] = @p0 and d.active = 1 and (@p5 = '' or d.eid = @p5)", p_int_idTempario, p_dat_desde.Date, p_dat_hasta.Date.AddDays(1), p_int_idUsuario, If(p_str_eidItem, ""), If(p_str_eid, ""))
        End Function

        ''' <summary>Desactiva el registro origen de una unificación (p_str_tabla: la tabla con "_", como la clase de datos).</summary>
        Public Shared Sub s_eliminarOrigen(ByVal p_str_tabla As String, ByVal p_int_idOrigen As Integer, ByVal p_int_idUsuario As Integer)
            Dim l_str_tabla As String = samm_datos.tabla.f_str_nombreBD(p_str_tabla)
            Dim l_lst As New List(Of String) From {l_str_tabla}
            If l_str_tabla.Contains(".") Then l_lst.Insert(0, l_str_tabla.Split("."c)(0))
            For Each l_str As String In l_lst
                Idae.f_str_ejecutarComandoSQL("update [" & l_str.Replace("]", "") & "] set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p0", p_int_idOrigen, p_int_idUsuario)
            Next
        End Sub

        ''' <summary>Horas del tempario para la actividad (cat_detalleTempario.cantidadTropicalizada); 0 si no está.</summary>
        Public Shared Function f_dbl_tiempoTropicalizado(ByVal p_int_idActividad As Integer, ByVal p_str_eid As String) As Double
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select max(cantidadTropicalizada) from cat_detalleTempario where id_catalogo = @p0 and active = 1", p_int_idActividad)
            Return If(l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)), 0, CDbl(l_dtt.Rows(0)(0)))
        End Function
    End Class

End Namespace
