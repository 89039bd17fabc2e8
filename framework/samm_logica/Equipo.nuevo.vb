Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>Reglas de los equipos.</summary>
    Partial Public Class Equipo

        ''' <summary>El equipo del modelo (cat_catalogo.equipo) lleva horómetro.</summary>
        Public Shared Function f_bol_manejaHorometro(ByVal p_int_idCatalogoEquipo As Integer) As Boolean
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select manejaHorometro from [cat_catalogo.equipo] where id = @p0", p_int_idCatalogoEquipo)
            Return l_dtt.Rows.Count > 0 AndAlso CBool(l_dtt.Rows(0)(0))
        End Function

        ''' <summary>La lectura es válida ("") si no baja de la última del equipo ni es posterior a hoy; si no, el motivo.</summary>
        Public Shared Function f_str_horometroValido(ByVal p_dbl_horometro As Double, ByVal p_int_idEquipo As Integer, ByVal p_dat_fecha As Date) As String
            Dim l_obj As New equ_equipo(p_int_idEquipo, -1)
            If p_dbl_horometro < l_obj.a_dbl_horometroActual Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "horometroInvalido")
            If p_dat_fecha.Date > Now.Date Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "fechaInvalida")
            Return ""
        End Function

        ''' <summary>Pone la lectura y su fecha en el equipo y la deja en su trazabilidad con el documento que la tomó; "" o el error.</summary>
        Public Shared Function f_str_actualizarHorometro(ByVal p_int_idEquipo As Integer, ByVal p_int_idReporte As Integer, ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date, ByVal p_int_idUsuario As Integer, ByVal p_int_idDocumento As Integer) As String
            Dim l_obj As New equ_equipo(p_int_idEquipo, p_int_idUsuario)
            l_obj.a_dbl_horometroActual = p_dbl_horometro
            l_obj.a_dat_ultimaLectura_fh = p_dat_fecha
            Dim l_str As String = l_obj.f_strActualizar()
            If l_str <> "" Then Return l_str
            Return f_str_insertarTrazabilidad(l_obj, p_int_idDocumento, p_int_idReporte, p_dbl_horometro, p_dat_fecha, l_obj.a_int_id_sucursal, "", "", p_int_idUsuario)
        End Function

        ''' <summary>El documento pasa a usar el equipo: queda en la trazabilidad del equipo con la sucursal del documento; "" o el error.</summary>
        Public Shared Function f_str_actualizarTrazabilidadDocumento(ByVal p_int_idDocumento As Integer, ByVal p_int_idEquipo As Integer, ByVal p_int_idSucursal As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer) As String
            If p_int_idEquipo <= 0 Then Return ""
            Dim l_obj As New equ_equipo(p_int_idEquipo, p_int_idUsuario)
            Return f_str_insertarTrazabilidad(l_obj, p_int_idDocumento, 0, l_obj.a_dbl_horometroActual, Now, p_int_idSucursal, p_str_eid, p_str_licencia, p_int_idUsuario)
        End Function

        Private Shared Function f_str_insertarTrazabilidad(ByVal p_obj_equipo As equ_equipo, ByVal p_int_idDocumento As Integer, ByVal p_int_idReporte As Integer, ByVal p_dbl_horometro As Double, ByVal p_dat_fecha As Date,
                                                           ByVal p_int_idSucursal As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer) As String
            Dim l_obj_traza As New equ_trazabilidad(p_int_idUsuario)
            l_obj_traza.a_int_id_equipo = p_obj_equipo.a_int_id
            l_obj_traza.a_int_id_documento = p_int_idDocumento
            l_obj_traza.a_int_id_reporteTecnico = p_int_idReporte
            l_obj_traza.a_dbl_horometro = p_dbl_horometro
            l_obj_traza.a_dat_fecha_ff = p_dat_fecha
            l_obj_traza.a_int_id_sucursal = p_int_idSucursal
            l_obj_traza.a_int_id_tercero = p_obj_equipo.a_int_id_tercero
            Return l_obj_traza.f_strInsertar(p_str_licencia, If(p_str_eid = "", samm_web.web.f_str_empresaActual(), p_str_eid))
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
    End Class

End Namespace
