Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>Reglas de los equipos.</summary>
    Partial Public Class Equipo

        ''' <summary>
        ''' Pone la lectura y su fecha en el equipo (y su estado, si se da) y la deja en su trazabilidad, con el reporte técnico y el
        ''' documento que la tomaron (órdenes, solicitudes y el reporte móvil), del tipo y con las notas dadas (sin ellos, una
        ''' lectura). Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_actualizarHorometro(ByVal p_int_idEquipo As Integer, ByVal p_int_idReporte As Integer, ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date, ByVal p_int_idUsuario As Integer, Optional ByVal p_int_idDocumento As Integer = 0, Optional ByVal p_int_idEstado As Integer = 0, Optional ByVal p_int_tipo As Integer = m_int_trazaLectura, Optional ByVal p_str_notas As String = "") As String
            Dim l_obj_equipo As New equ_equipo(p_int_idEquipo, p_int_idUsuario)
            l_obj_equipo.a_dbl_horometroActual = p_dbl_horometro
            l_obj_equipo.a_dat_ultimaLectura_fh = p_dat_fecha
            If p_int_idEstado > 0 Then l_obj_equipo.a_int_id_estadoEquipo = p_int_idEstado
            Dim l_str As String = l_obj_equipo.f_strActualizar()
            If l_str = "" Then l_str = f_str_trazar(l_obj_equipo, p_int_tipo, 0, p_int_idDocumento, p_dat_fecha, If(p_str_notas, ""), p_dbl_horometro, p_int_idUsuario, p_int_idReporte)
            Return l_str
        End Function

        ''' <summary>El documento pasa a usar el equipo: queda en la trazabilidad del equipo (tipo lectura, con su horómetro actual); "" o el error.</summary>
        Public Shared Function f_str_actualizarTrazabilidadDocumento(ByVal p_int_idDocumento As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_idSucursal As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer) As String
            If p_int_idEquipo <= 0 Then Return ""
            Dim l_obj As New equ_equipo(p_int_idEquipo, p_int_idUsuario)
            Return f_str_trazar(l_obj, m_int_trazaLectura, 0, p_int_idDocumento, Now, "", l_obj.a_dbl_horometroActual, p_int_idUsuario)
        End Function

        ''' <summary>El tercero que presta el servicio del equipo: el dueño del equipo (0 si no tiene).</summary>
        Public Shared Function f_int_terceroServicio(ByVal p_obj_equipo As equ_equipo) As Integer
            Return p_obj_equipo.a_int_id_tercero
        End Function

        ''' <summary>
        ''' Cargue masivo de horómetros (columnas serial, horometro y fecha): por cada fila pone la lectura y su fecha
        ''' en el equipo de ese serial y la deja en su trazabilidad. Devuelve el registro del cargue (actualizados,
        ''' no encontrados y los seriales no encontrados o con lectura inválida).
        ''' </summary>
        Public Shared Function f_str_actualizarHorometrosMasivo(ByVal p_dtt As DataTable, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_int_actualizados As Integer = 0
            Dim l_int_noEncontrados As Integer = 0
            Dim l_str_noEncontrados As String = ""
            Dim l_str_errores As String = ""
            For Each l_row As DataRow In p_dtt.Rows
                Dim l_str_serial As String = Convert.ToString(l_row("serial")).Trim
                Dim l_dbl_horometro As Double
                Dim l_dat_fecha As Date
                If Not Double.TryParse(Convert.ToString(l_row("horometro")), l_dbl_horometro) OrElse Not Date.TryParse(Convert.ToString(l_row("fecha")), l_dat_fecha) Then
                    l_str_errores &= l_str_serial & vbNewLine
                    Continue For
                End If
                Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select id from equ_equipo where equipo_serial = @p0 and active = 1 and (@p1 = '' or eid = @p1)", l_str_serial, If(p_str_eid, ""))
                If l_dtt.Rows.Count = 0 Then
                    l_str_noEncontrados &= l_str_serial & vbNewLine
                    l_int_noEncontrados += 1
                    Continue For
                End If
                Dim l_obj_equipo As New equ_equipo(CInt(l_dtt.Rows(0)("id")), p_int_idUsuario)
                l_obj_equipo.a_dbl_horometroActual = l_dbl_horometro
                l_obj_equipo.a_dat_ultimaLectura_fh = l_dat_fecha
                Dim l_str As String = l_obj_equipo.f_strActualizar()
                If l_str = "" Then
                    Dim l_obj_traza As New equ_trazabilidad(p_int_idUsuario)
                    l_obj_traza.a_int_id_equipo = l_obj_equipo.a_int_id
                    l_obj_traza.a_dbl_horometro = l_dbl_horometro
                    l_obj_traza.a_int_id_tipoTrazabilidad = m_int_trazaLectura
                    l_obj_traza.a_dat_fecha_ff = l_dat_fecha
                    l_obj_traza.a_int_id_sucursal = l_obj_equipo.a_int_id_sucursal
                    l_obj_traza.a_int_id_tercero = l_obj_equipo.a_int_id_tercero
                    l_str = l_obj_traza.f_strInsertar("", p_str_eid)
                End If
                If l_str = "" Then l_int_actualizados += 1 Else l_str_errores &= l_str_serial & ": " & l_str & vbNewLine
            Next
            Return l_int_actualizados & " registro(s) actualizados" & vbNewLine &
                   l_int_noEncontrados & " registro(s) no encontrados" & vbNewLine &
                   "SERIALES NO ENCONTRADOS" & vbNewLine & l_str_noEncontrados &
                   If(l_str_errores = "", "", "LECTURAS NO VÁLIDAS" & vbNewLine & l_str_errores)
        End Function

        ''' <summary>El equipo está en un contrato activo (cnt_contratoEquipo); p_dtt_programas recibe sus filas (id_contrato).</summary>
        Public Shared Function f_bln_enContrato(ByVal p_obj_equipo As equ_equipo, Optional ByRef p_dtt_programas As DataTable = Nothing) As Boolean
            p_dtt_programas = capadatos.Idae.f_dtt_consultar("select e.id_contrato from cnt_contratoEquipo e join cnt_contrato c on c.id = e.id_contrato and c.active = 1 where e.id_equipo = @p0 and e.active = 1 order by e.id_contrato", p_obj_equipo.a_int_id)
            Return p_obj_equipo.a_int_id > 0 AndAlso p_dtt_programas.Rows.Count > 0
        End Function

        ''' <summary>
        ''' El equipo sigue en la garantía del distribuidor: no cancelada, antes del vencimiento y, si el modelo maneja
        ''' horómetro con horas de garantía, por debajo de ellas.
        ''' </summary>
        Public Shared Function f_bln_enGarantiaDistribuidor(ByVal p_dat_vencimiento As Date, ByVal p_bol_manejaHorometro As Boolean, ByVal p_dbl_horometro As Double, ByVal p_int_garantiaHoras As Integer, ByVal p_str_garantiaCancelada As String) As Boolean
            If {"1", "True"}.Contains(p_str_garantiaCancelada) OrElse p_dat_vencimiento < Today Then Return False
            Return Not (p_bol_manejaHorometro AndAlso p_int_garantiaHoras > 0 AndAlso p_dbl_horometro > p_int_garantiaHoras)
        End Function

        ''' <summary>El serial no está vacío ni lo tiene otro equipo activo de la empresa: "" o res_mensajes.serialNoValido.</summary>
        Public Shared Function f_str_validarSerial(ByVal p_int_idEquipo As Integer, ByVal p_str_serial As String, ByVal p_str_eid As String) As String
            If Trim(p_str_serial) = "" OrElse capadatos.Idae.f_dtt_consultar("select id from equ_equipo where trim(equipo_serial) = trim(@p0) and id <> @p1 and active = 1 and (@p2 = '' or eid = @p2)", p_str_serial, p_int_idEquipo, If(p_str_eid, "")).Rows.Count > 0 Then
                Return Aplicacion.f_str_textoRecurso("res_mensajes", "serialNoValido")
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Atributos de la prueba (cat_pruebaCheckList_atributo) con el valor tomado en la OT para el equipo, con los nombres que lee
        ''' la lista de chequeo móvil: id_atributo, cat_atributo_atributo, cat_atributo_id_tipoAtributo, cat_atributo_id_seccionAtributo,
        ''' id (del valor), valor (las opciones elegidas separadas por || en el tipo 5, selección múltiple), id_opcionatributo, fechaToma.
        ''' </summary>
        Public Shared Function f_dtt_variablesChecklist(ByVal p_int_idEquipo As Integer, ByVal p_int_idDocumento As Integer, ByVal p_str_eid As String, ByVal p_int_idPrueba As Integer) As DataTable
            Return capadatos.Idae.f_dtt_consultar("select a.id as id_atributo, a.atributo as cat_atributo_atributo, a.id_tipoAtributo as cat_atributo_id_tipoAtributo, " &
                "a.id_seccionAtributo as cat_atributo_id_seccionAtributo, max(v.id) as id, case when a.id_tipoAtributo = 5 then group_concat(cast(v.id_opcionAtributo as char) separator '||') " &
                "else max(v.equipoAtributo) end as valor, coalesce(max(v.id_opcionAtributo), 0) as id_opcionatributo, max(v.fecha_ff) as fechaToma " &
                "from cat_pruebaCheckList_atributo p join cat_atributo a on a.id = p.id_atributo and a.active = 1 " &
                "left join equ_equipoAtributo v on v.id_atributo = a.id and v.id_equipo = @p0 and v.[id_documento.ot] = @p1 and v.id_pruebaCheckList = @p2 and v.active = 1 " &
                "where p.id_pruebaCheckList = @p2 and p.active = 1 group by a.id, a.atributo, a.id_tipoAtributo, a.id_seccionAtributo, p.orden order by p.orden, a.atributo", p_int_idEquipo, p_int_idDocumento, p_int_idPrueba)
        End Function

        ''' <summary>Tipos de trazabilidad (equ_trazabilidad.id_tipoTrazabilidad) que escriben estas reglas.</summary>
        Private Const m_int_trazaLectura As Integer = enu_tipoTrazabilidad.lecturaHorometro
        Private Const m_int_trazaMontaje As Integer = enu_tipoTrazabilidad.montaje
        Private Const m_int_trazaDesmontaje As Integer = enu_tipoTrazabilidad.desmontaje

        ''' <summary>El modelo (cat_catalogo.equipo) maneja horómetro; con p_bol_esEquipo el id es el de un equipo y se mira su modelo.</summary>
        Public Shared Function f_bol_manejaHorometro(ByVal p_int_id As Integer, Optional ByVal p_bol_esEquipo As Boolean = False) As Boolean
            Dim l_int_modelo As Integer = If(p_bol_esEquipo, New equ_equipo(p_int_id, -1).a_int_id_catalogo_equipo, p_int_id)
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select manejaHorometro from [cat_catalogo.equipo] where id = @p0", l_int_modelo)
            Return l_dtt.Rows.Count > 0 AndAlso CBool(l_dtt.Rows(0)(0))
        End Function

        ''' <summary>
        ''' La lectura vale si no es negativa, su fecha no es futura y, desde la última lectura del equipo, no es menor
        ''' que el horómetro actual. Devuelve "" o el mensaje.
        ''' </summary>
        Public Shared Function f_str_horometroValido(ByVal p_dbl_horometro As Double, ByVal p_int_idEquipo As Integer, ByVal p_dat_fecha As Date) As String
            Dim l_obj_equipo As New equ_equipo(p_int_idEquipo, -1)
            If p_dbl_horometro < 0 OrElse p_dat_fecha > Now Then Return Resources.res_mensajes.horometroInvalido
            If p_dat_fecha >= l_obj_equipo.a_dat_ultimaLectura_fh AndAlso p_dbl_horometro < l_obj_equipo.a_dbl_horometroActual Then Return Resources.res_mensajes.horometroInvalido
            Return ""
        End Function

        ''' <summary>Pone la lectura y su fecha en el equipo y la deja en su trazabilidad (con el documento, si lo hay). Devuelve "" o el error.</summary>
        Public Shared Function f_str_actualizarHorometro(ByVal p_int_idEquipo As Integer, ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date, ByVal p_int_idUsuario As Integer, Optional ByVal p_int_idDocumento As Integer = 0) As String
            Return f_str_actualizarHorometro(p_int_idEquipo, 0, p_dbl_horometro, p_dat_fecha, p_int_idUsuario, p_int_idDocumento)
        End Function

        ''' <summary>El equipo y sus componentes montados (equ_equipo.id_equipo = padre), hasta p_int_niveles niveles: id e id_equipo (el padre).</summary>
        Public Shared Function f_dtt_componentesEquipos(ByVal p_int_idEquipo As Integer, ByVal p_int_niveles As Integer, ByVal p_str_columnas As String) As DataTable
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select id, id_equipo from equ_equipo where id = @p0", p_int_idEquipo)
            Dim l_str_ids As String = CStr(p_int_idEquipo)
            For l_int As Integer = 1 To Math.Max(p_int_niveles, 1)
                Dim l_dtt_hijos As DataTable = capadatos.Idae.f_dtt_consultar("select id, id_equipo from equ_equipo where active = 1 and id_equipo in (" & l_str_ids & ") and id not in (" & l_str_ids & ")")
                If l_dtt_hijos.Rows.Count = 0 Then Exit For
                l_dtt.Merge(l_dtt_hijos)
                l_str_ids = String.Join(",", l_dtt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("id"))))
            Next
            Return l_dtt
        End Function

        ''' <summary>Un componente: el equipo está montado en otro o alguna vez lo estuvo (trazabilidad de montaje).</summary>
        Public Shared Function f_bol_esComponente(ByVal p_obj_equipo As equ_equipo, ByVal p_int_idDocumento As Integer) As Boolean
            If p_obj_equipo.a_int_id_equipo > 0 Then Return True
            Return capadatos.Idae.f_dtt_consultar("select id from equ_trazabilidad where active = 1 and id_equipo = @p0 and id_tipoTrazabilidad = @p1 and (@p2 <= 0 or id_documento = @p2)", p_obj_equipo.a_int_id, m_int_trazaMontaje, p_int_idDocumento).Rows.Count > 0
        End Function

        ''' <summary>
        ''' Desmonta el componente de su equipo padre y lo deja en la sucursal del tercero (los que se den): trazabilidad de desmontaje con
        ''' el padre, el documento, la fecha, las notas y la lectura. Devuelve "" o el error.
        ''' </summary>
        Public Shared Function f_str_registrarMovimientoHaciaSucursal(ByVal p_obj_equipo As equ_equipo, ByVal p_int_idTercero As Integer, ByVal p_int_idSucursal As Integer, ByVal p_int_idDocumento As Integer, ByVal p_dat_fecha As Date, ByVal p_str_notas As String, ByVal p_int_idUsuario As Integer, ByVal p_dbl_horometro As Double, ByVal p_int_idReporteTecnico As Integer, ByVal p_int_idEvento As Integer) As String
            Dim l_int_padre As Integer = p_obj_equipo.a_int_id_equipo
            If l_int_padre <= 0 Then Return Resources.res_mensajes.equipoNoMontado
            p_obj_equipo.a_int_id_equipo = 0
            If p_int_idTercero > 0 Then p_obj_equipo.a_int_id_tercero = p_int_idTercero
            If p_int_idSucursal > 0 Then p_obj_equipo.a_int_id_sucursal = p_int_idSucursal
            Dim l_str As String = p_obj_equipo.f_strActualizar()
            If l_str = "" Then l_str = f_str_trazar(p_obj_equipo, m_int_trazaDesmontaje, l_int_padre, p_int_idDocumento, p_dat_fecha, p_str_notas, p_dbl_horometro, p_int_idUsuario, p_int_idReporteTecnico, p_int_idEvento)
            Return l_str
        End Function

        ''' <summary>Monta el componente en el equipo padre (con el documento, si lo hay) y deja la trazabilidad de montaje. Devuelve "" o el error.</summary>
        Public Shared Function f_str_montarComponente(ByVal p_int_idComponente As Integer, ByVal p_int_idPadre As Integer, ByVal p_int_idDocumento As Integer, ByVal p_dat_fecha As Date, ByVal p_str_notas As String, ByVal p_int_idUsuario As Integer) As String
            If p_int_idComponente <= 0 OrElse p_int_idPadre <= 0 OrElse p_int_idComponente = p_int_idPadre Then Return Resources.res_mensajes.noHaySeleccion
            Dim l_obj_componente As New equ_equipo(p_int_idComponente, p_int_idUsuario)
            If l_obj_componente.a_int_id_equipo > 0 Then Return Resources.res_mensajes.equipoYaMontado
            l_obj_componente.a_int_id_equipo = p_int_idPadre
            Dim l_str As String = l_obj_componente.f_strActualizar()
            If l_str = "" Then l_str = f_str_trazar(l_obj_componente, m_int_trazaMontaje, p_int_idPadre, p_int_idDocumento, p_dat_fecha, p_str_notas, 0, p_int_idUsuario)
            Return l_str
        End Function

        Private Shared Function f_str_trazar(ByVal p_obj_equipo As equ_equipo, ByVal p_int_tipo As Integer, ByVal p_int_idPadre As Integer, ByVal p_int_idDocumento As Integer, ByVal p_dat_fecha As Date, ByVal p_str_notas As String, ByVal p_dbl_horometro As Double, ByVal p_int_idUsuario As Integer, Optional ByVal p_int_idReporteTecnico As Integer = 0, Optional ByVal p_int_idEvento As Integer = 0) As String
            Dim l_obj_traza As New equ_trazabilidad(p_int_idUsuario)
            l_obj_traza.a_int_id_equipo = p_obj_equipo.a_int_id
            l_obj_traza.a_int_id_tipoTrazabilidad = p_int_tipo
            l_obj_traza.a_int_id_equipo_padre = p_int_idPadre
            l_obj_traza.a_int_id_documento = p_int_idDocumento
            l_obj_traza.a_dat_fecha_ff = If(p_dat_fecha = Date.MinValue, Now, p_dat_fecha)
            l_obj_traza.a_str_trazabilidad = p_str_notas
            l_obj_traza.a_dbl_horometro = p_dbl_horometro
            l_obj_traza.a_int_id_sucursal = p_obj_equipo.a_int_id_sucursal
            l_obj_traza.a_int_id_tercero = p_obj_equipo.a_int_id_tercero
            l_obj_traza.a_int_id_reporteTecnico = p_int_idReporteTecnico
            l_obj_traza.a_int_id_evento = p_int_idEvento
            Return l_obj_traza.f_strInsertar("", p_obj_equipo.f_str_getEid)
        End Function

        ''' <summary>
        ''' Copia el equipo con otro serial (todas sus columnas salvo id, serial y auditoría). Devuelve el id nuevo, la
        ''' clave del mensaje serialRepetido o el error.
        ''' </summary>
        Public Shared Function f_str_duplicarEquipo(ByVal p_int_idEquipo As Integer, ByVal p_str_serial As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            If capadatos.Idae.f_dtt_consultar("select id from equ_equipo where active = 1 and equipo_serial = @p0", p_str_serial.Trim).Rows.Count > 0 Then Return "serialRepetido"
            Dim l_str_columnas As String = ""
            For Each l_row As DataRow In capadatos.Idae.f_dtt_consultar("select column_name from information_schema.columns where table_schema = database() and table_name = 'equ_equipo' and extra not like '%GENERATED%' and column_name not in ('id', 'uid', 'equipo_serial', 'id_usuario_creo', 'fecha_creo', 'id_usuario_modifico', 'fecha_modifico')").Rows
                l_str_columnas &= "[" & CStr(l_row(0)) & "], "
            Next
            Try
                Return CStr(capadatos.Idae.f_lng_ejecutar(Nothing, "insert into equ_equipo (" & l_str_columnas & "equipo_serial, uid, id_usuario_creo, fecha_creo) select " & l_str_columnas & "@p1, uuid(), @p2, now() from equ_equipo where id = @p0", p_int_idEquipo, p_str_serial.Trim, p_int_idUsuario))
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>Los equipos de la campaña: los de los modelos de su lista de tareas; con p_bol_soloAtendidos, sólo los que tienen trazabilidad con un documento.</summary>
        Public Shared Function f_dtt_equiposCampana(ByVal p_int_idCampana As Integer, ByVal p_bol_soloAtendidos As Boolean, ByVal p_str_eid As String, ByVal p_str_filtro As String) As DataTable
            Dim l_int_tempario As Integer = New equ_campana(p_int_idCampana, -1).a_int_id_catalogo_tempario
            Dim l_str_filtro As String = "active = 1 and [id_catalogo.equipo] in (select [id_catalogo.equipo] from [cat_catalogo.equipo_catalogo.tempario] where active = 1 and [id_catalogo.tempario] = " & l_int_tempario & ")"
            If p_bol_soloAtendidos Then l_str_filtro &= " and id in (select id_equipo from equ_trazabilidad where active = 1 and id_documento > 0)"
            If p_str_filtro <> "" Then l_str_filtro &= " and " & p_str_filtro
            Return equ_equipo.f_dttequ_equipos(l_str_filtro, "equipo", "id, equipo, equipo_serial, equipo_codigo", p_str_eid)
        End Function

        ''' <summary>
        ''' La forma de 10 argumentos (010 ort_variables y el reporte técnico): actualiza la traza p_int_idTraza o, sin ella,
        ''' pone la lectura en el equipo (y su estado, si viene) y la deja en una traza nueva del tipo, OT y reporte dados.
        ''' </summary>
        Public Shared Function f_str_actualizarHorometro(ByVal p_int_idEquipo As Integer, ByVal p_int_idTraza As Integer, ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date, ByVal p_int_idUsuario As Integer, ByVal p_enu_tipo As enu_tipoTraza, ByVal p_str_traza As String, ByVal p_int_idOT As Integer, ByVal p_int_idReporte As Integer, ByVal p_int_idEstado As Integer) As String
            If p_dat_fecha.Year <= 1900 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "fechaInvalida")
            If p_int_idTraza > 0 Then Return capadatos.Idae.f_str_ejecutarComandoSQL("update equ_trazabilidad set horometro = @p1, fecha_ff = @p2, id_usuario_modifico = @p3, fecha_modifico = now() where id = @p0", p_int_idTraza, p_dbl_horometro, p_dat_fecha, p_int_idUsuario)
            Return f_str_actualizarHorometro(p_int_idEquipo, p_int_idReporte, p_dbl_horometro, p_dat_fecha, p_int_idUsuario, p_int_idOT, p_int_idEstado, CInt(p_enu_tipo), p_str_traza)
        End Function

        ''' <summary>Guarda el movimiento del equipo (su traza nueva y el equipo); "" o el error.</summary>
        Public Shared Function f_str_regMovimiento(ByVal p_obj_traza As equ_trazabilidad, ByVal p_obj_equipo As equ_equipo, ByVal p_str_licencia As String, ByVal p_str_eid As String) As String
            Dim l_str As String = p_obj_traza.f_strInsertar(p_str_licencia, p_str_eid, Nothing)
            If l_str <> "" Then Return l_str
            Return p_obj_equipo.f_strActualizar(Nothing)
        End Function

        ''' <summary>
        ''' Variables del equipo (cat_atributo.esVariable) agrupadas por sección: una fila de sección (id_atributo vacío, id -1) y
        ''' sus atributos con límites (valorMinimo, valorMaximo), el último valor registrado (ultimovalor) y el valor tomado en el
        ''' reporte p_int_idReporte (valor, y su id; 0 sin él).
        ''' </summary>
        Public Shared Function f_dtt_variablesAgrupadas(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer, ByVal p_int_idOT As Integer, ByVal p_int_idReporte As Integer) As DataTable
            Return Idae.f_dtt_consultar("select * from (select s.id as seccion, s.orden, 0 as o, null as id_atributo, s.seccionAtributo as cat_atributo_atributo, '' as valorMinimo, '' as valorMaximo, 0 as esObligatorio, '' as ultimovalor, '' as valor, -1 as id from cat_seccionAtributo s where s.active = 1 and exists (select 1 from cat_atributo a where a.id_seccionAtributo = s.id and a.esVariable = 1 and a.active = 1) " &
                "union all select a.id_seccionAtributo, ifnull(s.orden, 0), 1, a.id, a.atributo, ifnull(a.valorMinimo, ''), ifnull(a.valorMaximo, ''), a.esObligatorio, ifnull((select v.equipoAtributo from equ_equipoAtributo v where v.id_equipo = @p0 and v.id_atributo = a.id and v.active = 1 order by v.fecha_ff desc, v.id desc limit 1), ''), " &
                "ifnull((select v.equipoAtributo from equ_equipoAtributo v where v.id_equipo = @p0 and v.id_atributo = a.id and v.active = 1 and v.id_reporteTecnico = @p1 and @p1 > 0 limit 1), ''), " &
                "ifnull((select v.id from equ_equipoAtributo v where v.id_equipo = @p0 and v.id_atributo = a.id and v.active = 1 and v.id_reporteTecnico = @p1 and @p1 > 0 limit 1), 0) " &
                "from cat_atributo a left join cat_seccionAtributo s on s.id = a.id_seccionAtributo where a.esVariable = 1 and a.active = 1) x order by orden, seccion, o, cat_atributo_atributo", p_int_idEquipo, p_int_idReporte)
        End Function
    End Class

End Namespace
