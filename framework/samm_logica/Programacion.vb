Imports capadatos

Namespace samm_logica

    ''' <summary>Tipos de programación (ort_programacion.id_tipoProgramacion).</summary>
    Public Enum enu_tipoProgramacion
        orden_trabajo = 1
        Programada = 2
        NoDisponible = 3
    End Enum

    ''' <summary>Programación de los técnicos en las órdenes de trabajo.</summary>
    Public Class Programacion

        ''' <summary>Las programaciones (desde_fh y técnico seg_usuario_nombre), una por inicio y técnico, en orden de inicio.</summary>
        Public Function f_dtt_agrupadaProgramaciones(ByVal p_dtt As DataTable) As DataTable
            If p_dtt.Rows.Count = 0 Then Return p_dtt
            Dim l_dtv As New DataView(p_dtt) With {.Sort = "desde_fh"}
            Return l_dtv.ToTable(True, "desde_fh", "seg_usuario_nombre")
        End Function

        ''' <summary>
        ''' Programa los técnicos (ids separados por comas) en las órdenes ("id|texto") en el primer día elegido del rango,
        ''' de la hora inicial a la final: cada técnico todas las órdenes (p_bol_todos) o las órdenes repartidas entre ellos.
        ''' Un técnico ya programado en ese horario no se programa (motivo "cruce") salvo con p_bol_parciales. Devuelve
        ''' "ok|&lt;xml&gt;" con una fila por orden y técnico (ot, tecnico, desde, motivo), o el error.
        ''' </summary>
        Public Shared Function f_str_generarProgramacionMasivaContrato(ByVal p_arl_ots As ArrayList, ByVal p_str_tecnicos As String, ByVal p_dat_inicio As Date, ByVal p_dat_fin As Date,
                                                                       ByVal p_str_comentario As String, ByVal p_int_idUsuario As Integer, ByVal p_lst_dias As List(Of DayOfWeek),
                                                                       ByVal p_bol_parciales As Boolean, ByVal p_bol_todos As Boolean, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            Dim l_dat_dia As Date = p_dat_inicio.Date
            While l_dat_dia <= p_dat_fin.Date AndAlso Not p_lst_dias.Contains(l_dat_dia.DayOfWeek)
                l_dat_dia = l_dat_dia.AddDays(1)
            End While
            If l_dat_dia > p_dat_fin.Date Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "fechaInvalida")
            Dim l_dat_desde As Date = l_dat_dia.Add(p_dat_inicio.TimeOfDay)
            Dim l_dat_hasta As Date = l_dat_dia.Add(p_dat_fin.TimeOfDay)
            Dim l_intV_tecnicos As Integer() = p_str_tecnicos.Split(","c).Where(Function(t) t.Trim <> "").Select(Function(t) CInt(t)).ToArray
            Dim l_dtt As New DataTable("programacion")
            For Each l_str As String In {"ot", "tecnico", "desde", "motivo"}
                l_dtt.Columns.Add(l_str)
            Next
            For l_int_i As Integer = 0 To p_arl_ots.Count - 1
                Dim l_int_ot As Integer = CInt(CStr(p_arl_ots(l_int_i)).Split("|"c)(0))
                For Each l_int_tecnico As Integer In If(p_bol_todos, l_intV_tecnicos, {l_intV_tecnicos(l_int_i Mod l_intV_tecnicos.Length)})
                    Dim l_str_motivo As String = "ok"
                    Dim l_bol_cruce As Boolean = Idae.f_dtt_consultar("select id from ort_programacion where active = 1 and id_usuario = @p0 and desde_fh < @p2 and hasta_fh > @p1", l_int_tecnico, l_dat_desde, l_dat_hasta).Rows.Count > 0
                    If l_bol_cruce AndAlso Not p_bol_parciales Then
                        l_str_motivo = "cruce"
                    Else
                        Dim l_obj As New samm_datos.ort_programacion(p_int_idUsuario) With {.a_int_id_documento_ot = l_int_ot, .a_int_id_usuario = l_int_tecnico, .a_dat_desde_fh = l_dat_desde,
                            .a_dat_hasta_fh = l_dat_hasta, .a_int_id_tipoProgramacion = enu_tipoProgramacion.orden_trabajo, .a_str_comentario = p_str_comentario,
                            .a_dbl_duracion = (l_dat_hasta - l_dat_desde).TotalHours}
                        Dim l_str_error As String = l_obj.f_strInsertar(p_str_licencia, p_str_eid)
                        If l_str_error <> "" Then l_str_motivo = l_str_error
                    End If
                    l_dtt.Rows.Add(l_int_ot, l_int_tecnico, l_dat_desde.ToString("dd/MM/yyyy HH:mm"), l_str_motivo)
                Next
            Next
            Dim l_dts As New DataSet("resultado")
            l_dts.Tables.Add(l_dtt)
            Return "ok|" & l_dts.GetXml()
        End Function

        ''' <summary>Deja al técnico o usuario como coordinador de las órdenes. "" o el error.</summary>
        Public Shared Function f_str_asignarTecnicoOts(ByVal p_arl_ots As ArrayList, ByVal p_str_idTecnico As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            For Each l_obj_ot As Object In p_arl_ots
                Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update [doc_documento.ot] set id_usuario_coordinador = @p0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p2", CInt(p_str_idTecnico), p_int_idUsuario, CInt(l_obj_ot))
                If l_str <> "" Then Return l_str
            Next
            Return ""
        End Function
    End Class

End Namespace
