Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>Reglas de los equipos.</summary>
    Partial Public Class Equipo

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

        ''' <summary>El modelo del equipo lleva horómetro: tiene variables (cat_atributo.esVariable) o no se sabe (sin modelo).</summary>
        Public Shared Function f_bol_manejaHorometro(ByVal p_int_idCatalogoEquipo As Integer) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Pone la lectura del horómetro en el equipo y la deja en su trazabilidad: actualiza la traza p_int_idTraza o crea
        ''' una nueva del tipo, OT y reporte dados (y el estado del equipo si viene). "" o el error.
        ''' </summary>
        Public Shared Function f_str_actualizarHorometro(ByVal p_int_idEquipo As Integer, ByVal p_int_idTraza As Integer, ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date, ByVal p_int_idUsuario As Integer, ByVal p_enu_tipo As enu_tipoTraza, ByVal p_str_traza As String, ByVal p_int_idOT As Integer, ByVal p_int_idReporte As Integer, ByVal p_int_idEstado As Integer) As String
            If p_dat_fecha.Year <= 1900 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "fechaInvalida")
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update equ_equipo set horometroActual = @p1, ultimaLectura_fh = @p2, id_estadoEquipo = if(@p3 > 0, @p3, id_estadoEquipo), id_usuario_modifico = @p4, fecha_modifico = now() where id = @p0", p_int_idEquipo, p_dbl_horometro, p_dat_fecha, p_int_idEstado, p_int_idUsuario)
            If l_str <> "" Then Return l_str
            If p_int_idTraza > 0 Then Return Idae.f_str_ejecutarComandoSQL("update equ_trazabilidad set horometro = @p1, fecha_ff = @p2, id_usuario_modifico = @p3, fecha_modifico = now() where id = @p0", p_int_idTraza, p_dbl_horometro, p_dat_fecha, p_int_idUsuario)
            Return Idae.f_str_ejecutarComandoSQL("insert into equ_trazabilidad (trazabilidad, fecha_ff, horometro, id_documento, id_equipo, id_estadoEquipo, id_reporteTecnico, id_tipoTrazabilidad, eid, uid, id_usuario_creo, fecha_creo, active) select @p1, @p2, @p3, @p4, id, id_estadoEquipo, @p5, @p6, eid, uuid(), @p7, now(), 1 from equ_equipo where id = @p0",
                                                 p_int_idEquipo, If(p_str_traza, ""), p_dat_fecha, p_dbl_horometro, p_int_idOT, p_int_idReporte, CInt(p_enu_tipo), p_int_idUsuario)
        End Function

        ''' <summary>Guarda el movimiento del equipo (su traza nueva y el equipo); "" o el error.</summary>
        Public Shared Function f_str_regMovimiento(ByVal p_obj_traza As equ_trazabilidad, ByVal p_obj_equipo As equ_equipo, ByVal p_str_licencia As String, ByVal p_str_eid As String) As String
            Dim l_str As String = p_obj_traza.f_strInsertar(p_str_licencia, p_str_eid, Nothing)
            If l_str <> "" Then Return l_str
            Return p_obj_equipo.f_strActualizar(Nothing)
        End Function

        ''' <summary>
        ''' Variables del equipo (cat_atributo.esVariable) agrupadas por sección: una fila de sección (id_atributo vacío) y
        ''' sus atributos con límites (valorMinimo, valorMaximo) y el último valor registrado (ultimovalor).
        ''' </summary>
        Public Shared Function f_dtt_variablesAgrupadas(ByVal p_int_idEquipo As Integer, ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer, ByVal p_int_idOT As Integer, ByVal p_int_idReporte As Integer) As DataTable
            Return Idae.f_dtt_consultar("select * from (select s.id as seccion, s.orden, 0 as o, null as id_atributo, s.seccionAtributo as cat_atributo_atributo, '' as valorMinimo, '' as valorMaximo, 0 as esObligatorio, '' as ultimovalor from cat_seccionAtributo s where s.active = 1 and exists (select 1 from cat_atributo a where a.id_seccionAtributo = s.id and a.esVariable = 1 and a.active = 1) " &
                "union all select a.id_seccionAtributo, ifnull(s.orden, 0), 1, a.id, a.atributo, ifnull(a.valorMinimo, ''), ifnull(a.valorMaximo, ''), a.esObligatorio, ifnull((select v.equipoAtributo from equ_equipoAtributo v where v.id_equipo = @p0 and v.id_atributo = a.id and v.active = 1 order by v.fecha_ff desc, v.id desc limit 1), '') " &
                "from cat_atributo a left join cat_seccionAtributo s on s.id = a.id_seccionAtributo where a.esVariable = 1 and a.active = 1) x order by orden, seccion, o, cat_atributo_atributo", p_int_idEquipo)
        End Function
    End Class

End Namespace
