Imports capadatos.samm_datos

Namespace samm_logica

    ''' <summary>Los terceros de los que un usuario es contacto (ter_contacto.id_usuario).</summary>
    Public Class Tercero

        ''' <summary>
        ''' El nombre del otro tercero activo de la empresa con esa identificación (tercero_nit), o "" si no lo hay o la
        ''' identificación está vacía. p_int_idTercero es el propio registro, que no cuenta; p_bol_incluirInactivos cuenta también
        ''' los desactivados.
        ''' </summary>
        Public Shared Function f_str_nitExistente(ByVal p_int_idTercero As Integer, ByVal p_str_nit As String, ByVal p_str_eid As String, ByVal p_bol_incluirInactivos As Boolean) As String
            If Trim(p_str_nit) = "" Then Return ""
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select tercero from ter_tercero where trim(tercero_nit) = trim(@p0) and id <> @p1 and (@p2 = '' or eid = @p2) and (active = 1 or @p3 = 1) limit 1",
                                                           p_str_nit, p_int_idTercero, If(p_str_eid, ""), If(p_bol_incluirInactivos, 1, 0))
            Return If(l_dtt.Rows.Count > 0, Convert.ToString(l_dtt.Rows(0)(0)), "")
        End Function

        ''' <summary>
        ''' El usuario que cambia de jefe pasa de los terceros del jefe anterior a los del nuevo: se desactivan sus contactos
        ''' en los terceros del anterior y se le crea uno, con sus datos, en cada tercero del nuevo en que no lo es.
        ''' </summary>
        Public Shared Sub s_editarContactosDelJefe(ByVal p_int_idUsuario As Integer, ByVal p_int_idJefe As Integer, ByVal p_int_idJefeAnterior As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuarioActual As Integer)
            If p_int_idJefeAnterior > 0 Then
                Idae.f_str_ejecutarComandoSQL("update ter_contacto c join (select distinct id_tercero from ter_contacto where id_usuario = @p1 and active = 1) j on j.id_tercero = c.id_tercero " &
                    "set c.active = 0, c.id_usuario_modifico = @p2, c.fecha_modifico = now() where c.id_usuario = @p0 and c.active = 1", p_int_idUsuario, p_int_idJefeAnterior, p_int_idUsuarioActual)
            End If
            If p_int_idJefe <= 0 Then Return
            Dim l_obj_usuario As New seg_usuario(p_int_idUsuario, p_int_idUsuarioActual)
            For Each l_row As DataRow In Idae.f_dtt_consultar("select distinct id_tercero from ter_contacto where id_usuario = @p0 and active = 1 and id_tercero not in " &
                                                              "(select id_tercero from ter_contacto where id_usuario = @p1 and active = 1)", p_int_idJefe, p_int_idUsuario).Rows
                Dim l_obj_contacto As New ter_contacto(p_int_idUsuarioActual)
                l_obj_contacto.a_int_id_tercero = CInt(l_row(0))
                l_obj_contacto.a_int_id_usuario = p_int_idUsuario
                l_obj_contacto.a_str_contacto = l_obj_usuario.a_str_nombre
                l_obj_contacto.a_str_Email = l_obj_usuario.a_str_email
                l_obj_contacto.a_str_telefono = l_obj_usuario.a_str_telefono
                l_obj_contacto.a_str_Direccion = l_obj_usuario.a_str_direccion
                l_obj_contacto.f_strInsertar(p_str_licencia, p_str_eid)
            Next
        End Sub
    End Class

End Namespace
