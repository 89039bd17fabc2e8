Imports capadatos

Namespace samm_logica

    ''' <summary>Tipos de documento (doc_tipoDocumento.id).</summary>
    Public Enum enu_tipoDocumento
        solicitudServicio = 1
        orden_trabajo = 2
        cotizacion = 3
        documento_alquiler = 4
        alquiler = 4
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
        ot = 2
        ots = 2
        ' Los nombres con que los formularios de documentos nombran los tipos.
        Servicio = 1
        gen_solicitud = 1
        gen_ot = 2
        gen_cotizacion = 3
        gen_entregavehiculos = 10
        gen_reportes = 11
        gen_compromiso = 12
        gen_nota = 13
        gen_fse = 14
    End Enum

    ''' <summary>Los tipos de documento con que los formularios de órdenes filtran subtipos y estados.</summary>
    Public Enum enu_documentoTipo
        solicitud = 1
        ot = 2
        cotizacion = 3
    End Enum

    ''' <summary>
    ''' Resultado de buscar el flujo (doc_flujoDocumento) del documento de origen al subtipo nuevo: Ninguno y
    ''' noExiste (el mismo valor) dicen que el flujo no lo permite; todos, que se crea y se copian los ítems del origen.
    ''' </summary>
    Public Enum enu_replicarItems
        Ninguno = 0
        noExiste = 0
        todos = 1
    End Enum

    ''' <summary>Formas de cobro de un subtipo de documento (doc_subtipoDocumento.tipoCobro).</summary>
    Public Enum enu_tipoCobro
        contado = 0
        credito = 1
    End Enum

    ''' <summary>Procedimientos que arman el nombre de un documento.</summary>
    Public Enum enu_cmm_procedimiento
        Documentocmm
    End Enum

    ''' <summary>Campos de la solicitud que el parámetro CamposSolicitud (lista de códigos) muestra; 12 es el horómetro.</summary>
    Public Enum enu_camposSOLN
        zona = 1
        medio = 2
        usuarioRegistra = 3
        fechasugerida = 4
        documento_codigo = 5
        contacto = 6
        cargo = 7
        direccion = 8
        telefono = 9
        fax = 10
        email = 11
        horometro = 12
        departamento = 13
        proveedor = 14
    End Enum


    ''' <summary>Subtipos de documento (doc_subtipoDocumento.id) que el código nombra, con los ids de la semilla: la orden
    ''' correctiva (prefijo OT) y la remisión de salida del alquiler (RS, db/02_datos_alq.sql).</summary>
    Public Enum enu_subTipoDocumento
        subtipoDocumento_solicitudOT = 2
        RS = 7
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

        ''' <summary>El subtipo pide atributos obligatorios (doc_subtipoDocumento_atributo) que el formulario no captura: no se guarda.</summary>
        Public Shared Function f_bol_documentoConAtributosObligatorios(ByVal p_int_idSubtipo As Integer, ByVal p_str_eid As String) As Boolean
            Return Idae.f_dtt_consultar("select id from doc_subtipoDocumento_atributo where id_subtipoDocumento = @p0 and obligatorio = 1 and active = 1", p_int_idSubtipo).Rows.Count > 0
        End Function

        ''' <summary>
        ''' El flujo del documento de origen (su subtipo y estado) al subtipo nuevo: sin origen se crea sin copiar; con
        ''' origen debe haber una fila activa de doc_flujoDocumento de ese subtipo y estado (o estado 0) a ese destino.
        ''' </summary>
        Public Shared Function f_int_validaReplicarItemsEnFlujoDocumento(ByVal p_int_idSubtipoOrigen As Integer, ByVal p_int_idEstadoOrigen As Integer, ByVal p_int_idSubtipoDestino As Integer, ByVal p_str_eid As String) As enu_replicarItems
            If p_int_idSubtipoOrigen <= 0 Then Return enu_replicarItems.todos
            Return If(Idae.f_dtt_consultar("select id from doc_flujoDocumento where id_subtipoDocumento_origen = @p0 and id_estadotipoDocumento_origen in (0, @p1) and id_subtipoDocumento_destino = @p2 and active = 1",
                                           p_int_idSubtipoOrigen, p_int_idEstadoOrigen, p_int_idSubtipoDestino).Rows.Count > 0, enu_replicarItems.todos, enu_replicarItems.noExiste)
        End Function

        ''' <summary>
        ''' Número del documento nuevo por su prefijo (el de su subtipo si no trae): el siguiente al mayor de los documentos de
        ''' la empresa con ese prefijo, y no menos que el consecutivo de su subtipo. Lo deja en documento_numero, arma el nombre y pone el tipo del subtipo.
        ''' </summary>
        Public Shared Function f_str_numerarDocumento(ByVal p_int_idDocumento As Integer, ByRef p_int_numero As Integer, ByVal p_str_eid As String) As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select x.prefijo, x.consecutivo, (select coalesce(max(o.documento_numero), 0) from doc_documento o where o.prefijo = x.prefijo and o.eid = x.eid and o.id <> x.id and o.active = 1) as ultimo " &
                "from (select d.id, d.eid, coalesce(nullif(d.prefijo, ''), s.prefijo, '') as prefijo, coalesce(s.consecutivo, 0) as consecutivo " &
                "from doc_documento d left join doc_subtipoDocumento s on s.id = d.id_subtipoDocumento where d.id = @p0) x", p_int_idDocumento)
            If l_dtt.Rows.Count = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "errorGuardar")
            p_int_numero = Math.Max(CInt(l_dtt.Rows(0)("ultimo")) + 1, CInt(l_dtt.Rows(0)("consecutivo")))
            Return Idae.f_str_ejecutarComandoSQL("update doc_documento set prefijo = @p2, documento_numero = @p1, documento = coalesce(nullif(documento, ''), concat(@p2, '-', @p1)), " &
                "id_tipodocumento = coalesce((select s.id_tipoDocumento from doc_subtipoDocumento s where s.id = id_subtipoDocumento), id_tipodocumento) where id = @p0", p_int_idDocumento, p_int_numero, CStr(l_dtt.Rows(0)("prefijo")))
        End Function

        ''' <summary>
        ''' Lo que todo documento recibe al insertarse (doc_documento.f_strInsertar, venga del camino que venga): su número si no
        ''' trae uno, el estado inicial de su subtipo si no trae estado, y la primera fila de su historia. "" o el error.
        ''' </summary>
        Public Shared Function f_str_alCrearDocumento(ByVal p_obj_documento As samm_datos.doc_documento, ByVal p_int_idUsuario As Integer) As String
            Dim l_str As String = ""
            If p_obj_documento.a_int_documento_numero = 0 Then l_str = f_str_numerarDocumento(p_obj_documento.a_int_id, 0, p_obj_documento.f_str_getEid)
            Dim l_int_estado As Integer = p_obj_documento.a_int_id_estadoTipoDocumento
            If l_int_estado = 0 Then l_int_estado = f_int_estadoInicial(CType(p_obj_documento.a_int_id_subtipoDocumento, enu_subTipoDocumento), "")
            If l_str <> "" OrElse l_int_estado = 0 Then Return l_str
            Return New Documento().f_str_cambiarEstadoDocumento(p_obj_documento, l_int_estado, p_obj_documento.f_str_getEid, "", p_int_idUsuario, "", "", "", Nothing, False)
        End Function

        ''' <summary>
        ''' Las solicitudes de servicio activas hasta la fecha de los parámetros de la solicitud impresa ("Fecha: dd/MM/yyyy" y
        ''' otros separados por tabulador, Session("rep_solEstado")): número, fecha, cliente, solicitante y estado.
        ''' </summary>
        Public Shared Function f_dtt_solicitudesAFecha(ByVal p_str_parametros As String) As DataTable
            Dim l_dat As Date
            Date.TryParseExact(Regex.Match(If(p_str_parametros, ""), "Fecha:\s*(\S+)").Groups(1).Value, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, l_dat)
            Return Idae.f_dtt_consultar("select concat(prefijo, '-', documento_numero) as numero, fecha_fh as fecha, ter_tercero_cliente_tercero as cliente, solicitante, " &
                "doc_estadoTipoDocumento_estadoTipoDocumento as estado from view_doc_documento_solicitud where active = 1 and fecha_fh < @p0 order by fecha_fh, id", l_dat.AddDays(1))
        End Function

        ''' <summary>Copia al documento nuevo los ítems activos del documento de origen (los hijos quedan bajo su padre copiado).</summary>
        Public Shared Function f_str_copiarItems(ByVal p_int_idOrigen As Integer, ByVal p_int_idDestino As Integer, ByVal p_int_idUsuario As Integer) As String
            Dim l_dic As New Dictionary(Of Integer, Integer)
            For Each l_row As DataRow In Idae.f_dtt_consultar("select id from doc_itemDocumento where id_documento = @p0 and active = 1 order by id_itemDocumento_superior, id", p_int_idOrigen).Rows
                Dim l_obj As New samm_datos.doc_itemDocumento(CInt(l_row("id")), p_int_idUsuario)
                l_obj.a_int_id_documento = p_int_idDestino
                If l_dic.ContainsKey(l_obj.a_int_id_itemDocumento_superior) Then l_obj.a_int_id_itemDocumento_superior = l_dic(l_obj.a_int_id_itemDocumento_superior)
                l_obj.a_int_id = 0
                Dim l_str As String = l_obj.f_strInsertar("", Convert.ToString(Idae.f_dtt_consultar("select eid from doc_documento where id = @p0", p_int_idDestino).Rows(0)(0)))
                If l_str <> "" Then Return l_str
                l_dic(CInt(l_row("id"))) = l_obj.a_int_id
            Next
            Return ""
        End Function

        ''' <summary>El nombre del documento: prefijo-número, con el cliente y el equipo si los tiene.</summary>
        Public Shared Function f_str_CMM(ByVal p_int_idDocumento As Integer, ByVal p_str_procedimiento As String) As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select concat_ws(' - ', nullif(concat(coalesce(d.prefijo, ''), '-', d.documento_numero), '-0'), nullif(t.tercero, ''), nullif(e.equipo, '')) " &
                "from doc_documento d left join ter_tercero t on t.id = d.id_tercero_cliente left join equ_equipo e on e.id = d.id_equipo where d.id = @p0", p_int_idDocumento)
            Return If(l_dtt.Rows.Count = 0, "", Convert.ToString(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Los datos del usuario (nombre, seg_cargo_cargo, email) como solicitante de un documento nuevo cuyo subtipo lo pide (cargarSolicitante).</summary>
        Public Shared Function f_str_cargarSolicitante(ByVal p_int_idDocumento As Integer, ByVal p_int_idSubtipo As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As DataTable
            If p_int_idDocumento > 0 OrElse Idae.f_dtt_consultar("select id from doc_subtipoDocumento where id = @p0 and cargarSolicitante = 1", p_int_idSubtipo).Rows.Count = 0 Then Return Nothing
            Return Idae.f_dtt_consultar("select coalesce(u.nombre, '') as nombre, coalesce(c.cargo, '') as seg_cargo_cargo, coalesce(u.email, '') as email from seg_usuario u left join seg_cargo c on c.id = u.id_cargo where u.id = @p0", p_int_idUsuario)
        End Function

        ''' <summary>Ya hay documentos del subtipo (su prefijo no se cambia).</summary>
        Public Shared Function f_bln_existeDocumentoXsubtipoDoc(ByVal p_int_idSubtipo As Integer, ByVal p_str_eid As String) As Boolean
            Return Idae.f_dtt_consultar("select id from doc_documento where id_subtipoDocumento = @p0 and active = 1 limit 1", p_int_idSubtipo).Rows.Count > 0
        End Function

        ''' <summary>El consecutivo del subtipo no repite números: debe ser mayor que el último documento de la empresa con su prefijo.</summary>
        Public Shared Function f_bol_consecutivoValido(ByVal p_obj_subtipo As samm_datos.doc_subtipoDocumento, ByVal p_str_eid As String) As Boolean
            If p_obj_subtipo.a_int_consecutivo <= 0 Then Return True
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select coalesce(max(documento_numero), 0) from doc_documento where prefijo = @p0 and eid = @p1 and active = 1", If(p_obj_subtipo.a_str_prefijo, ""), If(p_str_eid, ""))
            Return p_obj_subtipo.a_int_consecutivo > CInt(l_dtt.Rows(0)(0))
        End Function

        ''' <summary>Un estado nuevo en la posición de su orden: los del mismo tipo desde ese orden bajan uno.</summary>
        Public Shared Function f_str_establecerOrdenIns(ByVal p_obj_estado As samm_datos.doc_estadoTipoDocumento, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            Return Idae.f_str_ejecutarComandoSQL("update doc_estadoTipoDocumento set orden = orden + 1 where id_tipoDocumento = @p0 and orden >= @p1 and id <> @p2 and active = 1",
                                                 p_obj_estado.a_int_id_tipoDocumento, p_obj_estado.a_int_orden, p_obj_estado.a_int_id)
        End Function

        ''' <summary>Un estado que pasa del orden anterior al nuevo: los que quedan entre los dos se corren un puesto.</summary>
        Public Shared Function f_str_establecerOrdenUpd(ByVal p_obj_estado As samm_datos.doc_estadoTipoDocumento, ByVal p_int_ordenAnterior As Integer, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            If p_obj_estado.a_int_orden = p_int_ordenAnterior Then Return ""
            Dim l_int_paso As Integer = If(p_obj_estado.a_int_orden < p_int_ordenAnterior, 1, -1)
            Return Idae.f_str_ejecutarComandoSQL("update doc_estadoTipoDocumento set orden = orden + @p3 where id_tipoDocumento = @p0 and id <> @p1 and active = 1 and orden between least(@p2, @p4) and greatest(@p2, @p4)",
                                                 p_obj_estado.a_int_id_tipoDocumento, p_obj_estado.a_int_id, p_obj_estado.a_int_orden, l_int_paso, p_int_ordenAnterior - l_int_paso)
        End Function

        ''' <summary>
        ''' Un estado nuevo toma las reglas de flujo del estado que le precede en su tipo (p_str_modo "CUR": las que salen
        ''' de él), para que los documentos en el estado nuevo sigan los mismos caminos.
        ''' </summary>
        Public Shared Sub s_copiarReglasDeFlujoDocumento(ByVal p_obj_estado As samm_datos.doc_estadoTipoDocumento, ByVal p_str_modo As String, ByVal p_int_idUsuario As Integer)
            Idae.f_str_ejecutarComandoSQL("insert into doc_flujoDocumento (id_subtipoDocumento_origen, id_estadotipoDocumento_origen, id_subtipoDocumento_destino, flujoDocumento_codigo, eid, uid, id_usuario_creo, fecha_creo, active) " &
                "select f.id_subtipoDocumento_origen, @p0, f.id_subtipoDocumento_destino, f.flujoDocumento_codigo, f.eid, uuid(), @p1, now(), 1 from doc_flujoDocumento f " &
                "where f.active = 1 and f.id_estadotipoDocumento_origen = (select a.id from doc_estadoTipoDocumento a where a.id_tipoDocumento = @p2 and a.orden < @p3 and a.active = 1 order by a.orden desc limit 1)",
                p_obj_estado.a_int_id, p_int_idUsuario, p_obj_estado.a_int_id_tipoDocumento, p_obj_estado.a_int_orden)
        End Sub

        ''' <summary>Estado con que nace un documento del subtipo: el primero (por orden) de su tipo de documento; 0 si no hay.</summary>
        Public Shared Function f_int_estadoInicial(ByVal p_enu_subtipo As enu_subTipoDocumento, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select e.id from doc_estadoTipoDocumento e join doc_subtipoDocumento s on s.id_tipoDocumento = e.id_tipoDocumento " &
                                                          "where s.id = @p0 and e.active = 1 and (@p1 = '' or e.eid = @p1) order by e.orden, e.id limit 1", CInt(p_enu_subtipo), If(p_str_eid, ""))
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>
        ''' Pone en el documento un ítem por cada elemento sugerido de la lista "(12,15)" (doc_pendienteDocumento: su
        ''' elemento y cantidad) y lo enlaza al sugerido (doc_pendienteDocumento_doc_itemDocumento); el sugerido, ya en un
        ''' documento, deja de estar pendiente (active = 0) y sale de las listas de sugeridos. Toma sólo los que siguen pendientes y,
        ''' si el documento es hijo de uno de sus orígenes (id_documento), sólo los de ese origen.
        ''' </summary>
        Public Shared Function f_bol_agregarSugeridosADocumento(ByVal p_str_sugeridos As String, ByVal p_int_idDocumento As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As Boolean
            Dim l_bol As Boolean = True
            Dim l_lst As New List(Of DataRow)
            For Each l_mat As Match In Regex.Matches(If(p_str_sugeridos, ""), "\d+")
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select p.id, p.id_documento, p.id_catalogo, p.cantidad, c.catalogo from doc_pendienteDocumento p left join cat_catalogo c on c.id = p.id_catalogo where p.id = @p0 and p.active = 1", CInt(l_mat.Value))
                If l_dtt.Rows.Count = 0 Then l_bol = False Else l_lst.Add(l_dtt.Rows(0))
            Next
            Dim l_int_origen As Integer = CInt(Idae.f_dtt_consultar("select coalesce((select id_documento from doc_documento where id = @p0), 0)", p_int_idDocumento).Rows(0)(0))
            If l_lst.Any(Function(r) CInt(r("id_documento")) = l_int_origen) Then l_lst = l_lst.Where(Function(r) CInt(r("id_documento")) = l_int_origen).ToList
            For Each l_row As DataRow In l_lst
                Dim l_obj_item As New samm_datos.doc_itemDocumento(p_int_idUsuario)
                l_obj_item.a_int_id_documento = p_int_idDocumento
                l_obj_item.a_int_id_catalogo = CInt(l_row("id_catalogo"))
                l_obj_item.a_dbl_cantidadPlaneado = CDbl(l_row("cantidad"))
                l_obj_item.a_str_itemDocumento = Convert.ToString(l_row("catalogo"))
                Dim l_str As String = l_obj_item.f_strInsertar(p_str_licencia, p_str_eid)
                If l_str = "" Then l_str = Idae.f_str_ejecutarComandoSQL("insert into doc_pendienteDocumento_doc_itemDocumento (id_pendienteDocumento, id_itemDocumento, eid, uid, id_usuario_creo, fecha_creo, active) " &
                                                                       "values (@p0, @p1, @p2, uuid(), @p3, now(), 1)", CInt(l_row("id")), l_obj_item.a_int_id, p_str_eid, p_int_idUsuario)
                If l_str = "" Then l_str = Idae.f_str_ejecutarComandoSQL("update doc_pendienteDocumento set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p0", CInt(l_row("id")), p_int_idUsuario)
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

        ''' <summary>El documento puede pasar del estado actual al nuevo: el nuevo existe, es otro y no va antes en el orden de su tipo.</summary>
        Public Shared Function f_bln_estadoValido(ByVal p_int_idDocumento As Integer, ByVal p_int_idEstadoActual As Integer, ByVal p_int_idEstadoNuevo As Integer, ByVal p_str_eid As String) As Boolean
            If p_int_idEstadoNuevo <= 0 OrElse p_int_idEstadoNuevo = p_int_idEstadoActual Then Return False
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select coalesce((select orden from doc_estadoTipoDocumento where id = @p0), 0) as actual, coalesce((select orden from doc_estadoTipoDocumento where id = @p1), 0) as nuevo", p_int_idEstadoActual, p_int_idEstadoNuevo)
            Return CInt(l_dtt.Rows(0)("nuevo")) >= CInt(l_dtt.Rows(0)("actual"))
        End Function

        ''' <summary>Id del estado de código p_str_codigo del tipo de documento (o del tipo del subtipo) dado; 0: los de los gastos. 0 si no hay.</summary>
        Public Shared Function f_int_estadoDocumento(ByVal p_str_codigo As String, ByVal p_int_tipo As Integer, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from doc_estadoTipoDocumento where active = 1 and estadoTipoDocumento_codigo = @p0 and (id_tipoDocumento = @p1 " &
                "or (@p1 > 0 and id_tipoDocumento = (select id_tipoDocumento from doc_subtipoDocumento where id = @p1))) order by (id_tipoDocumento = @p1) desc, id limit 1", If(p_str_codigo, ""), p_int_tipo)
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
        ''' Guarda el ítem del documento (nuevo si su id es 0; bajo p_int_idPadre si se da) con sus totales planeados: subtotal =
        ''' cantidad por valor, descuento e IVA por sus porcentajes. Un ítem de catálogo sin cantidad no se guarda. Devuelve su id, o el error.
        ''' </summary>
        Public Shared Function f_str_guardarItemDocumento(ByVal p_obj_item As samm_datos.doc_itemDocumento, ByVal p_bol_nuevo As Boolean, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer,
                                                          ByVal p_bol_validar As Boolean, ByVal p_int_idPadre As Integer, ByVal p_str_opciones As String) As String
            If p_obj_item.a_int_id_documento <= 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "errorGuardar")
            If p_obj_item.a_int_id_catalogo > 0 AndAlso p_obj_item.a_dbl_cantidadPlaneado <= 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "cantidadObligatoria")
            If p_int_idPadre > 0 Then p_obj_item.a_int_id_itemDocumento_superior = p_int_idPadre
            Dim l_str As String = If(p_obj_item.a_int_id = 0, p_obj_item.f_strInsertar(p_str_licencia, f_str_eid(p_str_eid)), p_obj_item.f_strActualizar())
            If l_str = "" Then l_str = Idae.f_str_ejecutarComandoSQL("update doc_itemDocumento set " & m_str_totalesLinea & " where id = @p0", p_obj_item.a_int_id)
            Return If(l_str = "", CStr(p_obj_item.a_int_id), l_str)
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
            If Not IsNumeric(l_str) Then Return l_str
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
