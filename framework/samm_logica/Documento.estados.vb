Imports capadatos

Namespace samm_logica

    Partial Public Class Documento

        ''' <summary>
        ''' Los estados a los que el perfil puede llevar el documento: los de su tipo, desde el actual en adelante (o los
        ''' que permiten regresar), y para un perfil distinto del 1 sólo los de doc_estadoTipoDocumento_perfil.
        ''' Columnas id, estadoTipoDocumento (también como estado), estadoTipoDocumento_codigo, orden.
        ''' </summary>
        Public Shared Function f_dtt_estadosDocumentoActual(ByVal p_int_idDocumento As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_int_idPerfil As Integer) As DataTable
            Return Idae.f_dtt_consultar("select e.id, e.estadoTipoDocumento, e.estadoTipoDocumento_codigo, e.orden, e.estadoTipoDocumento as estado from doc_documento d " &
                "join doc_estadoTipoDocumento e on e.id_tipoDocumento = d.id_tipodocumento and e.active = 1 " &
                "left join doc_estadoTipoDocumento a on a.id = d.id_estadoTipoDocumento " &
                "where d.id = @p0 and (a.id is null or e.orden >= a.orden or e.puedeRegresar = 1) " &
                "and (@p1 = 1 or exists (select 1 from doc_estadoTipoDocumento_perfil p where p.id_estadoTipoDocumento = e.id and p.id_perfil = @p1 and p.active = 1)) " &
                "order by e.orden, e.id", p_int_idDocumento, p_int_idPerfil)
        End Function

        ''' <summary>
        ''' Lleva el documento al estado y deja el cambio en su historia (doc_documento_estadoTipoDocumento, con las observaciones);
        ''' "" o el error.
        ''' Con p_bol_validar el estado debe ser de los que el perfil del usuario puede dar desde el actual
        ''' (f_dtt_estadosDocumentoActual), y las observaciones no pueden faltar si el estado las pide.
        ''' </summary>
        Public Function f_str_cambiarEstadoDocumento(ByVal p_obj_documento As samm_datos.doc_documento, ByVal p_int_idEstado As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eidConfig As String, ByVal p_str_eidEstado As String,
                                                     Optional ByVal p_str_observaciones As String = "", Optional ByVal p_dat_fecha As Date = Nothing, Optional ByVal p_bol_validar As Boolean = True,
                                                     Optional ByVal p_obj_adicional1 As Object = Nothing, Optional ByVal p_obj_adicional2 As Object = Nothing, Optional ByVal p_obj_adicional3 As Object = Nothing) As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id, observacionesObligatorio from doc_estadoTipoDocumento where id = @p0 and active = 1", p_int_idEstado)
            If l_dtt.Rows.Count = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "estadoNoPermitido")
            If p_bol_validar AndAlso p_int_idEstado <> p_obj_documento.a_int_id_estadoTipoDocumento Then
                Dim l_dtt_perfil As DataTable = Idae.f_dtt_consultar("select id_perfil from seg_usuario where id = @p0", p_int_idUsuario)
                Dim l_int_perfil As Integer = If(l_dtt_perfil.Rows.Count = 0, 0, CInt(l_dtt_perfil.Rows(0)(0)))
                If Not f_dtt_estadosDocumentoActual(p_obj_documento.a_int_id, p_int_idUsuario, p_str_eid, l_int_perfil).Rows.Cast(Of DataRow).Any(Function(r) CInt(r("id")) = p_int_idEstado) Then
                    Return Aplicacion.f_str_textoRecurso("res_mensajes", "estadoNoPermitido")
                End If
                If CBool(l_dtt.Rows(0)("observacionesObligatorio")) AndAlso If(p_str_observaciones, "").Trim = "" Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "observacionesObligatorias")
            End If
            ' El mismo estado sin observaciones, cuando la historia ya termina en él (el insert la empezó), no añade nada.
            If p_int_idEstado = p_obj_documento.a_int_id_estadoTipoDocumento AndAlso If(p_str_observaciones, "") = "" AndAlso f_bol_historiaTerminaEn(p_obj_documento.a_int_id, p_int_idEstado) Then Return ""
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update doc_documento set id_estadoTipoDocumento = @p0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p2", p_int_idEstado, p_int_idUsuario, p_obj_documento.a_int_id)
            If l_str <> "" Then Return l_str
            p_obj_documento.a_int_id_estadoTipoDocumento = p_int_idEstado
            Return Idae.f_str_ejecutarComandoSQL("insert into doc_documento_estadoTipoDocumento (id_documento, id_estadoTipoDocumento, notas, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p4, @p2, uuid(), @p3, now(), 1)",
                                                 p_obj_documento.a_int_id, p_int_idEstado, p_str_eid, p_int_idUsuario, If(p_str_observaciones, ""))
        End Function

        ''' <summary>La historia del documento (doc_documento_estadoTipoDocumento) termina en el estado.</summary>
        Public Shared Function f_bol_historiaTerminaEn(ByVal p_int_idDocumento As Integer, ByVal p_int_idEstado As Integer) As Boolean
            Return Idae.f_dtt_consultar("select id_estadoTipoDocumento from doc_documento_estadoTipoDocumento where id_documento = @p0 and active = 1 order by id desc limit 1",
                                        p_int_idDocumento).Rows.Cast(Of DataRow).Any(Function(r) CInt(r(0)) = p_int_idEstado)
        End Function

        ''' <summary>La forma con una marca antes de las observaciones (15 y 16 argumentos): el mismo cambio de estado.</summary>
        Public Function f_str_cambiarEstadoDocumento(ByVal p_obj_documento As samm_datos.doc_documento, ByVal p_int_idEstado As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eidConfig As String, ByVal p_str_eidEstado As String,
                                                     ByVal p_bol_marca As Boolean, ByVal p_str_observaciones As String, ByVal p_dat_fecha As Date, ByVal p_bol_validar As Boolean,
                                                     ByVal p_obj_adicional1 As Object, ByVal p_obj_adicional2 As Object, ByVal p_obj_adicional3 As Object, Optional ByVal p_bol_marca2 As Boolean = False, Optional ByVal p_str_adicional As String = "") As String
            Return f_str_cambiarEstadoDocumento(p_obj_documento, p_int_idEstado, p_str_eid, p_str_licencia, p_int_idUsuario, p_str_eidConfig, p_str_eidEstado, p_str_observaciones, p_dat_fecha, p_bol_validar, p_obj_adicional1, p_obj_adicional2, p_obj_adicional3)
        End Function

        ''' <summary>
        ''' Crea una OT (copia de cliente, sucursal y zona de p_obj_ot) para el equipo y el servicio, en estado NUE; el id
        ''' de la nueva (numerada con su historia, f_str_alCrearDocumento) o 0 con el error en p_str_mensaje.
        ''' </summary>
        Public Shared Function f_int_crearOT(ByVal p_obj_ot As samm_datos.doc_documento_ot, ByVal p_int_idSubtipo As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_idServicio As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByRef p_str_mensaje As String) As Integer
            Try
                Dim l_lng As Long = Idae.f_lng_ejecutar(Nothing, "insert into doc_documento (documento, documento_numero, fecha_fh, id_tipodocumento, id_subtipoDocumento, id_estadoTipoDocumento, id_tercero_cliente, id_sucursal, id_zona, prefijo, id_equipo, eid, uid, id_usuario_creo, fecha_creo, active) " &
                    "values (@p1, 0, now(), 2, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, uuid(), @p0, now(), 1)",
                    p_int_idUsuario, p_obj_ot.a_str_documento_ot, p_int_idSubtipo, f_int_estadoDocumento("NUE", enu_tipoDocumento.orden_trabajo, p_str_eid), p_obj_ot.a_int_id_tercero_cliente, p_obj_ot.a_int_id_sucursal, p_obj_ot.a_int_id_zona, p_obj_ot.a_str_prefijo, p_int_idEquipo, p_str_eid)
                p_str_mensaje = Idae.f_str_ejecutarComandoSQL("insert into [doc_documento.ot] (id, id_equipo, id_tipoServicio, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p3, uuid(), @p4, now(), 1)", l_lng, p_int_idEquipo, p_int_idServicio, p_str_eid, p_int_idUsuario)
                If p_str_mensaje = "" Then p_str_mensaje = f_str_alCrearDocumento(New samm_datos.doc_documento(CInt(l_lng), p_int_idUsuario), p_int_idUsuario)
                Return If(p_str_mensaje = "", CInt(l_lng), 0)
            Catch ex As Exception
                p_str_mensaje = ex.Message
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Cambia el estado del documento por el API REST de la aplicación (PATCH api/doc/cambiarEstado, Basic
        ''' "token@cronograma:&lt;sesión&gt;") cuando el parámetro urlAPI tiene una URL; sin ella, aquí mismo
        ''' (f_str_cambiarEstadoDocumento, la forma de 16 argumentos). Devuelve "" o el error.
        ''' </summary>
        Public Function f_str_cambiarEstadoDocumentoAPI(ByVal p_obj_documento As samm_datos.doc_documento, ByVal p_int_idEstado As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String,
                                                        ByVal p_int_idUsuario As Integer, ByVal p_str_eidConfig As String, ByVal p_str_eidEstado As String, ByVal p_bol_notificar As Boolean,
                                                        ByVal p_str_observaciones As String, ByVal p_dat_fecha As Date, ByVal p_bol_validar As Boolean, ByVal p_obj_adicional1 As Object, ByVal p_obj_adicional2 As Object,
                                                        ByVal p_obj_adicional3 As Object, ByVal p_bol_historia As Boolean, ByVal p_str_motivo As String, ByVal p_str_sesion As String) As String
            If Aplicacion.f_str_parametroGeneral("urlAPI", "general", p_str_eidConfig) = "" Then
                Return f_str_cambiarEstadoDocumento(p_obj_documento, p_int_idEstado, p_str_eid, p_str_licencia, p_int_idUsuario, p_str_eidConfig, p_str_eidEstado, p_bol_notificar,
                                                    p_str_observaciones, p_dat_fecha, p_bol_validar, p_obj_adicional1, p_obj_adicional2, p_obj_adicional3, p_bol_historia, p_str_motivo)
            End If
            Dim l_obj_api As New samm_notificacion.WebServices("", "")
            Dim l_obj_json As New System.Web.Script.Serialization.JavaScriptSerializer
            Dim l_str As String = l_obj_api.f_str_consumirSAMMAPI("PATCH", "api/doc/cambiarEstado", l_obj_json.Serialize(New Dictionary(Of String, Object) From {{"id", p_obj_documento.a_int_id}, {"idEstado", p_int_idEstado}}), True,
                                                            "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes("token@cronograma:" & p_str_sesion)))
            If Not l_obj_api.m_bol_exitoso Then Return l_str
            Dim l_obj_respuesta As Dictionary(Of String, Object) = l_obj_json.Deserialize(Of Dictionary(Of String, Object))(l_str)
            If CStr(l_obj_respuesta("respuesta")) <> "200" Then Return CStr(l_obj_respuesta("descripcion"))
            p_obj_documento.a_int_id_estadoTipoDocumento = p_int_idEstado
            Return ""
        End Function

        ''' <summary>Pone en la orden los ítems de la visita: su rutina y los elementos de la visita (cnt_visitaFija_catalogo). "" o el error.</summary>
        Public Function f_str_insertarItemContrato(ByVal p_obj_visita As samm_datos.cnt_visitaFija, ByVal p_obj_ot As samm_datos.doc_documento_ot, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_lst As New List(Of Object())
            If p_obj_visita.a_int_id_catalogo_tempario > 0 Then l_lst.Add({p_obj_visita.a_int_id_catalogo_tempario, 1.0})
            For Each l_row As DataRow In samm_datos.cnt_visitaFija_catalogo.f_dttcnt_visitaFija_catalogos("active=1 and id_visitaFija=" & p_obj_visita.a_int_id, "id", "id_catalogo,cantidad").Rows
                l_lst.Add({l_row("id_catalogo"), l_row("cantidad")})
            Next
            For Each l_par As Object() In l_lst
                Dim l_obj As New samm_datos.doc_itemDocumento(p_int_idUsuario)
                l_obj.a_int_id_documento = p_obj_ot.a_int_id
                l_obj.a_int_id_catalogo = CInt(l_par(0))
                l_obj.a_dbl_cantidadPlaneado = CDbl(l_par(1))
                l_obj.a_dbl_valorUnitarioPlaneado = New samm_datos.cat_catalogo(CInt(l_par(0)), -1).a_dbl_precioVenta
                Dim l_str As String = l_obj.f_strInsertar(p_str_licencia, p_str_eid)
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Completa el valor planeado de los ítems del documento que no lo tienen con el precio de venta de su elemento, y el total
        ''' planeado de cada ítem (cantidad por valor). "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarDetalleDocumento(ByVal p_int_idDocumento As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer, ByVal p_enu_tipo As enu_tipoDocumento) As String
            Return Idae.f_str_ejecutarComandoSQL("update doc_itemDocumento i join cat_catalogo c on c.id = i.id_catalogo set i.valorUnitarioPlaneado = if(i.valorUnitarioPlaneado = 0, c.precioVenta, i.valorUnitarioPlaneado), " &
                                                 "i.totalPlaneado = i.cantidadPlaneado * if(i.valorUnitarioPlaneado = 0, c.precioVenta, i.valorUnitarioPlaneado), i.id_usuario_modifico = @p1, i.fecha_modifico = now() " &
                                                 "where i.id_documento = @p0 and i.active = 1", p_int_idDocumento, p_int_idUsuario)
        End Function
    End Class

End Namespace
