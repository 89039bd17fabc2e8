Imports capadatos
Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>Datos de la visita que muestra el cronograma según la preferencia cnt_detallevisita (lista separada por "|").</summary>
    Public Enum cnt_Datosvisita
        contrato = 1
        equipo = 2
        cat_equ = 3
        equiposerial = 4
        equipodireccion = 5
        equipotelefono = 6
        horometro = 7
        tercero = 8
        sucursal = 9
        zona = 10
        horometroEsperado = 11
        programacion = 12
    End Enum

    ''' <summary>
    ''' Contratos de mantenimiento: la estrategia de visitas de cada contrato (cnt_contratoDetalleVisita), sus equipos
    ''' (cnt_contratoEquipo), las visitas fijas que genera (cnt_visitaFija), el cronograma y las órdenes de trabajo de las visitas.
    ''' </summary>
    Public Class Contrato

#Region "Cronograma"
        ''' <summary>
        ''' Las visitas activas entre las dos fechas (ambos días completos), ordenadas por fecha. p_str_filtro es la condición
        ''' del cronograma sobre los alias vis (visita), CE (equipo del contrato), con (contrato), cfc (estrategia), equ (equipo)
        ''' y ter (cliente del contrato).
        ''' </summary>
        Public Shared Function f_dtt_visitasCronograma(ByVal p_dat_desde As Date, ByVal p_dat_hasta As Date, ByVal p_str_filtro As String, ByVal p_str_eid As String) As DataTable
            Return capadatos.Idae.f_dtt_consultar("select vis.id, vis.fecha_ff as fecha, date_format(vis.fecha_ff, '%Y-%m-%d') as fechaIngles, CE.id_equipo as IdEquipo, CE.id as idContratoEquipo, " &
                "vis.[id_documento.ot], coalesce(doc.prefijo, '') as prefijo, coalesce(doc.documento_numero, 0) as numero, coalesce(est.estadoTipoDocumento_codigo, '') as codigoEstadoOT, " &
                "coalesce(con.contrato, '') as contrato, coalesce(con.contrato_numero, '') as numero_contrato, coalesce(equ.equipo, '') as equipo, coalesce(cat.catalogo, '') as cat_equ, " &
                "coalesce(equ.equipo_serial, '') as equipo_serial, coalesce(suc.Direccion, '') as equipo_direccion, coalesce(equ.telefonoContacto, '') as equipo_telefono, equ.horometroActual as horometro, " &
                "coalesce(ter.tercero_nombreCorto, ter.tercero, '') as tercero_nombrecorto, coalesce(suc.sucursal, '') as sucursal, coalesce(zon.zona, '') as zona, CE.horometroEsperado, " &
                "coalesce(tem.catalogo, '') as tempario, vis.esPorTrabajo, con.id as id_contrato " &
                "from cnt_visitaFija vis join cnt_contratoEquipo CE on CE.id = vis.id_contratoEquipo join cnt_contrato con on con.id = CE.id_contrato " &
                "join equ_equipo equ on equ.id = CE.id_equipo left join ter_tercero ter on ter.id = con.id_tercero left join ter_sucursal suc on suc.id = equ.id_sucursal " &
                "left join gen_zona zon on zon.id = equ.id_zona left join cat_catalogo cat on cat.id = equ.[id_catalogo.equipo] left join cat_catalogo tem on tem.id = vis.[id_catalogo.tempario] " &
                "left join cnt_contratoDetalleVisita cfc on cfc.id = vis.id_configContrato left join doc_documento doc on doc.id = vis.[id_documento.ot] " &
                "left join doc_estadoTipoDocumento est on est.id = doc.id_estadoTipoDocumento " &
                "where vis.active = 1 and CE.active = 1 and con.active = 1 and vis.fecha_ff >= @p0 and vis.fecha_ff < @p1 and (@p2 = '' or vis.eid = @p2)" &
                If(p_str_filtro <> "", " and (" & p_str_filtro & ")", "") & " order by vis.fecha_ff, vis.id", p_dat_desde.Date, p_dat_hasta.Date.AddDays(1), If(p_str_eid, ""))
        End Function

        Public Shared Function f_bol_permisoCronograma(ByVal p_int_rol As Integer, ByVal p_str_funcionalidad As String, ByVal p_str_accion As String) As Boolean
            Dim l_obj_seg As New Seguridad
            l_obj_seg.s_setPermisos(CStr(p_int_rol))
            Return l_obj_seg.f_bln_tienePermiso(p_str_funcionalidad, p_str_accion)
        End Function

        ''' <summary>
        ''' Corre la visita a la fecha dada y, con p_bol_siguientes, corre igual (los mismos días) las visitas siguientes sin
        ''' orden de trabajo de su equipo en el contrato. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_ejecutarCorrimiento(ByVal p_bol_porTrabajo As Boolean, ByVal p_bol_siguientes As Boolean, ByVal p_int_idVisita As Integer, ByVal p_int_idUsuario As Integer,
                                                         ByVal p_dat_fecha As Date, ByVal p_str_licencia As String, ByVal p_str_eid As String) As String
            If p_dat_fecha = Date.MinValue Then Return Aplicacion.f_str_textoRecurso("res_etiquetas_cnt", "fechaNoValida")
            Dim l_obj_visita As New cnt_visitaFija(p_int_idVisita, p_int_idUsuario)
            Dim l_dat_original As Date = l_obj_visita.a_dat_fecha_ff
            Dim l_int_dias As Integer = CInt((p_dat_fecha.Date - l_dat_original.Date).TotalDays)
            l_obj_visita.a_dat_fecha_ff = p_dat_fecha.Date.Add(l_dat_original.TimeOfDay)
            Dim l_str As String = l_obj_visita.f_strActualizar()
            If l_str <> "" OrElse Not p_bol_siguientes Then Return l_str
            Return capadatos.Idae.f_str_ejecutarComandoSQL("update cnt_visitaFija set fecha_ff = date_add(fecha_ff, interval @p0 day), id_usuario_modifico = @p1, fecha_modifico = now() " &
                "where id_contratoEquipo = @p2 and id <> @p3 and fecha_ff > @p4 and [id_documento.ot] = 0 and active = 1", l_int_dias, p_int_idUsuario, l_obj_visita.a_int_id_contratoEquipo, p_int_idVisita, l_dat_original)
        End Function

        ''' <summary>
        ''' Vuelve a generar desde hoy las visitas pendientes (sin orden de trabajo) del equipo del contrato con la
        ''' estrategia de su visita.
        ''' </summary>
        Public Shared Sub s_ajustarCronograma(ByVal p_obj_contratoEquipo As cnt_contratoEquipo, ByVal p_int_idUsuario As Integer, ByVal p_bol_guardar As Boolean, ByVal p_int_idVisita As Integer,
                                              ByVal p_str_licencia As String, ByVal p_str_eid As String, ByVal p_str_eidVisita As String, ByVal p_str_eidConfig As String)
            If Not p_bol_guardar Then Return
            f_str_generarVisitas(p_obj_contratoEquipo, New cnt_contratoDetalleVisita(p_obj_contratoEquipo.a_int_id_contratoDetalleVisita, p_int_idUsuario), Today, p_int_idUsuario, p_str_licencia, p_str_eidVisita)
        End Sub
#End Region

#Region "Visitas y estrategia"
        ''' <summary>
        ''' La estrategia de la visita es válida: frecuencia en días mayor que cero, fecha inicial no posterior a la final y
        ''' las dos dentro de la vigencia del contrato. Devuelve "" o el mensaje.
        ''' </summary>
        Public Shared Function f_str_validarEstrategia(ByVal p_obj_detalle As cnt_contratoDetalleVisita) As String
            If p_obj_detalle.a_int_frecuencia <= 0 Then Return Aplicacion.f_str_textoRecurso("res_etiquetas_cnt", "frecuenciaInvalida")
            If p_obj_detalle.a_dat_fechaFin_ff < p_obj_detalle.a_dat_fechaInicio_ff Then Return Aplicacion.f_str_textoRecurso("res_etiquetas_cnt", "fechasInvertidas")
            Dim l_obj_contrato As New cnt_contrato(p_obj_detalle.a_int_id_contrato, -1)
            If (l_obj_contrato.a_dat_fechaInicio_ff <> Date.MinValue AndAlso p_obj_detalle.a_dat_fechaInicio_ff < l_obj_contrato.a_dat_fechaInicio_ff) OrElse
               (l_obj_contrato.a_dat_fechaFin_ff <> Date.MinValue AndAlso p_obj_detalle.a_dat_fechaFin_ff > l_obj_contrato.a_dat_fechaFin_ff) Then
                Return Aplicacion.f_str_textoRecurso("res_etiquetas_cnt", "visitaFueraContrato")
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Pone los equipos elegidos en la estrategia de la visita (cnt_contratoEquipo, reactivando los que ya estaban), quita
        ''' los que dejaron de estar y genera las visitas de cada uno. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_guardarEquipos(ByVal p_int_idDetalle As Integer, ByVal p_lst_equipos As IEnumerable(Of Integer), ByVal p_int_idUsuario As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String) As String
            Dim l_obj_detalle As New cnt_contratoDetalleVisita(p_int_idDetalle, p_int_idUsuario)
            Dim l_dtt As DataTable = cnt_contratoEquipo.f_dttcnt_contratoEquipos("id_contratoDetalleVisita=" & p_int_idDetalle, "id", "id,id_equipo,active")
            Dim l_str As String = ""
            For Each l_row As DataRow In l_dtt.Rows
                If Not p_lst_equipos.Contains(CInt(l_row("id_equipo"))) AndAlso CBool(l_row("active")) Then
                    l_str = capadatos.Idae.f_str_ejecutarComandoSQL("update cnt_visitaFija set active = 0, id_usuario_modifico = @p0, fecha_modifico = now() where id_contratoEquipo = @p1 and [id_documento.ot] = 0", p_int_idUsuario, l_row("id"))
                    If l_str = "" Then l_str = New cnt_contratoEquipo(p_int_idUsuario) With {.a_int_id = CInt(l_row("id")), .a_bol_active = False}.f_strActivar()
                    If l_str <> "" Then Return l_str
                End If
            Next
            For Each l_int_equipo As Integer In p_lst_equipos
                Dim l_row As DataRow = l_dtt.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) CInt(r("id_equipo")) = l_int_equipo)
                Dim l_obj As cnt_contratoEquipo
                If l_row Is Nothing Then
                    l_obj = New cnt_contratoEquipo(p_int_idUsuario) With {.a_int_id_contrato = l_obj_detalle.a_int_id_contrato, .a_int_id_equipo = l_int_equipo, .a_int_id_contratoDetalleVisita = p_int_idDetalle, .a_dat_fecha_ff = l_obj_detalle.a_dat_fechaInicio_ff}
                    l_str = l_obj.f_strInsertar(p_str_licencia, p_str_eid)
                Else
                    l_obj = New cnt_contratoEquipo(CInt(l_row("id")), p_int_idUsuario)
                    If Not CBool(l_row("active")) Then l_obj.a_bol_active = True : l_str = l_obj.f_strActivar()
                End If
                If l_str = "" Then l_str = f_str_generarVisitas(l_obj, l_obj_detalle, l_obj_detalle.a_dat_fechaInicio_ff, p_int_idUsuario, p_str_licencia, p_str_eid)
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Genera las visitas del equipo del contrato según la estrategia: una cada "frecuencia" días desde la fecha inicial
        ''' (o p_dat_desde si es posterior) hasta la final. Antes desactiva las visitas pendientes (sin orden de trabajo) de
        ''' ese período; las que tienen orden se conservan y no se repiten. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_generarVisitas(ByVal p_obj_contratoEquipo As cnt_contratoEquipo, ByVal p_obj_detalle As cnt_contratoDetalleVisita, ByVal p_dat_desde As Date,
                                                    ByVal p_int_idUsuario As Integer, ByVal p_str_licencia As String, ByVal p_str_eid As String) As String
            If p_obj_detalle.a_int_frecuencia <= 0 Then Return Aplicacion.f_str_textoRecurso("res_etiquetas_cnt", "frecuenciaInvalida")
            Dim l_dat_desde As Date = If(p_dat_desde > p_obj_detalle.a_dat_fechaInicio_ff, p_dat_desde.Date, p_obj_detalle.a_dat_fechaInicio_ff.Date)
            Dim l_str As String = capadatos.Idae.f_str_ejecutarComandoSQL("update cnt_visitaFija set active = 0, id_usuario_modifico = @p0, fecha_modifico = now() where id_contratoEquipo = @p1 and [id_documento.ot] = 0 and fecha_ff >= @p2 and active = 1",
                                                                p_int_idUsuario, p_obj_contratoEquipo.a_int_id, l_dat_desde)
            If l_str <> "" Then Return l_str
            Dim l_lst_conOT As List(Of Date) = cnt_visitaFija.f_dttcnt_visitaFijas("active=1 and id_contratoEquipo=" & p_obj_contratoEquipo.a_int_id, "fecha_ff", "fecha_ff").Rows.Cast(Of DataRow).Select(Function(r) CDate(r(0)).Date).ToList
            Dim l_dat As Date = p_obj_detalle.a_dat_fechaInicio_ff.Date
            While l_dat <= p_obj_detalle.a_dat_fechaFin_ff.Date
                If l_dat >= l_dat_desde AndAlso Not l_lst_conOT.Contains(l_dat) Then
                    Dim l_obj As New cnt_visitaFija(p_int_idUsuario) With {.a_int_id_contratoEquipo = p_obj_contratoEquipo.a_int_id, .a_dat_fecha_ff = l_dat,
                        .a_int_id_catalogo_tempario = p_obj_detalle.a_int_id_catalogo_tempario, .a_int_id_configContrato = p_obj_detalle.a_int_id, .a_bol_esPorTrabajo = p_obj_detalle.a_bol_esPorTrabajo}
                    l_str = l_obj.f_strInsertar(p_str_licencia, p_str_eid)
                    If l_str <> "" Then Return l_str
                End If
                l_dat = l_dat.AddDays(p_obj_detalle.a_int_frecuencia)
            End While
            Return ""
        End Function
#End Region

#Region "Órdenes de trabajo de las visitas"
        ''' <summary>Se puede crear la orden de trabajo de la visita: hay un subtipo de orden de trabajo activo.</summary>
        Public Shared Function f_bol_validarCrear_OT(ByVal p_obj_visita As cnt_visitaFija) As Boolean
            Return f_int_subtipo(enu_tipoDocumento.orden_trabajo) > 0
        End Function

        Private Shared Function f_int_subtipo(ByVal p_enu_tipo As enu_tipoDocumento) As Integer
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select id from doc_subtipoDocumento where id_tipoDocumento = @p0 and active = 1 order by id limit 1", CInt(p_enu_tipo))
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>
        ''' Crea la orden de trabajo de la visita: el equipo, su sucursal y zona, el cliente y el contrato, la fecha de la
        ''' visita, el primer subtipo de orden de trabajo, su estado inicial y la primera prioridad. Nothing si no se pudo.
        ''' </summary>
        Public Shared Function f_OT_nuevaOT(ByVal p_obj_visita As cnt_visitaFija, ByVal p_int_idUsuario As Integer, ByVal p_str_licencia As String, ByVal p_str_eidEstado As String,
                                            ByVal p_str_eidPrioridad As String, ByVal p_str_eid As String) As doc_documento_ot
            Dim l_obj As New doc_documento_ot(p_int_idUsuario)
            s_llenarDocumento(l_obj, p_obj_visita, f_int_subtipo(enu_tipoDocumento.orden_trabajo), enu_tipoDocumento.orden_trabajo, p_str_eidPrioridad)
            l_obj.a_int_id_contrato = New cnt_contratoEquipo(p_obj_visita.a_int_id_contratoEquipo, -1).a_int_id_contrato
            l_obj.a_bol_segunTempario = p_obj_visita.a_int_id_catalogo_tempario > 0
            Return If(l_obj.f_strInsertar(p_str_licencia, p_str_eid) = "", l_obj, Nothing)
        End Function

        ''' <summary>Crea la solicitud de servicio (del subtipo del contrato) de la visita; Nothing si no se pudo.</summary>
        Public Shared Function f_SOL_nuevaSOL(ByVal p_obj_visita As cnt_visitaFija, ByVal p_int_idUsuario As Integer, ByVal p_int_idSubtipo As Integer, ByVal p_str_licencia As String,
                                              ByVal p_str_eidEstado As String, ByVal p_str_eidPrioridad As String, ByVal p_str_eid As String) As doc_documento_solicitud
            Dim l_obj As New doc_documento_solicitud(p_int_idUsuario)
            s_llenarDocumento(l_obj, p_obj_visita, p_int_idSubtipo, enu_tipoDocumento.solicitudServicio, p_str_eidPrioridad)
            Return If(l_obj.f_strInsertar(p_str_licencia, p_str_eid) = "", l_obj, Nothing)
        End Function

        Private Shared Sub s_llenarDocumento(ByVal p_obj As doc_documento, ByVal p_obj_visita As cnt_visitaFija, ByVal p_int_idSubtipo As Integer, ByVal p_enu_tipo As enu_tipoDocumento, ByVal p_str_eidPrioridad As String)
            Dim l_obj_ce As New cnt_contratoEquipo(p_obj_visita.a_int_id_contratoEquipo, -1)
            Dim l_obj_equipo As New equ_equipo(l_obj_ce.a_int_id_equipo, -1)
            Dim l_obj_contrato As New cnt_contrato(l_obj_ce.a_int_id_contrato, -1)
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select coalesce(prefijo, '') from doc_subtipoDocumento where id = @p0", p_int_idSubtipo)
            Dim l_str_prefijo As String = If(l_dtt.Rows.Count = 0, "", CStr(l_dtt.Rows(0)(0)))
            Dim l_dtt_prioridad As DataTable = capadatos.Idae.f_dtt_consultar("select id from doc_prioridadDocumento where active = 1 and (@p0 = '' or eid = @p0) order by id limit 1", If(p_str_eidPrioridad, ""))
            p_obj.a_int_id_tipodocumento = p_enu_tipo
            p_obj.a_int_id_subtipoDocumento = p_int_idSubtipo
            p_obj.a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(p_int_idSubtipo, enu_subTipoDocumento), "")
            p_obj.a_int_id_prioridadDocumento = If(l_dtt_prioridad.Rows.Count = 0, 0, CInt(l_dtt_prioridad.Rows(0)(0)))
            p_obj.a_str_prefijo = l_str_prefijo
            p_obj.a_dat_fecha_fh = p_obj_visita.a_dat_fecha_ff
            p_obj.a_int_id_equipo = l_obj_ce.a_int_id_equipo
            p_obj.a_int_id_sucursal = l_obj_equipo.a_int_id_sucursal
            p_obj.a_int_id_zona = l_obj_equipo.a_int_id_zona
            p_obj.a_int_id_tercero_cliente = l_obj_contrato.a_int_id_tercero
            p_obj.a_int_id_tercero_proveedor = l_obj_contrato.a_int_id_tercero_servicio
        End Sub

        ''' <summary>Planea la orden: un ítem por cada rutina de sus visitas que aún no esté en la orden.</summary>
        Public Sub s_planearOT(ByVal p_int_idOT As Integer)
            capadatos.Idae.f_str_ejecutarComandoSQL("insert into doc_itemDocumento (id_documento, id_catalogo, cantidadPlaneado, valorUnitarioPlaneado, eid, uid, id_usuario_creo, fecha_creo, active) " &
                "select distinct v.[id_documento.ot], v.[id_catalogo.tempario], 1, coalesce(c.precioVenta, 0), v.eid, uuid(), v.id_usuario_creo, now(), 1 from cnt_visitaFija v left join cat_catalogo c on c.id = v.[id_catalogo.tempario] " &
                "where v.[id_documento.ot] = @p0 and v.active = 1 and v.[id_catalogo.tempario] > 0 and not exists (select 1 from doc_itemDocumento i where i.id_documento = @p0 and i.id_catalogo = v.[id_catalogo.tempario] and i.active = 1)", p_int_idOT)
        End Sub

        ''' <summary>El motivo de servicio de la orden: las rutinas de sus visitas y sus fechas.</summary>
        Public Sub s_setMotivoServicio(ByVal p_obj_ot As doc_documento_ot)
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select concat(coalesce(c.catalogo, ''), ' ', date_format(v.fecha_ff, '%d/%m/%Y')) from cnt_visitaFija v left join cat_catalogo c on c.id = v.[id_catalogo.tempario] where v.[id_documento.ot] = @p0 and v.active = 1 order by v.fecha_ff", p_obj_ot.a_int_id)
            p_obj_ot.a_str_motivoServicio = String.Join(", ", l_dtt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).Trim))
            p_obj_ot.f_strActualizar()
        End Sub
#End Region

    End Class

    ''' <summary>La información del contrato que muestran sus páginas.</summary>
    Public Class afiliacion

        ''' <summary>Tabla de etiqueta y valor: contrato, número, tipo, cliente, vigencia y equipos (con p_bol_equipos).</summary>
        Public Shared Function f_tbl_Informacion(ByVal p_int_idContrato As Integer, ByVal p_bol_equipos As Boolean) As Table
            Dim l_tbl As New Table
            Dim l_dtt As DataTable = cnt_contrato.f_dttcnt_contratos("id=" & p_int_idContrato, "", "contrato,contrato_numero,cnt_tipoContrato_tipoContrato,ter_tercero_tercero,fechaInicio_ff,fechaFin_ff")
            If l_dtt.Rows.Count = 0 Then Return l_tbl
            Dim l_row As DataRow = l_dtt.Rows(0)
            Dim l_lst_filas As New List(Of String())
            l_lst_filas.Add({"cnt_contrato_contrato", Convert.ToString(l_row("contrato"))})
            l_lst_filas.Add({"cnt_contrato_contrato_numero", Convert.ToString(l_row("contrato_numero"))})
            l_lst_filas.Add({"cnt_contrato_id_tipoContrato", Convert.ToString(l_row("cnt_tipoContrato_tipoContrato"))})
            l_lst_filas.Add({"cnt_contrato_id_tercero", Convert.ToString(l_row("ter_tercero_tercero"))})
            l_lst_filas.Add({"cnt_contrato_fechaInicio_ff", If(IsDBNull(l_row("fechaInicio_ff")), "", CDate(l_row("fechaInicio_ff")).ToString("dd/MM/yyyy")) & " - " & If(IsDBNull(l_row("fechaFin_ff")), "", CDate(l_row("fechaFin_ff")).ToString("dd/MM/yyyy"))})
            If p_bol_equipos Then l_lst_filas.Add({"cnt_contratoEquipo", CStr(cnt_contratoEquipo.f_dttcnt_contratoEquipos("active=1 and id_contrato=" & p_int_idContrato, "", "count(*)").Rows(0)(0))})
            For Each l_par As String() In l_lst_filas
                Dim l_tbr As New TableRow
                l_tbr.Cells.Add(New TableCell With {.Text = HttpUtility.HtmlEncode(Aplicacion.f_str_textoRecurso("res_metadata", l_par(0))) & ":", .CssClass = "td_etiqueta"})
                l_tbr.Cells.Add(New TableCell With {.Text = HttpUtility.HtmlEncode(l_par(1))})
                l_tbl.Rows.Add(l_tbr)
            Next
            Return l_tbl
        End Function
    End Class

End Namespace
