Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>Estados de una línea de alquiler (equ_detalleAlquiler.estadoalquiler).</summary>
    Public Enum enu_estadosAlquiler
        Reservado = 1
        Despachado = 2
        Alquilado = 3
        Suspendido = 4
        Devuelto = 5
    End Enum

    ''' <summary>El estado de la línea de un equipo despachado con su orden de trabajo.</summary>
    Public Enum enu_estadoEquipo_alq
        equipo_ot = 2
    End Enum

    ''' <summary>Cómo se afilian equipos (opcion1 reservar, opcion2 afiliar, opcion3 afiliar con salida) y repuestos.</summary>
    Public Enum enu_opcionafiliacionALQ
        opcion1 = 1
        opcion2 = 2
        opcion3 = 3
        afiliarAlquiler = 1
        afiliarCotizacion = 2
        afiliarSalida = 3
    End Enum

    ''' <summary>Al afiliar equipos: crear una orden por equipo o sólo la remisión.</summary>
    Public Enum enu_RBL_crearOT
        crearOT = 1
        crearRSD = 2
    End Enum

    ''' <summary>Tipos de tarifa (alq_tarifa.id_tipotarifa).</summary>
    Public Enum enu_tipoTarifa
        Arriendo = 1
        Horas = 2
        Dias = 3
        Meses = 4
    End Enum

    ''' <summary>Periodo de una tarifa de catálogo (cat_catalogo.otro.periodoAlquiler).</summary>
    Public Enum enu_periodoAlquiler
        ninguno = 0
        Dia = 1
        Semana = 2
        Mes = 3
    End Enum

    ''' <summary>Reglas de los documentos de alquiler y sus pagos (equ_pagoAlquiler).</summary>
    Public Class doc_Alquiler

        ''' <summary>Estados en que un equipo está comprometido en un alquiler (reservado, despachado o alquilado).</summary>
        Friend Shared ReadOnly m_str_estadosOcupado As String = CInt(enu_estadosAlquiler.Reservado) & "," & CInt(enu_estadosAlquiler.Despachado) & "," & CInt(enu_estadosAlquiler.Alquilado)

        ''' <summary>Un equipo ya comprometido en otro alquiler no se afilia; tampoco con despacho después del fin del alquiler. "" o los mensajes.</summary>
        Public Shared Function f_str_validaralquileres(ByVal p_dtt_equipos As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_str_eid As String) As String
            Dim l_str As String = ""
            Dim l_obj_alq As New doc_documento_alquiler(p_int_idAlquiler, -1)
            For Each l_drw As DataRow In p_dtt_equipos.Rows
                Dim l_str_otro As String = samcore.FabricaDespacho.f_obj_despacho.f_str_equipoAlquiladoOtroAlquiler(CInt(l_drw("id_equipo")), p_int_idAlquiler, Date.MinValue)
                If l_str_otro <> "" Then l_str &= Aplicacion.f_str_textoRecurso("res_mensajes", "equipoenalquiler") & ": " & New equ_equipo(CInt(l_drw("id_equipo")), -1).a_str_equipo & " (" & l_str_otro & ")</br>"
                If Not IsDBNull(l_drw("fechaDespacho")) AndAlso l_obj_alq.a_dat_fechaFin_ff > Date.MinValue AndAlso CDate(l_drw("fechaDespacho")) > l_obj_alq.a_dat_fechaFin_ff Then
                    l_str &= Aplicacion.f_str_textoRecurso("res_mensajes", "devolucionAntesDespacho") & "</br>"
                End If
            Next
            Return l_str
        End Function

        ''' <summary>Reserva los equipos en el alquiler: una línea en estado Reservado por equipo. "" o los errores.</summary>
        Public Shared Function f_str_reservarEquipos_alq(ByVal p_dtt_equipos As DataTable, ByVal p_obj_alquiler As doc_documento_alquiler, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_str_msgTrazabilidad As String, ByVal p_str_eidConfig As String, ByVal p_int_idUsuarioActual As Integer, ByVal p_str_licencia As String) As String
            Dim l_str As String = ""
            For Each l_drw As DataRow In p_dtt_equipos.Rows
                l_str &= f_str_lineaEquipo(l_drw, p_obj_alquiler, enu_estadosAlquiler.Reservado, p_int_idUsuario, p_str_eid, p_str_licencia)
            Next
            Return l_str
        End Function

        ''' <summary>
        ''' Afilia y despacha los equipos: su línea pasa a Despachado con la fecha y la sucursal del cliente, el equipo queda en
        ''' esa sucursal con trazabilidad de equipos alquilados (con su orden, si la hay) y sus tarifas ("id|tipo|horas-…") se registran.
        ''' </summary>
        Public Shared Function f_afiliarEquipo_alq(ByVal p_dtt_equipos As DataTable, ByVal p_obj_alquiler As doc_documento_alquiler, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_str_cadenaConexion As String, ByVal p_str_eidConfig As String, ByVal p_int_idUsuarioActual As Integer, ByVal p_str_licencia As String) As String
            Dim l_str As String = ""
            For Each l_drw As DataRow In p_dtt_equipos.Rows
                Dim l_int_idEquipo As Integer = CInt(l_drw("id_equipo"))
                Dim l_str_linea As String = f_str_lineaEquipo(l_drw, p_obj_alquiler, enu_estadosAlquiler.Despachado, p_int_idUsuario, p_str_eid, p_str_licencia)
                If l_str_linea <> "" Then
                    l_str &= l_str_linea
                    Continue For
                End If
                Dim l_obj_traza As New equ_trazabilidad(p_int_idUsuario)
                l_obj_traza.a_int_id_equipo = l_int_idEquipo
                l_obj_traza.a_int_id_tipoTrazabilidad = enu_tipoTrazabilidad.EquiposAlquilados
                l_obj_traza.a_int_id_documento = If(IsDBNull(l_drw("ot")), 0, CInt(l_drw("ot")))
                l_obj_traza.a_int_id_documento_alquiler = p_obj_alquiler.a_int_id
                l_obj_traza.a_int_id_sucursal = CInt(l_drw("id_sucursal"))
                l_obj_traza.a_int_id_tercero = p_obj_alquiler.a_int_id_tercero_cliente
                l_obj_traza.a_dat_fecha_ff = If(IsDBNull(l_drw("fechaDespacho")), Now, CDate(l_drw("fechaDespacho")))
                l_obj_traza.a_str_trazabilidad = enu_estadosAlquiler.Despachado.ToString
                l_str &= l_obj_traza.f_strInsertar(p_str_licencia, p_str_eid)
                l_str &= Idae.f_str_ejecutarComandoSQL("update equ_equipo set id_sucursal = @p1, id_usuario_modifico = @p2, fecha_modifico = now() where id = @p0", l_int_idEquipo, CInt(l_drw("id_sucursal")), p_int_idUsuario)
                If l_drw.Table.Columns.Contains("id_itemdocumento") AndAlso If(l_drw("id_itemdocumento"), "").ToString <> "" Then
                    Dim l_dtt_tar As New DataTable
                    For Each l_str_columna As String In {"id_itemdocumento", "id_detallealquiler", "id_tipotarifa", "horasincluida", "error"}
                        l_dtt_tar.Columns.Add(l_str_columna)
                    Next
                    Dim l_int_det As Integer = f_int_lineaEquipo(p_obj_alquiler.a_int_id, l_int_idEquipo)
                    For Each l_str_tarifa As String In CStr(l_drw("id_itemdocumento")).Split("-"c)
                        Dim l_strV As String() = (l_str_tarifa & "||").Split("|"c)
                        l_dtt_tar.Rows.Add(l_strV(0), l_int_det, l_strV(1), Val(l_strV(2)), "")
                    Next
                    For Each l_drw_err As DataRow In f_dtt_registrartarifas(l_dtt_tar, p_obj_alquiler.a_int_id, p_int_idUsuario, p_str_eid, p_str_licencia).Select("error<>''")
                        l_str &= CStr(l_drw_err("error"))
                    Next
                End If
            Next
            Return l_str
        End Function

        ''' <summary>La línea activa del equipo en el alquiler (0 si no tiene).</summary>
        Private Shared Function f_int_lineaEquipo(ByVal p_int_idAlquiler As Integer, ByVal p_int_idEquipo As Integer) As Integer
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from equ_detalleAlquiler where active = 1 and [id_documento.alquiler] = @p0 and id_equipo = @p1 order by id desc", p_int_idAlquiler, p_int_idEquipo)
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Crea o actualiza la línea del equipo en el alquiler con el estado, la sucursal y la fecha de despacho de la fila.</summary>
        Private Shared Function f_str_lineaEquipo(ByVal p_drw As DataRow, ByVal p_obj_alquiler As doc_documento_alquiler, ByVal p_enu_estado As enu_estadosAlquiler, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_int_id As Integer = f_int_lineaEquipo(p_obj_alquiler.a_int_id, CInt(p_drw("id_equipo")))
            Dim l_obj As equ_detalleAlquiler = If(l_int_id > 0, New equ_detalleAlquiler(l_int_id, p_int_idUsuario), New equ_detalleAlquiler(p_int_idUsuario))
            l_obj.a_int_id_documento_alquiler = p_obj_alquiler.a_int_id
            l_obj.a_int_id_equipo = CInt(p_drw("id_equipo"))
            l_obj.a_int_id_sucursal = CInt(p_drw("id_sucursal"))
            l_obj.a_int_cantidadSolicitada = 1
            l_obj.a_int_estadoalquiler = p_enu_estado
            l_obj.a_str_detalleAlquiler_codigo = p_enu_estado.ToString
            l_obj.a_dat_fechaDespacho_ff = If(IsDBNull(p_drw("fechaDespacho")), Now, CDate(p_drw("fechaDespacho")))
            If p_obj_alquiler.a_dat_fechaFin_ff > Date.MinValue Then l_obj.a_dat_fechaDevolucion_ff = p_obj_alquiler.a_dat_fechaFin_ff
            Return If(l_int_id > 0, l_obj.f_strActualizar(), l_obj.f_strInsertar(p_str_licencia, p_str_eid))
        End Function

        ''' <summary>
        ''' La orden de trabajo de un equipo del alquiler: subtipo del flujo del alquiler (o el primero de las órdenes), cliente del
        ''' alquiler, sucursal dada, número por prefijo y primer estado; queda hija del alquiler. "" o el error.
        ''' </summary>
        Public Shared Function f_str_crearOT_alquiler(ByRef p_obj_ot As doc_documento_ot, ByVal p_obj_alquiler As doc_documento_alquiler, ByVal p_dat_fecha As Date, ByVal p_str_motivo As String, ByVal p_str_eid As String, ByVal p_str_uid As String, ByVal p_int_idEquipo As Integer, ByVal p_int_idSucursal As Integer, ByVal p_bol_ejecutar As Boolean) As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select s.id from doc_subtipoDocumento s left join doc_flujoDocumento f on f.active = 1 and f.id_subtipoDocumento_destino = s.id and f.id_subtipoDocumento_origen = @p0 " &
                                                          "where s.active = 1 and s.id_tipoDocumento = @p1 order by case when f.id is null then 1 else 0 end, s.id", p_obj_alquiler.a_int_id_subtipoDocumento, CInt(enu_tipoDocumento.orden_trabajo))
            If l_dtt.Rows.Count = 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "errorFlujoDocumento")
            Dim l_int_subtipo As Integer = CInt(l_dtt.Rows(0)(0))
            With p_obj_ot
                .a_dat_fechaSugerida_fh = If(p_dat_fecha > Date.MinValue, p_dat_fecha, Now)
                .a_int_id_equipo = p_int_idEquipo
                .a_str_motivoServicio = p_str_motivo
            End With
            Return f_str_crearDocumento(p_obj_ot, p_obj_alquiler, l_int_subtipo, enu_tipoDocumento.orden_trabajo, p_int_idSucursal, p_str_motivo, p_str_uid, p_str_eid)
        End Function

        ''' <summary>La remisión de salida (RS) de los repuestos del alquiler: subtipo dado, cliente y sucursal, hija del alquiler. "" o el error.</summary>
        Public Shared Function f_str_crearRS(ByRef p_obj_salida As doc_documento_salida, ByVal p_int_idAlquiler As Integer, ByVal p_obj_alquiler As doc_documento_alquiler, ByVal p_int_idSucursal As Integer, ByVal p_int_idSubtipo As Integer, ByVal p_str_motivo As String, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Return f_str_crearDocumento(p_obj_salida, p_obj_alquiler, p_int_idSubtipo, enu_tipoDocumento.salida, p_int_idSucursal, p_str_motivo, p_str_licencia, p_str_eid)
        End Function

        ''' <summary>Inserta un documento hijo del alquiler (subtipo, tipo, cliente, sucursal), el insert le da su número y su primer estado en la historia. "" o el error.</summary>
        Private Shared Function f_str_crearDocumento(ByVal p_obj_doc As doc_documento, ByVal p_obj_alquiler As doc_documento_alquiler, ByVal p_int_idSubtipo As Integer, ByVal p_enu_tipo As enu_tipoDocumento, ByVal p_int_idSucursal As Integer, ByVal p_str_motivo As String, ByVal p_str_licencia As String, ByVal p_str_eid As String) As String
            With p_obj_doc
                .a_dat_fecha_fh = Now
                .a_int_id_documento = p_obj_alquiler.a_int_id
                .a_int_id_subtipoDocumento = p_int_idSubtipo
                .a_int_id_tipodocumento = CInt(p_enu_tipo)
                .a_str_prefijo = New doc_subtipoDocumento(p_int_idSubtipo, -1).a_str_prefijo
                .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CType(p_int_idSubtipo, enu_subTipoDocumento), p_str_eid)
                .a_int_id_tercero_cliente = p_obj_alquiler.a_int_id_tercero_cliente
                .a_int_id_sucursal = p_int_idSucursal
                .a_str_documento = p_str_motivo
            End With
            Return p_obj_doc.f_strInsertar(p_str_licencia, p_str_eid)
        End Function

        ''' <summary>Registra las tarifas de las líneas (alq_tarifa: ítem del alquiler, línea, tipo, horas); la columna error dice por qué no entró cada una.</summary>
        Public Shared Function f_dtt_registrartarifas(ByVal p_dtt_tarifas As DataTable, ByVal p_int_idAlquiler As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As DataTable
            For Each l_drw As DataRow In p_dtt_tarifas.Rows
                Dim l_int_item As Integer = CInt(Val(l_drw("id_itemdocumento")))
                If l_int_item <= 0 OrElse CInt(Val(l_drw("id_tipotarifa"))) <= 0 Then
                    l_drw("error") = Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionTipoTarifas")
                    Continue For
                End If
                Dim l_obj As New alq_tarifa(p_int_idUsuario)
                l_obj.a_int_id_itemdocumento = l_int_item
                l_obj.a_int_id_detalleAlquiler = CInt(Val(l_drw("id_detallealquiler")))
                l_obj.a_int_id_tipotarifa = CInt(Val(l_drw("id_tipotarifa")))
                l_obj.a_str_horasincluidas = CStr(Val(l_drw("horasincluida")))
                l_obj.a_str_tarifa = New doc_itemDocumento(l_int_item, -1).a_str_itemDocumento
                l_drw("error") = l_obj.f_strInsertar(p_str_licencia, p_str_eid)
            Next
            Return p_dtt_tarifas
        End Function

        ''' <summary>Devuelve la línea: estado Devuelto con la fecha de devolución, que no puede ser anterior a la de despacho. "" o el mensaje.</summary>
        Public Shared Function f_str_devolverLinea(ByVal p_int_idDetalle As Integer, ByVal p_dat_fecha As Date, ByVal p_int_idUsuario As Integer) As String
            Dim l_obj As New equ_detalleAlquiler(p_int_idDetalle, p_int_idUsuario)
            If p_dat_fecha < l_obj.a_dat_fechaDespacho_ff.Date Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "devolucionAntesDespacho")
            Return f_str_cambiarEstadoLinea(l_obj, enu_estadosAlquiler.Devuelto, p_dat_fecha)
        End Function

        ''' <summary>Suspende la línea (estado Suspendido): el equipo queda libre para otros alquileres hasta que se renueve. "" o el error.</summary>
        Public Shared Function f_str_suspenderLinea(ByVal p_int_idDetalle As Integer, ByVal p_int_idUsuario As Integer) As String
            Return f_str_cambiarEstadoLinea(New equ_detalleAlquiler(p_int_idDetalle, p_int_idUsuario), enu_estadosAlquiler.Suspendido, Date.MinValue)
        End Function

        Private Shared Function f_str_cambiarEstadoLinea(ByVal p_obj As equ_detalleAlquiler, ByVal p_enu_estado As enu_estadosAlquiler, ByVal p_dat_devolucion As Date) As String
            p_obj.a_int_estadoalquiler = p_enu_estado
            p_obj.a_str_detalleAlquiler_codigo = p_enu_estado.ToString
            If p_dat_devolucion > Date.MinValue Then p_obj.a_dat_fechaDevolucion_ff = p_dat_devolucion
            Return p_obj.f_strActualizar()
        End Function

        ''' <summary>
        ''' La liquidación del alquiler como XML de un DataSet: detalleliquidacion (cada tarifa de cada línea y los cargos adicionales),
        ''' repuesto y cobro (líneas de repuestos y su cobro), cobroSerializado (el cobro de cada equipo). Los días van del despacho a la
        ''' devolución (o a hoy); una tarifa de días cobra por día, una de meses por mes empezado, las demás una vez; si el catálogo de la
        ''' tarifa tiene rangos, el precio es el del rango de esos días. p_dbl_total lleva el total; p_str_error, la tarifa sin rango.
        ''' </summary>
        Public Shared Function f_str_liquidar(ByVal p_int_idAlquiler As Integer, ByRef p_dbl_total As Double, ByRef p_str_error As String) As String
            Dim l_dts As New DataSet("liquidacion")
            Dim l_dtt_liq As DataTable = l_dts.Tables.Add("detalleliquidacion")
            Dim l_dtt_rep As DataTable = l_dts.Tables.Add("repuesto")
            Dim l_dtt_cob As DataTable = l_dts.Tables.Add("cobro")
            Dim l_dtt_ser As DataTable = l_dts.Tables.Add("cobroSerializado")
            For Each l_str As String In {"elemento", "tarifa", "dias", "valor", "total"}
                l_dtt_liq.Columns.Add(l_str)
            Next
            For Each l_str As String In {"id_detallealquiler", "elemento", "codigo", "despacho", "devolucion"}
                l_dtt_rep.Columns.Add(l_str)
            Next
            For Each l_str As String In {"id_detallealquiler", "tarifa", "cantidad", "dias", "valor", "total"}
                l_dtt_cob.Columns.Add(l_str)
            Next
            For Each l_str As String In {"id_equipo", "equipo", "serial", "tarifa", "dias", "valor", "total"}
                l_dtt_ser.Columns.Add(l_str)
            Next
            p_dbl_total = 0
            p_str_error = ""
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select d.id, d.id_equipo, d.id_catalogo, d.cantidadSolicitada, d.fechaDespacho_ff, d.fechaDevolucion_ff, coalesce(e.equipo, c.catalogo) as elemento, " &
                                                          "coalesce(e.equipo_serial, c.codigoInventario, '') as codigo, t.id_tipotarifa, t.tarifa, i.valorUnitarioPlaneado as valor, i.id_catalogo as id_tarifa " &
                                                          "from equ_detalleAlquiler d left join equ_equipo e on e.id = d.id_equipo and d.id_equipo > 0 left join cat_catalogo c on c.id = d.id_catalogo " &
                                                          "join alq_tarifa t on t.active = 1 and t.id_detalleAlquiler = d.id join doc_itemDocumento i on i.id = t.id_itemdocumento and i.active = 1 " &
                                                          "where d.active = 1 and d.[id_documento.alquiler] = @p0 and d.estadoalquiler <> @p1 order by d.id, t.id", p_int_idAlquiler, CInt(enu_estadosAlquiler.Reservado))
            For Each l_drw As DataRow In l_dtt.Rows
                Dim l_dat_ini As Date = If(IsDBNull(l_drw("fechaDespacho_ff")), Now, CDate(l_drw("fechaDespacho_ff")))
                Dim l_dat_fin As Date = If(IsDBNull(l_drw("fechaDevolucion_ff")) OrElse CDate(l_drw("fechaDevolucion_ff")) > Now, Now, CDate(l_drw("fechaDevolucion_ff")))
                Dim l_dbl_dias As Double = Math.Max(1, (l_dat_fin.Date - l_dat_ini.Date).Days)
                Dim l_dbl_valor As Double = CDbl(l_drw("valor"))
                Dim l_dbl_dto As Double = 0
                samcore.FabricaTarifa.f_obj_obtenerTarifas.s_calcularValorTarifa(p_int_idAlquiler, CInt(l_drw("id_tarifa")), 0, CInt(l_drw("id")), l_dbl_valor, l_dbl_dto)
                If l_dbl_valor < 0 Then
                    p_str_error &= Aplicacion.f_str_textoRecurso("res_mensajes", "tarifaSinRango") & ": " & CStr(l_drw("tarifa")) & " "
                    Continue For
                End If
                Dim l_dbl_veces As Double = 1
                Select Case CInt(l_drw("id_tipotarifa"))
                    Case enu_tipoTarifa.Dias : l_dbl_veces = l_dbl_dias
                    Case enu_tipoTarifa.Meses : l_dbl_veces = Math.Ceiling(l_dbl_dias / 30)
                End Select
                Dim l_dbl_cant As Double = If(CInt(l_drw("id_equipo")) > 0, 1, Math.Max(1, CInt(l_drw("cantidadSolicitada"))))
                Dim l_dbl_total As Double = Math.Round(l_dbl_valor * l_dbl_veces * l_dbl_cant, 2)
                p_dbl_total += l_dbl_total
                l_dtt_liq.Rows.Add(l_drw("elemento"), l_drw("tarifa"), l_dbl_dias, l_dbl_valor, l_dbl_total)
                If CInt(l_drw("id_equipo")) > 0 Then
                    l_dtt_ser.Rows.Add(l_drw("id_equipo"), l_drw("elemento"), l_drw("codigo"), l_drw("tarifa"), l_dbl_dias, l_dbl_valor, l_dbl_total)
                Else
                    If l_dtt_rep.Select("id_detallealquiler='" & CStr(l_drw("id")) & "'").Length = 0 Then l_dtt_rep.Rows.Add(l_drw("id"), l_drw("elemento"), l_drw("codigo"), l_dat_ini.ToShortDateString, l_dat_fin.ToShortDateString)
                    l_dtt_cob.Rows.Add(l_drw("id"), l_drw("tarifa"), l_dbl_cant, l_dbl_dias, l_dbl_valor, l_dbl_total)
                End If
            Next
            ' Los cargos adicionales: ítems del alquiler que no son tarifas de ninguna línea.
            For Each l_drw As DataRow In Idae.f_dtt_consultar("select itemDocumento, cantidadPlaneado, valorUnitarioPlaneado, porcdto, porciva from doc_itemDocumento i where i.active = 1 and i.id_documento = @p0 " &
                                                                "and not exists (select 1 from alq_tarifa t where t.id_itemdocumento = i.id)", p_int_idAlquiler).Rows
                Dim l_dbl_total As Double = Math.Round(CDbl(l_drw("cantidadPlaneado")) * CDbl(l_drw("valorUnitarioPlaneado")) * (1 - CDbl(l_drw("porcdto")) / 100) * (1 + CDbl(l_drw("porciva")) / 100), 2)
                p_dbl_total += l_dbl_total
                l_dtt_liq.Rows.Add(l_drw("itemDocumento"), "", l_drw("cantidadPlaneado"), l_drw("valorUnitarioPlaneado"), l_dbl_total)
            Next
            Dim l_obj_sw As New IO.StringWriter
            l_dts.WriteXml(l_obj_sw)
            Return l_obj_sw.ToString
        End Function

        ''' <summary>El cobro de la liquidación: un pago del alquiler (equ_pagoAlquiler), esperado hoy, por lo que se debe menos lo ya cobrado. "" o el mensaje.</summary>
        Public Shared Function f_str_cobrar(ByVal p_int_idAlquiler As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_dbl_total As Double, l_str_error As String = ""
            f_str_liquidar(p_int_idAlquiler, l_dbl_total, l_str_error)
            If l_str_error <> "" Then Return l_str_error
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select coalesce(sum(valorFacturado + valorPorCobrar), 0) from equ_pagoAlquiler where active = 1 and [id_documento.alquiler] = @p0", p_int_idAlquiler)
            Dim l_dbl_pendiente As Double = Math.Round(l_dbl_total - CDbl(l_dtt.Rows(0)(0)), 2)
            If l_dbl_pendiente <= 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "alquilerSinSaldo")
            Dim l_obj As New equ_pagoAlquiler(p_int_idUsuario)
            l_obj.a_int_id_documento_alquiler = p_int_idAlquiler
            l_obj.a_dbl_valorPorCobrar = l_dbl_pendiente
            l_obj.a_dat_fechaesperadapago_ff = Today
            l_obj.a_str_pagoAlquiler = New doc_documento(p_int_idAlquiler, -1).a_str_prefijo & "-" & Now.ToString("yyyyMMdd")
            Return l_obj.f_strInsertar(p_str_licencia, p_str_eid)
        End Function

        ''' <summary>
        ''' Reserva en el alquiler los elementos de un archivo: por fila, el equipo del serial o el repuesto del código de inventario,
        ''' con su cantidad y fecha de despacho. Devuelve "" o las filas que no entraron.
        ''' </summary>
        Public Shared Function f_str_cargarElementos(ByVal p_int_idAlquiler As Integer, ByVal p_dtt_archivo As DataTable, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_obj_alq As New doc_documento_alquiler(p_int_idAlquiler, -1)
            If l_obj_alq.a_int_id <= 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "noHaySeleccion")
            Dim l_str As String = ""
            Dim l_int_fila As Integer = 1
            For Each l_drw As DataRow In p_dtt_archivo.Rows
                l_int_fila += 1
                Dim l_fun_columna = Function(c As String) If(p_dtt_archivo.Columns.Contains(c), l_drw(c).ToString.Trim, "")
                Dim l_obj As New equ_detalleAlquiler(p_int_idUsuario)
                Dim l_dtt As DataTable
                If l_fun_columna("serial") <> "" Then
                    l_dtt = Idae.f_dtt_consultar("select id from equ_equipo where active = 1 and equipo_serial = @p0", l_fun_columna("serial"))
                    If l_dtt.Rows.Count > 0 Then l_obj.a_int_id_equipo = CInt(l_dtt.Rows(0)(0))
                Else
                    l_dtt = Idae.f_dtt_consultar("select id from cat_catalogo where active = 1 and codigoInventario = @p0", l_fun_columna("codigo"))
                    If l_dtt.Rows.Count > 0 Then l_obj.a_int_id_catalogo = CInt(l_dtt.Rows(0)(0))
                End If
                If l_dtt.Rows.Count = 0 Then
                    l_str &= l_int_fila & ": " & Aplicacion.f_str_textoRecurso("res_mensajes", "elementoNoEncontrado") & vbNewLine
                    Continue For
                End If
                Dim l_dat As Date
                l_obj.a_int_id_documento_alquiler = p_int_idAlquiler
                l_obj.a_int_id_sucursal = l_obj_alq.a_int_id_sucursal
                l_obj.a_int_cantidadSolicitada = Math.Max(1, CInt(Val(l_fun_columna("cantidad"))))
                l_obj.a_int_estadoalquiler = enu_estadosAlquiler.Reservado
                l_obj.a_str_detalleAlquiler_codigo = enu_estadosAlquiler.Reservado.ToString
                l_obj.a_dat_fechaDespacho_ff = If(Date.TryParse(l_fun_columna("fechaDespacho"), l_dat), l_dat, Today)
                If l_obj_alq.a_dat_fechaFin_ff > Date.MinValue Then l_obj.a_dat_fechaDevolucion_ff = l_obj_alq.a_dat_fechaFin_ff
                Dim l_str_err As String = l_obj.f_strInsertar(p_str_licencia, p_str_eid)
                If l_str_err <> "" Then l_str &= l_int_fila & ": " & l_str_err & vbNewLine
            Next
            Return l_str
        End Function

        ''' <summary>Desactiva un pago no facturado y sus detalles; devuelve "", la clave de mensaje pagoFacturado o el error.</summary>
        Public Shared Function f_str_eliminarPago(ByVal p_int_idPago As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_obj_pago As New equ_pagoAlquiler(p_int_idPago, p_int_idUsuario)
            If l_obj_pago.a_dbl_valorFacturado > 0 Then Return "pagoFacturado"
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update equ_detallePagoAlquiler set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id_pagoAlquiler = @p0", p_int_idPago, p_int_idUsuario)
            If l_str <> "" Then Return l_str
            l_obj_pago.a_bol_active = False
            Return l_obj_pago.f_strActivar()
        End Function
        ''' <summary>Factura lo que se debe del pago (valor por cobrar pasa a facturado, con el número y la fecha); devuelve "", la clave pagoFacturado o el error.</summary>
        Public Shared Function f_str_facturarPago(ByVal p_int_idPago As Integer, ByVal p_str_factura As String, ByVal p_int_idUsuario As Integer) As String
            If New equ_pagoAlquiler(p_int_idPago, p_int_idUsuario).a_dbl_valorPorCobrar <= 0 Then Return "pagoFacturado"
            Return Idae.f_str_ejecutarComandoSQL("update equ_pagoAlquiler set valorFacturado = valorFacturado + valorPorCobrar, valorPorCobrar = 0, fecha_factura_ff = now(), pagoAlquiler = @p1, id_usuario_modifico = @p2, fecha_modifico = now() where id = @p0", p_int_idPago, p_str_factura, p_int_idUsuario)
        End Function

        ''' <summary>El alquiler activo más reciente que tiene el equipo en una de sus líneas activas; 0 si no tiene.</summary>
        Public Function f_int_obtenerAlquilerActualEquipo(ByVal p_int_idEquipo As Integer) As Integer
            Return CInt(capadatos.Idae.f_dtt_consultar("select coalesce(max(a.id), 0) from equ_detalleAlquiler l join doc_documento a on a.id = l.[id_documento.alquiler] and a.active = 1 where l.id_equipo = @p0 and l.active = 1", p_int_idEquipo).Rows(0)(0))
        End Function
    End Class

End Namespace
