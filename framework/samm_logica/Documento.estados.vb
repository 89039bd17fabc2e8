Imports capadatos

Namespace samm_logica

    Partial Public Class Documento

        ''' <summary>
        ''' Los estados a los que el perfil puede llevar el documento: los de su tipo, desde el actual en adelante (o los
        ''' que permiten regresar), y para un perfil distinto del 1 sólo los de doc_estadoTipoDocumento_perfil.
        ''' Columnas id, estadoTipoDocumento, estadoTipoDocumento_codigo, orden.
        ''' </summary>
        Public Shared Function f_dtt_estadosDocumentoActual(ByVal p_int_idDocumento As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_int_idPerfil As Integer) As DataTable
            Return Idae.f_dtt_consultar("select e.id, e.estadoTipoDocumento, e.estadoTipoDocumento_codigo, e.orden from doc_documento d " &
                "join doc_estadoTipoDocumento e on e.id_tipoDocumento = d.id_tipodocumento and e.active = 1 " &
                "left join doc_estadoTipoDocumento a on a.id = d.id_estadoTipoDocumento " &
                "where d.id = @p0 and (a.id is null or e.orden >= a.orden or e.puedeRegresar = 1) " &
                "and (@p1 = 1 or exists (select 1 from doc_estadoTipoDocumento_perfil p where p.id_estadoTipoDocumento = e.id and p.id_perfil = @p1 and p.active = 1)) " &
                "order by e.orden, e.id", p_int_idDocumento, p_int_idPerfil)
        End Function

        ''' <summary>
        ''' Lleva el documento al estado y deja el cambio en su historia (doc_documento_estadoTipoDocumento); "" o el error.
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
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update doc_documento set id_estadoTipoDocumento = @p0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p2", p_int_idEstado, p_int_idUsuario, p_obj_documento.a_int_id)
            If l_str <> "" Then Return l_str
            p_obj_documento.a_int_id_estadoTipoDocumento = p_int_idEstado
            Return Idae.f_str_ejecutarComandoSQL("insert into doc_documento_estadoTipoDocumento (id_documento, id_estadoTipoDocumento, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, uuid(), @p3, now(), 1)",
                                                 p_obj_documento.a_int_id, p_int_idEstado, p_str_eid, p_int_idUsuario)
        End Function

        ''' <summary>La forma con una marca antes de las observaciones (15 y 16 argumentos): el mismo cambio de estado.</summary>
        Public Function f_str_cambiarEstadoDocumento(ByVal p_obj_documento As samm_datos.doc_documento, ByVal p_int_idEstado As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eidConfig As String, ByVal p_str_eidEstado As String,
                                                     ByVal p_bol_marca As Boolean, ByVal p_str_observaciones As String, ByVal p_dat_fecha As Date, ByVal p_bol_validar As Boolean,
                                                     ByVal p_obj_adicional1 As Object, ByVal p_obj_adicional2 As Object, ByVal p_obj_adicional3 As Object, Optional ByVal p_bol_marca2 As Boolean = False, Optional ByVal p_str_adicional As String = "") As String
            Return f_str_cambiarEstadoDocumento(p_obj_documento, p_int_idEstado, p_str_eid, p_str_licencia, p_int_idUsuario, p_str_eidConfig, p_str_eidEstado, p_str_observaciones, p_dat_fecha, p_bol_validar, p_obj_adicional1, p_obj_adicional2, p_obj_adicional3)
        End Function
    End Class

End Namespace
