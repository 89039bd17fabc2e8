Imports System.Security.Cryptography
Imports System.Text

' Interfaces y servicios: el visor de plantillas de listas de chequeo (forms/samm/checkdest.aspx), el servicio JSON del
' inventario (servicios/json/inv_base.aspx, con el token de una sesión abierta), la encuesta pública de un documento
' (srv/evaluacion.aspx) y las páginas de interfaces con los sustitutos del ERP (stubs/interfaces, datos erp_*).

Public Class InterfacesTests

    ' Cifra como samcore.Criptografia con la clave vacía de los enlaces públicos: AES, IV delante, en hexadecimal.
    Private Shared Function f_str_cifrar(p_str As String) As String
        Using l_aes = Aes.Create()
            l_aes.Key = SHA256.HashData(Encoding.UTF8.GetBytes(""))
            Dim l_byt = Encoding.UTF8.GetBytes(p_str)
            Return Convert.ToHexString(l_aes.IV.Concat(l_aes.CreateEncryptor().TransformFinalBlock(l_byt, 0, l_byt.Length)).ToArray())
        End Using
    End Function

    ' Una plantilla con una sección y dos atributos (texto y lista con sus opciones), abierta desde el menú.
    <Fact>
    Public Sub checkdest_MuestraPlantilla()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_int_pla = f_int_insertar("insert into cat_pruebaCheckList (pruebaCheckList, pruebachecklist_codigo, eid, active) values (@n, 'PLA-1', '01', 1)", "@n", "Revisión " & l_str)
        Dim l_int_sec = f_int_insertar("insert into cat_seccionAtributo (seccionAtributo, seccionAtributo_codigo, orden, eid, active) values ('Datos del equipo', 'EQU-1', 1, '01', 1)")
        Dim l_int_a1 = f_int_insertar("insert into cat_atributo (atributo, id_tipoAtributo, id_seccionAtributo, eid, active) values ('Observación', 1, @s, '01', 1)", "@s", l_int_sec)
        Dim l_int_a2 = f_int_insertar("insert into cat_atributo (atributo, id_tipoAtributo, id_seccionAtributo, eid, active) values ('Estado general', 4, @s, '01', 1)", "@s", l_int_sec)
        f_int_ejecutar("insert into cat_pruebaCheckList_atributo (id_pruebaCheckList, id_atributo, orden, eid, active) values (@p, @a1, 1, '01', 1), (@p, @a2, 2, '01', 1)", "@p", l_int_pla, "@a1", l_int_a1, "@a2", l_int_a2)
        f_int_ejecutar("insert into equ_opcionAtributo (id_atributo, opcionatributo, eid, active) values (@a, 'Bueno', '01', 1), (@a, 'Malo', '01', 1)", "@a", l_int_a2)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("samm/checkdest.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/samm/checkdest.aspx?id=" & l_int_pla))
            Assert.Equal("Revisión " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "lblTituloPlantilla"))
            Dim l_str_texto = Navegador.f_str_sin_etiquetas(l_obj.a_str_html)
            Assert.Contains("domain Datos del equipo", l_str_texto)
            Assert.Contains("text_format Observación", l_str_texto)
            Assert.Contains("list Estado general", l_str_texto)
            Assert.Matches("divAtributo_" & l_int_a2 & "[^>]*>\s*<span class=""opcion"">Bueno</span>\s*<span class=""opcion"">Malo</span>", l_obj.a_str_html)
            Assert.Contains("var globalLista=" & l_int_pla & ";var gToken='" & l_obj_nav.f_str_cookie("ASP.NET_SessionId") & "'", l_obj.a_str_html)
            Assert.Contains("menu([", l_obj.a_str_html)
            Assert.Contains("asignar([", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, "ctl00$cph_general$LinkButton1", f_dic_campos(l_obj.a_str_html, "hddIdAtributo", CStr(l_int_a2))))
            Assert.Contains("document.getElementById('divAtributo_' + """ & l_int_a2 & """);div.setAttribute('style', 'display: block;')", l_obj.a_str_html)
        End Using
    End Sub

    ' El cliente de inventario pide con el token (la sesión abierta) bodegas, repuestos sugeridos de una OT y existencias
    ' cambiadas (sin f, las de los últimos diez años); un bd desconocido da las existencias y un token sin sesión no da datos.
    <Fact>
    Public Sub jsonInventario_DatosPorToken()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_int_bod = f_int_insertar("insert into gen_bodega (bodega, bodega_codigo, eid, uid, fecha_creo, active) values (@b, @c, '01', uuid(), now(), 1)", "@b", "Bodega " & l_str, "@c", "J" & l_str)
        Dim l_int_cat = f_int_insertar("insert into cat_catalogo (catalogo, codigoInventario, eid, fecha_creo, active) values ('Filtro JSON', @c, '01', now(), 1)", "@c", "R" & l_str)
        f_int_ejecutar("insert into cat_catalogo_bodega (id_bodega, id_catalogo, existencia, eid, fecha_creo, active) values (@b, @c, 7, '01', now(), 1)", "@b", l_int_bod, "@c", l_int_cat)
        f_int_ejecutar("insert into doc_pendienteDocumento (id_documento, id_catalogo, cantidad, olvidar, eid, active) values (987654, @c, 2, 0, '01', 1)", "@c", l_int_cat)
        Using l_obj_nav As New Navegador()
            f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Dim l_str_t = l_obj_nav.f_str_cookie("ASP.NET_SessionId")
            Dim l_obj = f_obj_ok(l_obj_nav.f_get("/servicios/json/inv_base.aspx?t=" & l_str_t & "&bd=bod"))
            Assert.Contains("application/json", l_obj.a_dic_encabezados("Content-Type"))
            Assert.Contains("""bodega"": ""Bodega " & l_str & """", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/servicios/json/inv_base.aspx?t=" & l_str_t & "&bd=sug&idOT=987654"))
            Assert.Contains("""codigoInventario"": ""R" & l_str & """", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/servicios/json/inv_base.aspx?t=" & l_str_t & "&bd=xyz&k=J" & l_str & "&f=" & Now.AddDays(-1).ToString("yyyyMMddHHmmss")))
            Assert.Matches("""codigoInventario"": ""R" & l_str & """[\s\S]*""existencia"": 7", l_obj.a_str_html)
            ' Sin f: las existencias cambiadas en los últimos diez años.
            l_obj = f_obj_ok(l_obj_nav.f_get("/servicios/json/inv_base.aspx?t=" & l_str_t & "&bd=xyz&k=J" & l_str))
            Assert.Matches("""codigoInventario"": ""R" & l_str & """[\s\S]*""existencia"": 7", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/servicios/json/inv_base.aspx?t=no-es-un-token&bd=bod"))
            Assert.Equal("[]", l_obj.a_str_html.Trim())
        End Using
    End Sub

    ' La encuesta de un documento: la cabecera y las preguntas; enviar guarda las respuestas una sola vez.
    <Fact>
    Public Sub encuesta_GuardaRespuestas()
        Dim l_int_doc = f_int_insertar("insert into doc_documento (prefijo, documento_numero, id_tipodocumento, fecha_fh, eid, uid, fecha_creo, active) values ('ENC', 77, 8, now(), '01', uuid(), now(), 1)")
        Dim l_int_eval = 900 + New Random().Next(99)
        Dim l_int_p1 = f_int_insertar("insert into doc_pregunta (pregunta, id_evaluacion, activa, orden, eid, active) values ('¿Lo atendieron a tiempo?', @e, 1, 1, '01', 1)", "@e", l_int_eval)
        Using l_obj_nav As New Navegador()
            Dim l_str_url = "/srv/evaluacion.aspx?d=" & f_str_cifrar(CStr(l_int_doc)) & "&e=" & f_str_cifrar(CStr(l_int_eval))
            Dim l_obj = f_obj_ok(l_obj_nav.f_get(l_str_url))
            Assert.Contains("ENC - 77", Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
            Assert.Contains("Lo atendieron a tiempo?", l_obj.a_str_html)
            Dim l_str_rbl = Navegador.f_str_nombre(l_obj.a_str_html, "rbl_valor_0_0")
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_enviar", New Dictionary(Of String, String) From {{l_str_rbl, "4"}}))
            Assert.Equal("Gracias por responder la encuesta.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensajeEncuesta"))
            Assert.Equal(4, CInt(f_obj_escalar("select valor from doc_documento_pregunta where id_documento = @d and id_pregunta = @p", "@d", l_int_doc, "@p", l_int_p1)))
            l_obj = f_obj_ok(l_obj_nav.f_get(l_str_url))
            Assert.Equal("Esta encuesta ya fue respondida. Gracias.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensajeEncuesta"))
        End Using
    End Sub

    ' Un enlace cuyo d no se descifra, o que apunta a un documento que no existe, no muestra la encuesta.
    <Fact>
    Public Sub encuesta_EnlaceInvalido()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(l_obj_nav.f_get("/srv/evaluacion.aspx?d=abc&e=" & f_str_cifrar("0")))
            Assert.DoesNotContain("btn_enviar", l_obj.a_str_html)
            Assert.Equal("El enlace no es válido.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            Dim l_str_url = f_str_texto_mensaje(l_obj_nav, "/srv/evaluacion.aspx?d=" & f_str_cifrar("999999") & "&e=" & f_str_cifrar("0"))
            Assert.Equal("El documento o la encuesta del enlace no existen.", l_str_url)
        End Using
    End Sub

    Private Shared Function f_str_texto_mensaje(p_obj_nav As Navegador, p_str_url As String) As String
        Dim l_obj = f_obj_ok(p_obj_nav.f_get(p_str_url))
        Assert.DoesNotContain("btn_enviar", l_obj.a_str_html)
        Return Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje")
    End Function
    ' Las bodegas B01 y B02 del juego de datos del ERP, en la empresa 01.
    Private Shared Function f_int_bodega(p_str_codigo As String) As Integer
        f_int_ejecutar("insert into gen_bodega (bodega, bodega_codigo, eid, uid, fecha_creo, active) select concat('Bodega ', @c), @c, '01', uuid(), now(), 1 from dual where not exists (select 1 from gen_bodega where bodega_codigo = @c)", "@c", p_str_codigo)
        Return CInt(f_obj_escalar("select id from gen_bodega where bodega_codigo = @c", "@c", p_str_codigo))
    End Function

    ' Existencias de SAP (sustituto de Cylanix) de una bodega por texto; sin texto no se consulta.
    <Fact>
    Public Sub cylanix_ConsultaExistencias()
        Dim l_int_bod = f_int_bodega("B01")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("interfaces/cylanix/inventario.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/interfaces/cylanix/inventario.aspx"))
            Assert.Equal("Consulta de inventario SAP", Navegador.f_str_texto(l_obj.a_str_html, "lbl_titulo"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_busqueda", "txt_busqueda", "B01")
            Dim l_obj_vacio = f_obj_clic(l_obj_nav, l_obj, "btiBuscar", "drpListado", CStr(l_int_bod))
            Assert.DoesNotContain("FIL-100", l_obj_vacio.a_str_html)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiBuscar", "txt_buscar", "FIL", "drpListado", CStr(l_int_bod))
            Dim l_str = Navegador.f_str_texto(l_obj.a_str_html, "gri_datos")
            Assert.Contains("FIL-100", l_str)
            Assert.Contains("FIL-200", l_str)
            Assert.DoesNotContain("COR-300", l_str)
        End Using
    End Sub

    ' Inventario ASW: buscar repuestos por texto y ver el detalle por bodega del elegido.
    <Fact>
    Public Sub asw_BuscaYDetalle()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/interfaces/telrezo/inventario.aspx"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiBuscar", "txt_buscar", "filtro")
            Dim l_str = Navegador.f_str_texto(l_obj.a_str_html, "gri_datos")
            Assert.Contains("Filtro de aceite", l_str)
            Assert.DoesNotContain("COR-300", l_str)
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, "ctl00$cph_general$gri_datos", p_str_event_argument:="Select$0"))
            l_str = Navegador.f_str_texto(l_obj.a_str_html, "gri_detalle")
            Assert.Contains("B01", l_str)
            Assert.Contains("B02", l_str)
        End Using
    End Sub

    ' Inventario de la mina: buscar una referencia, ver sus existencias por bodega y sincronizar las de las bodegas
    ' del sitio (el repuesto que el catálogo no tiene se crea, con el tipo de su subtipo: el de los repuestos).
    <Fact>
    Public Sub mina_BuscaYSincroniza()
        Dim l_int_b1 = f_int_bodega("B01")
        f_int_bodega("B02")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/interfaces/telrezo/invMina.aspx"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_BuscarReferencia", "txt_producto", "FIL-1")
            Assert.Contains("Filtro de aceite", Navegador.f_str_texto(l_obj.a_str_html, "grv_referencias"))
            Assert.DoesNotContain("Filtro de aire", Navegador.f_str_texto(l_obj.a_str_html, "grv_referencias"))
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, "ctl00$cph_general$grv_referencias", p_str_event_argument:="Select$0"))
            Assert.Matches("B01[\s\S]*B02", Navegador.f_str_texto(l_obj.a_str_html, "grv_bodegas"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_sincronizar")
            Assert.Equal(12D, CDec(f_obj_escalar("select cb.existencia from cat_catalogo_bodega cb join cat_catalogo c on c.id = cb.id_catalogo where c.codigoInventario = 'FIL-100' and cb.id_bodega = @b", "@b", l_int_b1)))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from [cat_catalogo.repuesto] where codigoInventario = 'FIL-100'")))
            Assert.Equal(1, CInt(f_obj_escalar("select id_tipoCatalogo from cat_catalogo where codigoInventario = 'FIL-100'")))
        End Using
    End Sub

    ' Sincronización con el ERP: todo (clientes, equipos con su cliente, repuestos con el tipo de su subtipo y precios,
    ' facturas); otra vez sin nada nuevo desde la fecha guardada.
    <Fact>
    Public Sub maestros_ImportaDelERP()
        f_int_ejecutar("update gen_config set valor = '' where modulo = 'interfaz'")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("interfaces/telrezo/maestros.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/interfaces/telrezo/maestros.aspx"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbActualizarTodo")
            Assert.Equal("Se Crearon: 2 Se Actualizaron: 2", Navegador.f_str_texto(l_obj.a_str_html, "lbl_numClientes"))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from equ_equipo e join ter_tercero t on t.id = e.id_tercero where e.equipo_serial = 'SER-1001' and t.tercero_codigo = 'C001'")))
            Assert.Equal("45000.0000|1", CStr(f_obj_escalar("select concat(precioVenta, '|', id_tipoCatalogo) from cat_catalogo where codigoInventario = 'FIL-100'")))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from doc_documento d join ter_tercero t on t.id = d.id_tercero_cliente where d.prefijo = 'FAC' and d.documento_numero = 5002 and t.tercero_codigo = 'C002'")))
            Assert.Equal(Now.ToString("yyyyMMdd"), Navegador.f_str_texto(l_obj.a_str_html, "lbl_fechaClientes0"))

            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbActualizarClientes")
            Assert.Equal("Se Crearon: 0 Se Actualizaron: 0", Navegador.f_str_texto(l_obj.a_str_html, "lbl_numClientes"))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from ter_tercero where tercero_codigo = 'C001'")))
        End Using
    End Sub
    ' Hoja de vida del equipo por token (003): el ingreso con la clave en el cuerpo del formulario termina en el rechazo de
    ' la licencia y no abre sesión; con el equipo de la OT lleva al PDF del reporte 44, sin equipo escribe "equipo,ot,técnico".
    <Fact>
    Public Sub hojaVida_PorToken()
        Dim l_int_equ = f_int_insertar("insert into equ_equipo (equipo, equipo_serial, eid, uid, fecha_creo, active) values ('Equipo HV', 'HV-1', '01', uuid(), now(), 1)")
        Dim l_int_ot = f_int_insertar("insert into doc_documento (prefijo, documento_numero, id_tipodocumento, eid, uid, fecha_creo, active) values ('OT', 991, 2, '01', uuid(), now(), 1)")
        f_int_ejecutar("insert into [doc_documento.ot] (id, id_equipo, eid, active) values (@o, @e, '01', 1)", "@o", l_int_ot, "@e", l_int_equ)
        Using l_obj_tec As New Navegador(), l_obj_nav As New Navegador()
            f_obj_ok(f_obj_entrar(l_obj_tec, "/forms/general/inicio.aspx", 2))
            Dim l_str_url = "/servicios/equ/informehv.aspx?token=" & l_obj_tec.f_str_cookie("ASP.NET_SessionId") & "&idot="
            Dim l_kvpV = {New KeyValuePair(Of String, String)("pwd", "Mant2026")}
            Dim l_int_sesiones = f_int_sesiones()
            Dim l_obj = l_obj_nav.f_post(l_str_url & l_int_ot, l_kvpV)
            Assert.Contains("/forms/rep/exportarReporte.aspx?r=44&acep=1&t=equ_equipo&id=" & l_int_equ & "&exportPDF=1", l_obj.a_str_ubicacion)
            s_sin_sesion(l_obj_nav, l_int_sesiones)
            Assert.StartsWith("0,0,2", f_obj_ok(l_obj_nav.f_post(l_str_url & "0", l_kvpV)).a_str_html)
        End Using
    End Sub
End Class
