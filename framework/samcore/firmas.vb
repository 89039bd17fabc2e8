Imports capadatos

Namespace samcore

    ''' <summary>Resultado de las operaciones que responden "&lt;respuesta&gt;|&lt;dato o mensaje&gt;".</summary>
    Public Enum respuesta
        exitoso
        exito
        fallido
        afirmacion
        negacion
        ok
        [error]
    End Enum

    ''' <summary>El contacto de tercero (ter_contacto) de un usuario.</summary>
    Public Interface IContacto
        ReadOnly Property a_int_id As Integer
        ReadOnly Property a_bol_tieneCodigoAcceso As Boolean
    End Interface

    Public Class FabricaContacto
        Public Shared Function f_obj_obtenerContacto(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As IContacto
            Return New Contacto(p_int_idUsuario, p_str_eid)
        End Function
    End Class

    Public Class Contacto
        Implements IContacto
        Private ReadOnly m_int_id As Integer
        Private ReadOnly m_bol_tieneCodigoAcceso As Boolean

        Public Sub New(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String)
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id, codigoacceso from ter_contacto where id_usuario = @p0 and id_usuario <> 0 and active = 1 and (@p1 = '' or eid = @p1) order by id", p_int_idUsuario, If(p_str_eid, ""))
            If l_dtt.Rows.Count = 0 Then Return
            m_int_id = CInt(l_dtt.Rows(0)("id"))
            m_bol_tieneCodigoAcceso = Convert.ToString(l_dtt.Rows(0)("codigoacceso")) <> ""
        End Sub

        Public ReadOnly Property a_int_id As Integer Implements IContacto.a_int_id
            Get
                Return m_int_id
            End Get
        End Property

        Public ReadOnly Property a_bol_tieneCodigoAcceso As Boolean Implements IContacto.a_bol_tieneCodigoAcceso
            Get
                Return m_bol_tieneCodigoAcceso
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Firmas: la de cada contacto (imagen en gen_archivo, tabla ter_contacto, código "firma", con su clave en
    ''' ter_contacto.codigoacceso como hash) y la de cada objeto firmado (gen_firma, con su imagen en gen_archivo).
    ''' Las operaciones responden "exitoso|&lt;id&gt;" o "fallido|&lt;mensaje&gt;".
    ''' </summary>
    Public Interface IFirmas
        Function f_str_crearFirma(ByVal p_int_idContacto As Integer, ByVal p_str_clave As String, ByVal p_byV_firma() As Byte) As String
        Function f_str_firmarObjeto(ByVal p_int_idObjeto As Integer, ByVal p_str_tabla As String, ByVal p_str_codigo As String, ByVal p_byV_firma() As Byte) As String
        Function f_dtt_consultarFirmas(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String) As DataTable
        Function f_bol_existeContactosConCodigoAcceso(ByVal p_int_idDocumento As Integer) As Boolean
    End Interface

    Public Class FabricaFirmas
        Public Shared Function f_obj_obtenerFirma(ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer) As IFirmas
            Return New Firmas(p_str_eid, p_int_idUsuario)
        End Function
    End Class

    Public Class Firmas
        Implements IFirmas
        Public Const STR_CODIGO As String = "firma"
        Private ReadOnly m_str_eid As String
        Private ReadOnly m_int_idUsuario As Integer

        Public Sub New(ByVal p_str_eid As String, ByVal p_int_idUsuario As Integer)
            m_str_eid = If(p_str_eid, "")
            m_int_idUsuario = p_int_idUsuario
        End Sub

        Private Shared Function f_str_respuesta(ByVal p_enu As respuesta, ByVal p_str As String) As String
            Return p_enu.ToString & "|" & p_str
        End Function

        Private Function f_str_guardarImagen(ByVal p_str_tabla As String, ByVal p_int_idObjeto As Integer, ByVal p_str_base64 As String) As String
            Return Idae.f_str_ejecutarComandoSQL("insert into gen_archivo (tabla, idObjeto, archivo, archivo_codigo, archivoBinario, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, 'firma.png', @p2, @p3, @p4, uuid(), @p5, now(), 1)",
                                                 p_str_tabla, p_int_idObjeto, STR_CODIGO, p_str_base64, m_str_eid, m_int_idUsuario)
        End Function

        ''' <summary>Guarda la firma del contacto y su clave (el código con que luego firma); la clave es obligatoria y la firma, única. El mensaje de error es una clave de res_mensajes.</summary>
        Public Function f_str_crearFirma(ByVal p_int_idContacto As Integer, ByVal p_str_clave As String, ByVal p_byV_firma() As Byte) As String Implements IFirmas.f_str_crearFirma
            If f_dtt_consultarFirmas("id_contacto = " & p_int_idContacto, "", "").Rows.Count > 0 Then Return f_str_respuesta(respuesta.fallido, "usuarioConFirma")
            If String.IsNullOrEmpty(p_str_clave) Then Return f_str_respuesta(respuesta.fallido, "contraseñaVacia")
            If p_byV_firma Is Nothing OrElse p_byV_firma.Length = 0 Then Return f_str_respuesta(respuesta.fallido, "firmaVacia")
            If Idae.f_dtt_consultar("select id from ter_contacto where id = @p0 and active = 1", p_int_idContacto).Rows.Count = 0 Then Return f_str_respuesta(respuesta.fallido, "contactoNoExiste")
            Dim l_str As String = Idae.f_str_ejecutarComandoSQL("update ter_contacto set codigoacceso = @p0, id_usuario_modifico = @p1, fecha_modifico = now() where id = @p2",
                                                              FabricaCriptografia.f_obj_obtenerCriptografia.f_str_crearHASH(p_str_clave), m_int_idUsuario, p_int_idContacto)
            If l_str = "" Then l_str = f_str_guardarImagen("ter_contacto", p_int_idContacto, Convert.ToBase64String(p_byV_firma))
            Return If(l_str = "", f_str_respuesta(respuesta.exitoso, CStr(p_int_idContacto)), f_str_respuesta(respuesta.fallido, l_str))
        End Function

        ''' <summary>Firma el objeto con la firma dibujada o, con p_str_codigo, con la firma del contacto de ese código. Un objeto se firma una vez.</summary>
        Public Function f_str_firmarObjeto(ByVal p_int_idObjeto As Integer, ByVal p_str_tabla As String, ByVal p_str_codigo As String, ByVal p_byV_firma() As Byte) As String Implements IFirmas.f_str_firmarObjeto
            If Idae.f_dtt_consultar("select id from gen_firma where idObjeto = @p0 and tabla = @p1 and active = 1", CStr(p_int_idObjeto), p_str_tabla).Rows.Count > 0 Then Return f_str_respuesta(respuesta.fallido, Aplicacion.f_str_textoRecurso("res_mensajes", "objetoFirmado"))
            Dim l_str_imagen As String = ""
            If Not String.IsNullOrEmpty(p_str_codigo) Then
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select a.archivoBinario from ter_contacto c join gen_archivo a on a.tabla = 'ter_contacto' and a.idObjeto = c.id and a.archivo_codigo = @p1 and a.active = 1 where c.codigoacceso = @p0 and c.active = 1 order by a.id desc",
                                                              FabricaCriptografia.f_obj_obtenerCriptografia.f_str_crearHASH(p_str_codigo), STR_CODIGO)
                If l_dtt.Rows.Count = 0 Then Return f_str_respuesta(respuesta.fallido, Aplicacion.f_str_textoRecurso("res_mensajes", "codigoFirmaIncorrecto"))
                l_str_imagen = CStr(l_dtt.Rows(0)(0))
            ElseIf p_byV_firma IsNot Nothing AndAlso p_byV_firma.Length > 0 Then
                l_str_imagen = Convert.ToBase64String(p_byV_firma)
            Else
                Return f_str_respuesta(respuesta.fallido, Aplicacion.f_str_textoRecurso("res_mensajes", "firmaVacia"))
            End If
            Dim l_lng_id As Long
            Try
                l_lng_id = Idae.f_lng_ejecutar(Nothing, "insert into gen_firma (idObjeto, tabla, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, uuid(), @p3, now(), 1)", CStr(p_int_idObjeto), p_str_tabla, m_str_eid, m_int_idUsuario)
            Catch ex As Exception
                Return f_str_respuesta(respuesta.fallido, ex.Message)
            End Try
            Dim l_str As String = f_str_guardarImagen(p_str_tabla, p_int_idObjeto, l_str_imagen)
            Return If(l_str = "", f_str_respuesta(respuesta.exitoso, CStr(l_lng_id)), f_str_respuesta(respuesta.fallido, l_str))
        End Function

        ''' <summary>Las firmas de los contactos (id, id_contacto, archivo, fechaCreacion) de la empresa con el filtro del código.</summary>
        Public Function f_dtt_consultarFirmas(ByVal p_str_filtro As String, ByVal p_str_orden As String, ByVal p_str_columnas As String) As DataTable Implements IFirmas.f_dtt_consultarFirmas
            Return Idae.f_dtt_consultar("select " & If(p_str_columnas = "", "*", p_str_columnas) & " from (select id, idObjeto as id_contacto, archivo, fechaCreacion from gen_archivo where tabla = 'ter_contacto' and archivo_codigo = @p0 and active = 1 and (@p1 = '' or eid = @p1)) f" &
                                        If(p_str_filtro = "", "", " where " & p_str_filtro) & If(p_str_orden = "", "", " order by " & p_str_orden), STR_CODIGO, m_str_eid)
        End Function

        ''' <summary>El cliente del documento tiene contactos con código de acceso (firman con él, sin dibujar).</summary>
        Public Function f_bol_existeContactosConCodigoAcceso(ByVal p_int_idDocumento As Integer) As Boolean Implements IFirmas.f_bol_existeContactosConCodigoAcceso
            Return Idae.f_dtt_consultar("select c.id from doc_documento d join ter_contacto c on c.id_tercero = d.id_tercero_cliente and c.active = 1 and c.codigoacceso <> '' where d.id = @p0", p_int_idDocumento).Rows.Count > 0
        End Function
    End Class

End Namespace

' samcore.Miscelanea es un espacio de nombres (con un módulo) y no una clase: los archivos que importan samcore y
' samm_logica nombran Miscelanea a secas por la de samm_logica, que así no queda ambigua.
Namespace samcore.Miscelanea

    ''' <summary>Utilidades de texto y tablas del núcleo.</summary>
    Public Module utilidades

        Public Function f_bol_esnumero(ByVal p_str_valor As String) As Boolean
            Dim l_dbl As Double
            Return Double.TryParse(If(p_str_valor, ""), l_dbl)
        End Function

        ''' <summary>Los valores no vacíos de la columna separados por p_str_separador ("" si no hay tabla).</summary>
        Public Function f_str_campoToComas(ByVal p_dtt As DataTable, ByVal p_str_columna As String, Optional ByVal p_str_separador As String = ",") As String
            If p_dtt Is Nothing OrElse Not p_dtt.Columns.Contains(p_str_columna) Then Return ""
            Return String.Join(p_str_separador, p_dtt.Rows.Cast(Of DataRow).Where(Function(r) Not IsDBNull(r(p_str_columna)) AndAlso CStr(r(p_str_columna)) <> "").Select(Function(r) CStr(r(p_str_columna))))
        End Function
    End Module

End Namespace
