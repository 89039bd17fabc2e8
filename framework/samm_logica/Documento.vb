Imports capadatos

Namespace samm_logica

    ''' <summary>Tipos de documento (doc_tipoDocumento.id).</summary>
    Public Enum enu_tipoDocumento
        solicitudServicio = 1
        orden_trabajo = 2
        cotizacion = 3
        documento_alquiler = 4
        ordencompra = 5
        compra = 5
        entrada = 6
        salida = 7
        documentoAdjunto = 8
        requisicion = 9
        ' Nombres con que los llama el sitio móvil.
        SOLICITUD = 1
        T_COT = 4
        ENTRADA_SALIDA = 6
        T_REMIN = 9
        CUENTA_COBRAR = 10
        PROVEEDORES = 11
        PRODUCCION = 12
        FACTURACION = 13
        MANTENIMIENTO = 14
    End Enum

    ''' <summary>Subtipos de documento (doc_subtipoDocumento.id) que el código nombra.</summary>
    Public Enum enu_subTipoDocumento
        subtipoDocumento_solicitudOT = 1
    End Enum

    Partial Public Class Documento

        ''' <summary>
        ''' Sucursal del documento o, si no tiene, la del primer documento padre que la tenga: id_sucursal,
        ''' ter_sucursal_id_zona y ter_sucursal_sucursal (0 y "" si ninguno la tiene). Siempre una fila.
        ''' </summary>
        Public Shared Function f_dtt_datosDocPadre(ByVal p_int_idDocumento As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As DataTable
            Dim l_dtt As DataTable = Nothing
            Dim l_lst_vistos As New List(Of Integer)
            While p_int_idDocumento > 0 AndAlso Not l_lst_vistos.Contains(p_int_idDocumento)
                l_lst_vistos.Add(p_int_idDocumento)
                l_dtt = Idae.f_dtt_consultar("select d.id_documento, coalesce(s.id, 0) as id_sucursal, coalesce(s.id_zona, 0) as ter_sucursal_id_zona, coalesce(s.sucursal, '') as ter_sucursal_sucursal " &
                                             "from doc_documento d left join ter_sucursal s on s.id = d.id_sucursal where d.id = @p0", p_int_idDocumento)
                If l_dtt.Rows.Count = 0 OrElse CInt(l_dtt.Rows(0)("id_sucursal")) > 0 Then Exit While
                p_int_idDocumento = CInt(l_dtt.Rows(0)("id_documento"))
            End While
            If l_dtt Is Nothing OrElse l_dtt.Rows.Count = 0 OrElse CInt(l_dtt.Rows(0)("id_sucursal")) = 0 Then
                l_dtt = Idae.f_dtt_consultar("select 0 as id_documento, 0 as id_sucursal, 0 as ter_sucursal_id_zona, '' as ter_sucursal_sucursal")
            End If
            Return l_dtt
        End Function

        ''' <summary>Fecha límite de un documento: la fecha más el tiempo de respuesta (horas) de su prioridad.</summary>
        Public Shared Function f_dat_fechaLimite(ByVal p_int_idPrioridad As Integer, ByVal p_dat_fecha As Date, ByVal p_obj_equipo As samm_datos.equ_equipo) As Date
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select tiempoRespuesta from doc_prioridadDocumento where id = @p0", p_int_idPrioridad)
            If l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)) Then Return p_dat_fecha
            Return p_dat_fecha.AddHours(CDbl(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Estado con que nace un documento del subtipo: el primero (por orden) de su tipo de documento; 0 si no hay.</summary>
        Public Shared Function f_int_estadoInicial(ByVal p_enu_subtipo As enu_subTipoDocumento, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select e.id from doc_estadoTipoDocumento e join doc_subtipoDocumento s on s.id_tipoDocumento = e.id_tipoDocumento " &
                                                          "where s.id = @p0 and e.active = 1 and (@p1 = '' or e.eid = @p1) order by e.orden, e.id limit 1", CInt(p_enu_subtipo), If(p_str_eid, ""))
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>
        ''' Pone en el documento un ítem por cada elemento sugerido de la lista "(12,15)" (doc_pendienteDocumento: su
        ''' elemento y cantidad) y lo enlaza al sugerido (doc_pendienteDocumento_doc_itemDocumento).
        ''' </summary>
        Public Shared Function f_bol_agregarSugeridosADocumento(ByVal p_str_sugeridos As String, ByVal p_int_idDocumento As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As Boolean
            Dim l_bol As Boolean = True
            For Each l_mat As Match In Regex.Matches(If(p_str_sugeridos, ""), "\d+")
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select p.id_catalogo, p.cantidad, c.catalogo from doc_pendienteDocumento p left join cat_catalogo c on c.id = p.id_catalogo where p.id = @p0", CInt(l_mat.Value))
                If l_dtt.Rows.Count = 0 Then l_bol = False : Continue For
                Dim l_obj_item As New samm_datos.doc_itemDocumento(p_int_idUsuario)
                l_obj_item.a_int_id_documento = p_int_idDocumento
                l_obj_item.a_int_id_catalogo = CInt(l_dtt.Rows(0)("id_catalogo"))
                l_obj_item.a_dbl_cantidadPlaneado = CDbl(l_dtt.Rows(0)("cantidad"))
                l_obj_item.a_str_itemDocumento = Convert.ToString(l_dtt.Rows(0)("catalogo"))
                Dim l_str As String = l_obj_item.f_strInsertar(p_str_licencia, p_str_eid)
                If l_str = "" Then l_str = Idae.f_str_ejecutarComandoSQL("insert into doc_pendienteDocumento_doc_itemDocumento (id_pendienteDocumento, id_itemDocumento, eid, uid, id_usuario_creo, fecha_creo, active) " &
                                                                       "values (@p0, @p1, @p2, uuid(), @p3, now(), 1)", CInt(l_mat.Value), l_obj_item.a_int_id, p_str_eid, p_int_idUsuario)
                If l_str <> "" Then l_bol = False
            Next
            Return l_bol
        End Function

        ''' <summary>
        ''' Subtipos de documento del tipo p_int_tipoDestino a los que el flujo (doc_flujoDocumento) lleva desde el subtipo y
        ''' el estado del documento (un origen sin estado vale para todos). Columnas id, subtipodocumento.
        ''' </summary>
        Public Shared Function f_dtt_estadosDestinoEnFlujoDocumento(ByVal p_int_idSubtipo As Integer, ByVal p_int_idEstado As Integer, ByVal p_int_tipoDestino As Integer, ByVal p_str_eid As String) As DataTable
            Return Idae.f_dtt_consultar("select distinct s.id, s.subtipoDocumento as subtipodocumento from doc_flujoDocumento f join doc_subtipoDocumento s on s.id = f.id_subtipoDocumento_destino and s.active = 1 " &
                "where f.active = 1 and f.id_subtipoDocumento_origen = @p0 and (f.id_estadotipoDocumento_origen = 0 or f.id_estadotipoDocumento_origen = @p1) and s.id_tipoDocumento = @p2 order by s.subtipoDocumento",
                p_int_idSubtipo, p_int_idEstado, p_int_tipoDestino)
        End Function

        ''' <summary>Id del estado de código p_str_codigo del tipo de documento (o del tipo del subtipo) dado; 0 = de cualquier tipo. 0 si no hay.</summary>
        Public Shared Function f_int_estadoDocumento(ByVal p_str_codigo As String, ByVal p_int_tipo As Integer, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from doc_estadoTipoDocumento where active = 1 and estadoTipoDocumento_codigo = @p0 and (@p1 = 0 or id_tipoDocumento = @p1 " &
                "or id_tipoDocumento = (select id_tipoDocumento from doc_subtipoDocumento where id = @p1)) order by (id_tipoDocumento = @p1) desc, id limit 1", If(p_str_codigo, ""), p_int_tipo)
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Se puede cancelar el documento si no tiene documentos hijos activos que no estén cancelados.</summary>
        Public Shared Function f_bln_puedeCancelar(ByVal p_obj_documento As samm_datos.doc_documento) As Boolean
            Return Idae.f_dtt_consultar("select d.id from doc_documento d left join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento " &
                "where d.id_documento = @p0 and d.active = 1 and coalesce(e.estadoTipoDocumento_codigo, '') <> 'CAN'", p_obj_documento.a_int_id).Rows.Count = 0
        End Function

        ''' <summary>El estado del documento deja editarlo (doc_estadoTipoDocumento.editaDocumento); un documento sin estado se edita.</summary>
        Public Shared Function f_bln_puedeEditar(ByVal p_obj_documento As samm_datos.doc_documento) As Boolean
            Return f_bln_puedeEditar(p_obj_documento.a_int_id)
        End Function

        Public Shared Function f_bln_puedeEditar(ByVal p_int_idDocumento As Integer) As Boolean
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select e.editaDocumento from doc_documento d left join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento where d.id = @p0", p_int_idDocumento)
            Return l_dtt.Rows.Count > 0 AndAlso (IsDBNull(l_dtt.Rows(0)(0)) OrElse CBool(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Versión siguiente de la cotización: la mayor de las del mismo prefijo y número, más uno.</summary>
        Public Shared Function f_int_versionCotizacion(ByVal p_obj_documento As samm_datos.doc_documento, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select coalesce(max(c.version), 0) + 1 from doc_documento d join [doc_documento.cotizacion] c on c.id = d.id where d.prefijo = @p0 and d.documento_numero = @p1",
                                                          If(p_obj_documento.a_str_prefijo, ""), p_obj_documento.a_int_documento_numero)
            Return CInt(l_dtt.Rows(0)(0))
        End Function

        ''' <summary>Ids (separados por coma) de los subtipos activos del tipo de documento; "0" si no hay.</summary>
        Public Shared Function f_str_subtiposValidos(ByVal p_int_tipoDocumento As Integer) As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from doc_subtipoDocumento where active = 1 and id_tipoDocumento = @p0", p_int_tipoDocumento)
            Return If(l_dtt.Rows.Count = 0, "0", String.Join(",", l_dtt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))))
        End Function

        ''' <summary>
        ''' Guarda la línea (la inserta si es nueva) con sus totales planeados: subtotal = cantidad por valor, descuento e IVA por
        ''' sus porcentajes. Una línea de catálogo sin cantidad no se guarda. "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarItemDocumento(ByVal p_obj_item As samm_datos.doc_itemDocumento, ByVal p_bol_planeado As Boolean, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer, ByVal p_bol_totalizar As Boolean, ByVal p_int_idBodega As Integer, ByVal p_str_otro As String) As String
            If p_obj_item.a_int_id_catalogo > 0 AndAlso p_obj_item.a_dbl_cantidadPlaneado <= 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "cantidadObligatoria")
            Dim l_str As String = If(p_obj_item.a_int_id = 0, p_obj_item.f_strInsertar(p_str_licencia, f_str_eid(p_str_eid)), p_obj_item.f_strActualizar())
            If l_str <> "" Then Return l_str
            Return Idae.f_str_ejecutarComandoSQL("update doc_itemDocumento set " & m_str_totalesLinea & " where id = @p0", p_obj_item.a_int_id)
        End Function

        Private Const m_str_totalesLinea As String = "SUBTOTALplaneado = cantidadPlaneado * valorUnitarioPlaneado, dtoplaneado = cantidadPlaneado * valorUnitarioPlaneado * porcdto / 100, " &
            "IVAplaneado = cantidadPlaneado * valorUnitarioPlaneado * (1 - porcdto / 100) * porciva / 100, totalPlaneado = cantidadPlaneado * valorUnitarioPlaneado * (1 - porcdto / 100) * (1 + porciva / 100)"

        Private Shared Function f_str_eid(ByVal p_str_eid As String) As String
            Return If(String.IsNullOrEmpty(p_str_eid), Aplicacion.f_str_EmpresaPorDefecto(), p_str_eid)
        End Function

        ''' <summary>Vuelve a calcular los totales de cada línea activa del documento. "" o el error.</summary>
        Public Shared Function f_str_guardarDetalleDocumento(ByVal p_obj_tx As Object, ByVal p_int_idDocumento As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer, ByVal p_enu_tipo As enu_tipoDocumento) As String
            Return Idae.f_str_ejecutarComandoSQL("update doc_itemDocumento set " & m_str_totalesLinea & " where id_documento = @p0 and active = 1", p_int_idDocumento)
        End Function

        ''' <summary>Lleva al documento la suma de sus líneas activas: planeado (subtotal, IVA, total planeados) o ejecutado (total).</summary>
        Public Shared Function f_str_totalizarDocumento(ByVal p_int_idDocumento As Integer, ByVal p_bol_planeado As Boolean, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            If p_bol_planeado Then
                Return Idae.f_str_ejecutarComandoSQL("update doc_documento d set subtotalPlaneado = (select coalesce(sum(SUBTOTALplaneado - dtoplaneado), 0) from doc_itemDocumento where id_documento = d.id and active = 1), " &
                    "ivaPlaneado = (select coalesce(sum(IVAplaneado), 0) from doc_itemDocumento where id_documento = d.id and active = 1), " &
                    "totalPlaneado = (select coalesce(sum(totalPlaneado), 0) from doc_itemDocumento where id_documento = d.id and active = 1) where d.id = @p0", p_int_idDocumento)
            End If
            Return Idae.f_str_ejecutarComandoSQL("update doc_documento d set total = (select coalesce(sum(totalEjecutado), 0) from doc_itemDocumento where id_documento = d.id and active = 1) where d.id = @p0", p_int_idDocumento)
        End Function

        ''' <summary>Desactiva la línea y las que cuelgan de ella; luego vuelve a totalizar el documento.</summary>
        Public Shared Function f_str_eliminarItemDocumento(ByVal p_obj_item As samm_datos.doc_itemDocumento, ByVal p_int_idUsuario As Integer) As String
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update doc_itemDocumento set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p0 or id_itemDocumento_superior = @p0", p_obj_item.a_int_id, p_int_idUsuario)
            If l_str = "" Then l_str = f_str_totalizarDocumento(p_obj_item.a_int_id_documento, True, "", p_int_idUsuario)
            Return l_str
        End Function

        ''' <summary>
        ''' Agrega el tempario como línea y, debajo de ella, una línea por cada elemento de su detalle (cat_detalleTempario) con su
        ''' cantidad. La línea del tempario lleva su precio de venta o, sin él, la suma de su detalle.
        ''' </summary>
        Public Function f_str_agregarItemsTempario(ByVal p_int_idTempario As Integer, ByVal p_int_idDocumento As Integer, ByVal p_int_idSuperior As Integer, ByVal p_int_tipoCatalogo As Integer, ByVal p_dbl_valorTempario As Double, ByVal p_dbl_precioVenta As Double, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_obj_cat As New samm_datos.cat_catalogo(p_int_idTempario, p_int_idUsuario)
            Dim l_obj_padre As New samm_datos.doc_itemDocumento(p_int_idUsuario)
            l_obj_padre.a_int_id_documento = p_int_idDocumento
            l_obj_padre.a_int_id_catalogo = p_int_idTempario
            l_obj_padre.a_str_itemDocumento = l_obj_cat.a_str_catalogo
            l_obj_padre.a_int_id_itemDocumento_superior = p_int_idSuperior
            l_obj_padre.a_dbl_cantidadPlaneado = 1
            l_obj_padre.a_dbl_valorUnitarioPlaneado = If(p_dbl_precioVenta > 0, p_dbl_precioVenta, p_dbl_valorTempario)
            Dim l_str As String = f_str_guardarItemDocumento(l_obj_padre, True, p_str_licencia, p_str_eid, p_int_idUsuario, True, 0, "")
            If l_str <> "" Then Return l_str
            For Each l_row As DataRow In Idae.f_dtt_consultar("select t.id_catalogo, t.cantidadTropicalizada as cantidad, c.catalogo from cat_detalleTempario t join cat_catalogo c on c.id = t.id_catalogo where t.[id_catalogo.tempario] = @p0 and t.active = 1", p_int_idTempario).Rows
                Dim l_obj_item As New samm_datos.doc_itemDocumento(p_int_idUsuario)
                l_obj_item.a_int_id_documento = p_int_idDocumento
                l_obj_item.a_int_id_catalogo = CInt(l_row("id_catalogo"))
                l_obj_item.a_str_itemDocumento = Convert.ToString(l_row("catalogo"))
                l_obj_item.a_int_id_itemDocumento_superior = l_obj_padre.a_int_id
                l_obj_item.a_dbl_cantidadPlaneado = If(IsDBNull(l_row("cantidad")) OrElse CDbl(l_row("cantidad")) <= 0, 1, CDbl(l_row("cantidad")))
                l_str = l_obj_item.f_strInsertar(p_str_licencia, f_str_eid(p_str_eid))
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function

        ''' <summary>Copia al documento nuevo las líneas de catálogo activas de su documento padre (id_documento). "" o el error.</summary>
        Public Shared Function f_str_cambiarEstadoDocumentoyReplicarItems(ByVal p_obj_documento As samm_datos.doc_documento, ByVal p_str_eidItem As String, ByVal p_str_eidFlujo As String, ByVal p_str_eidConfig As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer) As String
            If p_obj_documento.a_int_id = 0 OrElse p_obj_documento.a_int_id_documento = 0 Then Return ""
            Return Idae.f_str_ejecutarComandoSQL("insert into doc_itemDocumento (id_documento, id_catalogo, itemDocumento, cantidadPlaneado, valorUnitarioPlaneado, porcdto, porciva, id_bodega, eid, uid, id_usuario_creo, fecha_creo, active) " &
                "select @p0, id_catalogo, itemDocumento, cantidadPlaneado, valorUnitarioPlaneado, porcdto, porciva, id_bodega, eid, uuid(), @p2, now(), 1 from doc_itemDocumento where id_documento = @p1 and active = 1 and id_catalogo > 0",
                p_obj_documento.a_int_id, p_obj_documento.a_int_id_documento, p_int_idUsuario)
        End Function
    End Class

End Namespace
