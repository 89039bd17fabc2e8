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
        ot = 2
        ots = 2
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
        ''' <summary>El id del estado con ese código para el tipo de documento (0: los gastos); 0 si no hay.</summary>
        Public Shared Function f_int_estadoDocumento(ByVal p_str_codigo As String, ByVal p_int_idTipoDocumento As Integer, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from doc_estadoTipoDocumento where active = 1 and estadoTipoDocumento_codigo = @p0 and id_tipoDocumento = @p1 order by id", p_str_codigo, p_int_idTipoDocumento)
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Totaliza el documento con sus ítems activos: el total planeado (p_bol_planeado) o el ejecutado. Devuelve "" o el error.</summary>
        Public Shared Function f_str_totalizarDocumento(ByVal p_int_idDocumento As Integer, ByVal p_bol_planeado As Boolean, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            If p_bol_planeado Then Return Idae.f_str_ejecutarComandoSQL("update doc_documento set totalPlaneado = (select coalesce(sum(totalPlaneado), 0) from doc_itemDocumento where active = 1 and id_documento = @p0), id_usuario_modifico = @p1, fecha_modifico = now() where id = @p0", p_int_idDocumento, p_int_idUsuario)
            Return Idae.f_str_ejecutarComandoSQL("update doc_documento set total = (select coalesce(sum(totalEjecutado), 0) from doc_itemDocumento where active = 1 and id_documento = @p0), id_usuario_modifico = @p1, fecha_modifico = now() where id = @p0", p_int_idDocumento, p_int_idUsuario)
        End Function
    End Class

End Namespace
