Imports capadatos

Namespace samcore

    ''' <summary>Alta y cambio de sucursales de terceros; responden "ok|&lt;id&gt;" o "error|&lt;mensaje&gt;".</summary>
    Public Interface Isucursal
        ''' <summary>
        ''' Creates the branch when p_int_id is 0 and changes it otherwise; the answer is
        ''' "ok|&lt;id&gt;" or "error|&lt;message&gt;".
        ''' </summary>
        Function f_str_sucursal(ByVal p_int_id As Integer, ByVal p_int_idSucursalPadre As Integer, ByVal p_int_idTercero As Integer, ByVal p_int_idZona As Integer, ByVal p_int_idCiudad As Integer, ByVal p_int_idEstadoTercero As Integer,
                                ByVal p_str_sucursal As String, ByVal p_str_codigo As String, ByVal p_str_contacto As String, ByVal p_str_telefono As String, ByVal p_str_fax As String, ByVal p_str_email As String, ByVal p_str_direccion As String,
                                ByVal p_bol_paraVenta As Boolean, ByVal p_bol_paraSoporte As Boolean, ByVal p_bol_paraAlquiler As Boolean, ByVal p_int_idAsesor As Integer, ByVal p_int_idTecnico As Integer) As String
    End Interface

    ''' <summary>
    ''' Binds the acting user and the company (eid) that the code check and the insert below use.
    ''' </summary>
    Public Class Fabricasucursal
        Public Shared Function obtenerSucursal(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As Isucursal
            Return New Sucursal(p_int_idUsuario, p_str_eid)
        End Function
    End Class

    Public Class Sucursal
        Implements Isucursal
        ''' <summary>
        ''' User passed to ter_sucursal as the one who saves the record.
        ''' </summary>
        Private ReadOnly m_int_idUsuario As Integer
        ''' <summary>
        ''' Company that scopes the uniqueness check on the branch code and is passed to the insert.
        ''' </summary>
        Private ReadOnly m_str_eid As String

        ''' <summary>
        ''' Leaves the user at 0 and the company at Nothing; the other constructor sets both.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String)
            m_int_idUsuario = p_int_idUsuario
            m_str_eid = p_str_eid
        End Sub

        ''' <summary>
        ''' Crea (id 0) o cambia la sucursal. Los sí/no de venta, soporte y alquiler los pone el formulario en el objeto;
        ''' aquí sólo se guardan si el registro es nuevo. El código no se repite en la empresa.
        ''' </summary>
        Public Function f_str_sucursal(ByVal p_int_id As Integer, ByVal p_int_idSucursalPadre As Integer, ByVal p_int_idTercero As Integer, ByVal p_int_idZona As Integer, ByVal p_int_idCiudad As Integer, ByVal p_int_idEstadoTercero As Integer,
                                       ByVal p_str_sucursal As String, ByVal p_str_codigo As String, ByVal p_str_contacto As String, ByVal p_str_telefono As String, ByVal p_str_fax As String, ByVal p_str_email As String, ByVal p_str_direccion As String,
                                       ByVal p_bol_paraVenta As Boolean, ByVal p_bol_paraSoporte As Boolean, ByVal p_bol_paraAlquiler As Boolean, ByVal p_int_idAsesor As Integer, ByVal p_int_idTecnico As Integer) As String Implements Isucursal.f_str_sucursal
            ' id <> @p1 skips the branch being edited, so it may keep its own code; with id 0 no
            ' existing row is skipped. An empty code skips the check entirely, so several branches
            ' can share "". Only active branches of the same company block the save.
            If p_str_codigo <> "" AndAlso Idae.f_dtt_consultar("select id from ter_sucursal where sucursal_codigo = @p0 and id <> @p1 and active = 1 and eid = @p2", p_str_codigo, p_int_id, m_str_eid).Rows.Count > 0 Then
                Return respuesta.error.ToString & "|" & samm_logica.Aplicacion.f_str_textoRecurso("res_mensajes", "codigoRepetido")
            End If
            ' Built from the id and the user; the id decides below whether it is inserted or
            ' updated.
            Dim l_obj As New samm_datos.ter_sucursal(p_int_id, m_int_idUsuario)
            With l_obj
                .a_int_id_sucursal = p_int_idSucursalPadre
                .a_int_id_tercero = p_int_idTercero
                .a_int_id_zona = p_int_idZona
                .a_int_id_estadoTercero = p_int_idEstadoTercero
                .a_str_sucursal = p_str_sucursal
                .a_str_sucursal_codigo = p_str_codigo
                .a_str_contacto = p_str_contacto
                .a_str_telefono = p_str_telefono
                .a_str_Fax = p_str_fax
                .a_str_Email = p_str_email
                .a_str_Direccion = p_str_direccion
                .a_int_id_usuario_asesor = p_int_idAsesor
                .a_int_id_usuario_tecnico = p_int_idTecnico
                .a_bol_paraVenta = p_bol_paraVenta
                .a_bol_paraSoporte = p_bol_paraSoporte
                .a_bol_paraAlquiler = p_bol_paraAlquiler
            End With
            ' Inserts for id 0, with eid as the company, and updates otherwise; an empty string
            ' from either call means it succeeded.
            Dim l_str As String = If(p_int_id = 0, l_obj.f_strInsertar("", m_str_eid), l_obj.f_strActualizar())
            If l_str <> "" Then Return respuesta.error.ToString & "|" & l_str
            ' The id reported is read from the object after saving, so a new branch answers with
            ' the id it was given.
            Return respuesta.ok.ToString & "|" & l_obj.a_int_id
        End Function

        ''' <summary>Deja activas en la sucursal sólo las listas de precios de la lista "1,2,3"; "" o el error.</summary>
        Public Function f_str_asignarListasSucursal(ByVal p_int_idSucursal As Integer, ByVal p_str_listas As String, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_str_licencia As String) As String
            ' Every active list of the branch is switched off first, so the insert loop rebuilds
            ' the whole set. An empty p_str_listas therefore leaves the branch with no active
            ' lists. This method takes user and company as parameters, not from the fields.
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update ter_sucursal_listaprecio set active = 0, id_usuario_modifico = @p1, fecha_modifico = now() where id_sucursal = @p0 and active = 1", p_int_idSucursal, p_int_idUsuario)
            For Each l_str_lista As String In If(p_str_listas, "").Split(","c)
                ' Once a statement fails, l_str is non-empty and every later entry is skipped, so
                ' the first error is what gets returned. Entries whose Val is 0 or less are
                ' skipped. For example, "1,,abc,4" inserts lists 1 and 4, and "2.7" is stored as
                ' CInt(2.7) = 3.
                If l_str <> "" OrElse Val(l_str_lista) <= 0 Then Continue For
                l_str = Idae.f_str_ejecutarComandoSQL("insert into ter_sucursal_listaprecio (id_sucursal, id_listaprecio, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, uuid(), @p3, now(), 1)",
                                                      p_int_idSucursal, CInt(Val(l_str_lista)), p_str_eid, p_int_idUsuario)
            Next
            ' "" when the deactivation and all inserts succeeded; if the deactivation failed, no
            ' list is inserted.
            Return l_str
        End Function
    End Class

End Namespace
