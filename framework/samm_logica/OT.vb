Namespace samm_logica

    ''' <summary>Reglas de las órdenes de trabajo.</summary>
    Partial Public Class OT

        ''' <summary>
        ''' Texto de la orden (documento.ot) armado con el equipo, su serial, la sucursal y el cliente:
        ''' "equipo (serial) - sucursal - cliente", sin las partes vacías.
        ''' </summary>
        Public Shared Function f_str_CMMOT(ByVal p_str_serial As String, ByVal p_str_equipo As String, ByVal p_str_sucursal As String, ByVal p_str_tercero As String) As String
            Dim l_str_equipo As String = If(p_str_equipo, "").Trim
            If If(p_str_serial, "").Trim <> "" Then l_str_equipo = (l_str_equipo & " (" & p_str_serial.Trim & ")").Trim
            Return String.Join(" - ", {l_str_equipo, If(p_str_sucursal, "").Trim, If(p_str_tercero, "").Trim}.Where(Function(s) s <> ""))
        End Function

        ''' <summary>
        ''' La OT se puede cerrar si tiene al menos un reporte técnico activo y su equipo no tiene variables que bloqueen el
        ''' cierre (cat_catalogo.equipo_atributo.bloquearCierreOT) sin valor en la OT. "" o el motivo.
        ''' </summary>
        Public Shared Function f_str_permitirCierreOT(ByVal p_obj_ot As capadatos.samm_datos.doc_documento, ByVal p_str_eidModelo As String, ByVal p_str_eidFlujo As String, ByVal p_str_eidDocumento As String, ByVal p_bol_validarReporte As Boolean) As String
            If p_bol_validarReporte AndAlso capadatos.Idae.f_dtt_consultar("select id from ort_reporteTecnico where [id_documento.ot] = @p0 and active = 1", p_obj_ot.a_int_id).Rows.Count = 0 Then
                Return Aplicacion.f_str_textoRecurso("res_mensajes", "otSinReporte")
            End If
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select a.atributo from equ_equipo e join [cat_catalogo.equipo_atributo] ea on ea.[id_catalogo.equipo] = e.[id_catalogo.equipo] and ea.active = 1 and ea.bloquearCierreOT = 1 " &
                "join cat_atributo a on a.id = ea.id_atributo where e.id = @p1 and not exists (select 1 from equ_equipoAtributo v where v.id_equipo = e.id and v.id_atributo = a.id and v.[id_documento.ot] = @p0 and v.active = 1)", p_obj_ot.a_int_id, p_obj_ot.a_int_id_equipo)
            If l_dtt.Rows.Count > 0 Then Return Aplicacion.f_str_textoRecurso("res_mensajes", "variablesObligatoriasCierre") & ": " & String.Join(", ", l_dtt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
            Return ""
        End Function
    End Class

End Namespace
