Imports capadatos

' STAND-IN: el cliente del ERP ASW/Telrezo (interfaces.IDAE.interfaces.ASW.telrezo y
' interfaces.QUAVAVAN.interfaces.ASW.telrezo), que no se puede consultar desde esta instalación. Corre las
' plantillas plantillas/asw/*.txt sobre el juego de datos de ERP (tablas erp_*) y, en las importaciones, escribe
' las tablas del sitio: terceros (clientes), equipos, repuestos y sus precios, y facturas (doc_documento, prefijo
' FAC); cada importación guarda su fecha en gen_config (módulo interfaz). Cada importación devuelve True si corrió,
' aunque el ERP no tenga nada nuevo.
Namespace interfaces.IDAE.interfaces.ASW
    Public Class telrezo
        Public Function f_dtt_datos(ByVal p_str_sql As String, ByVal p_strV_parametros() As String) As DataTable
            Return Global.interfaces.ERP.f_dtt_datos(p_str_sql, p_strV_parametros)
        End Function

        Public Function f_int_numeroRegistros(ByVal p_str_sql As String, ByVal p_strV_parametros() As String) As Integer
            Dim l_dtt As DataTable = f_dtt_datos(p_str_sql, p_strV_parametros)
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function
    End Class
End Namespace

Namespace interfaces.QUAVAVAN.interfaces.ASW
    Public Class telrezo
        Inherits Global.interfaces.IDAE.interfaces.ASW.telrezo

        Private Shared Function f_int_usuario() As Integer
            Return samm_web.web.f_int_usuarioActual
        End Function

        ''' <summary>Guarda la fecha de la importación (yyyyMMddHHmmss) en el parámetro de la interfaz.</summary>
        Private Shared Sub s_guardarFecha(ByVal p_str_config As String, ByVal p_str_eid As String)
            Dim l_str_fecha As String = Now.ToString("yyyyMMddHHmmss")
            If capadatos.samm_datos.Idae.f_dtt_consultar("select id from gen_config where config = @p0 and modulo = 'interfaz' and eid = @p1", p_str_config, p_str_eid).Rows.Count = 0 Then
                capadatos.samm_datos.Idae.f_str_ejecutarComandoSQL("insert into gen_config (config, modulo, valor, descripcion, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, 'interfaz', @p1, 'Última sincronización con el ERP', @p2, uuid(), @p3, now(), 1)", p_str_config, l_str_fecha, p_str_eid, f_int_usuario)
            Else
                capadatos.samm_datos.Idae.f_str_ejecutarComandoSQL("update gen_config set valor = @p1, fecha_modifico = now() where config = @p0 and modulo = 'interfaz' and eid = @p2", p_str_config, l_str_fecha, p_str_eid)
            End If
        End Sub

        Private Shared Function f_int_idTercero(ByVal p_obj_codigo As Object, ByVal p_str_eid As String) As Integer
            Dim l_dtt As DataTable = capadatos.samm_datos.Idae.f_dtt_consultar("select id from ter_tercero where tercero_codigo = @p0 and eid = @p1 and active = 1", p_obj_codigo, p_str_eid)
            Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Crea los clientes del ERP que el sitio no tiene (por código).</summary>
        Private Shared Sub s_crearClientes(ByVal p_dtt As DataTable, ByVal p_str_eid As String)
            For Each l_drw As DataRow In p_dtt.Rows
                If f_int_idTercero(l_drw("codigo"), p_str_eid) = 0 Then
                    capadatos.samm_datos.Idae.f_str_ejecutarComandoSQL("insert into ter_tercero (tercero, tercero_codigo, tercero_nit, direccion, telefono, email, esCliente, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p3, @p4, @p5, 1, @p6, uuid(), @p7, now(), 1)",
                        l_drw("nombre"), l_drw("codigo"), l_drw("nit"), l_drw("direccion"), l_drw("telefono"), l_drw("email"), p_str_eid, f_int_usuario)
                End If
            Next
        End Sub

        Public Function f_bln_traerClientes(ByVal p_str_sql As String, ByVal p_strV_parametros() As String, ByVal p_str_eid As String, ByVal p_str_eidTercero As String, ByVal p_str_eidConfig As String, ByVal p_str_licencia As String) As Boolean
            s_crearClientes(f_dtt_datos(p_str_sql, p_strV_parametros), p_str_eidTercero)
            s_guardarFecha("fechaclientes", p_str_eidConfig)
            Return True
        End Function

        Public Function f_bln_actualizarClientes(ByVal p_str_sql As String, ByVal p_strV_parametros() As String, ByVal p_str_eid As String, ByVal p_str_eidCatalogo As String, ByVal p_str_eidConfig As String, ByVal p_str_licencia As String) As Boolean
            For Each l_drw As DataRow In f_dtt_datos(p_str_sql, p_strV_parametros).Rows
                capadatos.samm_datos.Idae.f_str_ejecutarComandoSQL("update ter_tercero set tercero = @p0, tercero_nit = @p1, direccion = @p2, telefono = @p3, email = @p4, id_usuario_modifico = @p5, fecha_modifico = now() where tercero_codigo = @p6 and eid = @p7",
                    l_drw("nombre"), l_drw("nit"), l_drw("direccion"), l_drw("telefono"), l_drw("email"), f_int_usuario, l_drw("codigo"), p_str_eid)
            Next
            s_guardarFecha("fechaclientes", p_str_eidConfig)
            Return True
        End Function

        ''' <summary>Crea los equipos nuevos (por serial) con su cliente; antes crea los clientes del ERP que falten.</summary>
        Public Function f_bln_traerEquipos(ByVal p_str_sql As String, ByVal p_str_sqlClientes As String, ByVal p_strV_parametros() As String, ByVal p_str_eidTercero As String, ByVal p_str_eid As String, ByVal p_str_eidConfig As String, ByVal p_str_eidCatalogo As String, ByVal p_str_eidEquipo As String, ByVal p_str_licencia As String) As Boolean
            s_crearClientes(f_dtt_datos(p_str_sqlClientes, New String() {"", ""}), p_str_eidTercero)
            For Each l_drw As DataRow In f_dtt_datos(p_str_sql, p_strV_parametros).Rows
                If capadatos.samm_datos.Idae.f_dtt_consultar("select id from equ_equipo where equipo_serial = @p0 and eid = @p1", l_drw("serial"), p_str_eidEquipo).Rows.Count = 0 Then
                    capadatos.samm_datos.Idae.f_str_ejecutarComandoSQL("insert into equ_equipo (equipo, equipo_codigo, equipo_serial, id_tercero, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p1, @p2, @p3, uuid(), @p4, now(), 1)",
                        l_drw("nombre"), l_drw("serial"), f_int_idTercero(l_drw("cliente"), p_str_eidTercero), p_str_eidEquipo, f_int_usuario)
                End If
            Next
            s_guardarFecha("fechaequipos", p_str_eidConfig)
            Return True
        End Function

        ''' <summary>Crea los repuestos nuevos (por referencia) en el catálogo con su precio, su subtipo (3, repuesto nacional) y el tipo de ese subtipo.</summary>
        Public Function f_bln_traerRepuestos(ByVal p_str_sql As String, ByVal p_strV_parametros() As String, ByVal p_str_eid As String, ByVal p_str_eidCatalogo As String, ByVal p_str_eidConfig As String, ByVal p_str_licencia As String) As Boolean
            For Each l_drw As DataRow In f_dtt_datos(p_str_sql, p_strV_parametros).Rows
                If capadatos.samm_datos.Idae.f_dtt_consultar("select id from cat_catalogo where codigoInventario = @p0 and eid = @p1", l_drw("referencia"), p_str_eidCatalogo).Rows.Count = 0 Then
                    Dim l_lng_id As Long = capadatos.samm_datos.Idae.f_lng_ejecutar(Nothing, "insert into cat_catalogo (catalogo, codigoInventario, catalogo_codigo, precioVenta, id_subtipocatalogo, id_tipoCatalogo, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p1, @p2, 3, (select s.id_tipoCatalogo from cat_subtipoCatalogo s where s.id = 3), @p3, uuid(), @p4, now(), 1)",
                        l_drw("descripcion"), l_drw("referencia"), l_drw("precio"), p_str_eidCatalogo, f_int_usuario)
                    capadatos.samm_datos.Idae.f_str_ejecutarComandoSQL("insert into [cat_catalogo.repuesto] (id, [catalogo.repuesto], catalogo_codigo, codigoInventario, esNacional, id_subTipoCatalogo, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p2, 1, 3, @p3, uuid(), @p4, now(), 1)",
                        l_lng_id, l_drw("descripcion"), l_drw("referencia"), p_str_eidCatalogo, f_int_usuario)
                End If
            Next
            s_guardarFecha("fecharepuestos", p_str_eidConfig)
            Return True
        End Function

        Public Function f_bln_actualizarPrecios(ByVal p_str_sql As String, ByVal p_strV_parametros() As String, ByVal p_str_eid As String, ByVal p_str_eidCatalogo As String, ByVal p_str_eidConfig As String, ByVal p_str_licencia As String) As Boolean
            For Each l_drw As DataRow In f_dtt_datos(p_str_sql, p_strV_parametros).Rows
                capadatos.samm_datos.Idae.f_str_ejecutarComandoSQL("update cat_catalogo set precioVenta = @p0, id_usuario_modifico = @p1, fecha_modifico = now() where codigoInventario = @p2 and eid = @p3",
                    l_drw("precio"), f_int_usuario, l_drw("referencia"), p_str_eidCatalogo)
            Next
            s_guardarFecha("fecharepuestos", p_str_eidConfig)
            Return True
        End Function

        ''' <summary>Crea las facturas nuevas como documentos (prefijo FAC, número, fecha, cliente y total); antes crea sus clientes que falten.</summary>
        Public Function f_bln_traerFacturas(ByVal p_str_sql As String, ByVal p_strV_parametros() As String, ByVal p_str_eid As String, ByVal p_str_eidDocumento As String, ByVal p_str_eidConfig As String, ByVal p_str_licencia As String) As Boolean
            Dim l_dtt As DataTable = f_dtt_datos(p_str_sql, p_strV_parametros)
            s_crearClientes(l_dtt, p_str_eid)
            For Each l_drw As DataRow In l_dtt.Rows
                If capadatos.samm_datos.Idae.f_dtt_consultar("select id from doc_documento where prefijo = 'FAC' and documento_numero = @p0 and eid = @p1", l_drw("numero"), p_str_eidDocumento).Rows.Count = 0 Then
                    capadatos.samm_datos.Idae.f_str_ejecutarComandoSQL("insert into doc_documento (prefijo, documento_numero, documento, fecha_fh, id_tercero_cliente, total, eid, uid, id_usuario_creo, fecha_creo, active) values ('FAC', @p0, concat('FAC - ', @p0), @p1, @p2, @p3, @p4, uuid(), @p5, now(), 1)",
                        l_drw("numero"), l_drw("fecha"), f_int_idTercero(l_drw("cliente"), p_str_eid), l_drw("total"), p_str_eidDocumento, f_int_usuario)
                End If
            Next
            s_guardarFecha("fechafacturas", p_str_eidConfig)
            Return True
        End Function
    End Class
End Namespace
