' Las páginas generales (035 inicio, cambiarClave, formNuevo, query, enviarMail; 017 keys con 033
' pop_segundaClave; 018 pop_cargarAyuda por formNuevo t=ayu), usadas como en el navegador detrás de la
' licencia; luego las reglas: clave actual errada, clave nueva insegura, keys sólo para el perfil 1 y la
' segunda contraseña errada.

Imports System.Net.Http

Public Class PaginasGeneralesTests

    Private Const STR_CAMBIAR As String = "/forms/general/cambiarClave.aspx"

    ' Un usuario propio (perfil 1) con la clave dada; devuelve su id.
    Private Shared Function f_int_usuario(p_str_clave As String) As Integer
        Dim l_str = f_str_crear_usuario(p_str_clave, "p@mantenimiento.local")
        Return CInt(f_obj_escalar("select id from seg_usuario where usuario = @u", "@u", l_str))
    End Function

    Private Shared Function f_obj_cambiarClave(p_obj_nav As Navegador, p_obj As Respuesta, p_str_actual As String, p_str_nueva As String, p_str_confirmar As String) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_imagen(p_obj.a_str_html, p_obj.a_str_url, "btn_guardar",
            f_dic_campos(p_obj.a_str_html, "txt_claveAnterior", p_str_actual, "txt_nuevaClave", p_str_nueva, "txt_confirmarClave", p_str_confirmar)))
    End Function

    ' POST multipart del formulario de la página con un archivo en el campo que termina en p_str_campo.
    Friend Shared Function f_obj_subir(p_obj_nav As Navegador, p_obj As Respuesta, p_str_campo As String, p_str_archivo As String, p_str_contenido As String, p_str_boton As String) As Respuesta
        Return f_obj_subir(p_obj_nav, p_obj, p_str_campo, p_str_archivo, Encoding.UTF8.GetBytes(p_str_contenido), p_str_boton)
    End Function

    ' El mismo POST con el contenido binario del archivo (una imagen).
    Friend Shared Function f_obj_subir(p_obj_nav As Navegador, p_obj As Respuesta, p_str_campo As String, p_str_archivo As String, p_bytV_contenido As Byte(), p_str_boton As String) As Respuesta
        Using l_obj_http As New HttpClient(New HttpClientHandler With {.CookieContainer = p_obj_nav.a_obj_cookies, .AllowAutoRedirect = False})
            Dim l_obj_datos As New MultipartFormDataContent()
            Dim l_str_boton = Navegador.f_str_nombre_o_id(p_obj.a_str_html, p_str_boton)
            For Each l_par In Navegador.f_lst_campos_formulario(p_obj.a_str_html)
                l_obj_datos.Add(New StringContent(If(l_par.Value, "")), l_par.Key)
            Next
            l_obj_datos.Add(New StringContent("5"), l_str_boton & ".x")
            l_obj_datos.Add(New StringContent("5"), l_str_boton & ".y")
            l_obj_datos.Add(New ByteArrayContent(p_bytV_contenido), Navegador.f_str_nombre_o_id(p_obj.a_str_html, p_str_campo), p_str_archivo)
            Dim l_obj_resp = l_obj_http.PostAsync(p_obj.a_str_url, l_obj_datos).GetAwaiter().GetResult()
            Return New Respuesta With {.a_int_estado = CInt(l_obj_resp.StatusCode), .a_str_url = p_obj.a_str_url, .a_str_html = l_obj_resp.Content.ReadAsStringAsync().GetAwaiter().GetResult()}
        End Using
    End Function

    ' Inicio: los bloques del perfil (usuarios contados por perfil, con su criterio) y el filtro del bloque.
    <Fact>
    Public Sub inicio_BloquesDelPerfilYFiltro()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("Usuarios", l_obj.a_str_html)
            Assert.Contains(">Superadministrador</a>", l_obj.a_str_html)
            Assert.Contains(">Recordatorios<", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnkFiltro_0", f_dic_campos(l_obj.a_str_html, "txt_buscar_0", "tecnico")))
            Assert.Contains(">Técnico</a>", l_obj.a_str_html)
            Assert.DoesNotContain(">Superadministrador</a>", l_obj.a_str_html)
        End Using
    End Sub

    ' Inicio: la pestaña de recordatorios elegida se mantiene y muestra los de todos.
    <Fact>
    Public Sub inicio_RecordatoriosPorPestana()
        f_int_ejecutar("insert into doc_documentoComentario (documentoComentario, comentario, recordar, id_usuarioOriginal, fechaOriginal, eid, uid, id_usuario_creo, fecha_creo, active) values ('Compromiso', 'Llamar al cliente', 1, 2, now(), '01', uuid(), 2, now(), 1)")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.DoesNotContain("Llamar al cliente", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_todos_0"))
            Assert.Contains("Llamar al cliente", l_obj.a_str_html)
        End Using
    End Sub

    ' Cambiar clave: con la clave actual, guarda el hash de la nueva y quita el cambio obligado.
    <Fact>
    Public Sub cambiarClave_CambiaLaClave()
        Dim l_int = f_int_usuario("Inicial2026")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_CAMBIAR, l_int))
            l_obj = f_obj_cambiarClave(l_obj_nav, l_obj, "Inicial2026", "Nueva2026x", "Nueva2026x")
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_claveIncorrecta"))
            Assert.Equal(f_str_hash("Nueva2026x"), CStr(f_obj_escalar("select clave from seg_usuario where id = @i", "@i", l_int)))
        End Using
    End Sub

    ' Cambiar clave con urlAPI puesto: la página llama al API de la aplicación (aquí su sustituto, stubs/api),
    ' que con la sesión del usuario cambia la clave; y muestra la respuesta del API si la clave actual no es.
    <Fact>
    Public Sub cambiarClave_PorElApi()
        Dim l_obj_api = f_obj_iniciarApi()
        Try
            Dim l_int = f_int_usuario("Inicial2026")
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_CAMBIAR, l_int))
                Dim l_obj_mal = f_obj_cambiarClave(l_obj_nav, l_obj, "Otra2026", "PorApi2026", "PorApi2026")
                Assert.Equal("La contraseña no es correcta.", Navegador.f_str_texto(l_obj_mal.a_str_html, "lbl_claveIncorrecta"))
                l_obj = f_obj_cambiarClave(l_obj_nav, l_obj, "Inicial2026", "PorApi2026", "PorApi2026")
                Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_claveIncorrecta"))
                Assert.Equal(f_str_hash("PorApi2026"), CStr(f_obj_escalar("select clave from seg_usuario where id = @i", "@i", l_int)))
            End Using
        Finally
            s_detenerApi(l_obj_api)
        End Try
    End Sub

    ' Mis datos: la pestaña muestra los datos del usuario y guarda los cambios.
    <Fact>
    Public Sub cambiarClave_MisDatos()
        Dim l_int = f_int_usuario("Inicial2026")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_CAMBIAR, l_int))
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "Tabs_lnk_informacion"))
            Assert.Equal("p@mantenimiento.local", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "txt_email")))
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbGuardar",
                f_dic_campos(l_obj.a_str_html, "txt_nombre", "Nombre cambiado", "txt_telefono", "3001234567", Navegador.f_str_nombre(l_obj.a_str_html, "rbl_sexo_0"), "1")))
            Dim l_dtt = f_dtt_consulta("select nombre, telefono, sexo from seg_usuario where id = @i", "@i", l_int)
            Assert.Equal("Nombre cambiado", CStr(l_dtt.Rows(0)("nombre")))
            Assert.Equal("3001234567", CStr(l_dtt.Rows(0)("telefono")))
            Assert.True(CBool(l_dtt.Rows(0)("sexo")))
        End Using
    End Sub

    ' Preferencias: guarda las de apariencia (un valor no numérico tiene su mensaje) y las borra todas.
    <Fact>
    Public Sub cambiarClave_Preferencias()
        Dim l_int = f_int_usuario("Inicial2026")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_CAMBIAR, l_int))
            l_obj = f_obj_ok(l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "Tabs_lnk_preferencias"))
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "apariencia1_btn_guardar", f_dic_campos(l_obj.a_str_html, "txt_top", "abc")))
            Assert.Equal("El valor debe ser un número.", Navegador.f_str_texto(l_obj.a_str_html, "apariencia1_lbl_mensaje"))
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "apariencia1_btn_guardar", f_dic_campos(l_obj.a_str_html, "txt_top", "15", "drp_graficas", "2")))
            Assert.Equal("15", CStr(f_obj_escalar("select valor from seg_preferencia where id_usuario_creo = @i and preferencia = 'top'", "@i", l_int)))
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "apariencia1_btn_eliminar"))
            Assert.Equal("", CStr(f_obj_escalar("select valor from seg_preferencia where id_usuario_creo = @i and preferencia = 'top'", "@i", l_int)))
            Assert.Contains("cambiarclave.aspx','_self'", l_obj.a_str_html)
        End Using
    End Sub

    ' formNuevo t=ayu (018): sube el HTML de una ayuda, lo lista y lo anota en gui_ayuda; otro tipo de archivo no.
    <Fact>
    Public Sub formNuevo_CargaAyuda()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?t=ayu&id=1"))
            Dim l_obj_mal = f_obj_ok(f_obj_subir(l_obj_nav, l_obj, "fulNuevoArchivo", "ayuda.txt", "hola", "ibtAceptar"))
            Assert.Contains("El tipo de archivo no está permitido", Navegador.f_str_texto(l_obj_mal.a_str_html, "lbl_mensaje"))
            l_obj = f_obj_ok(f_obj_subir(l_obj_nav, l_obj, "fulNuevoArchivo", "ayuda_inicio.html", "<h1>Inicio</h1>", "ibtAceptar"))
            Assert.Equal("El archivo de ayuda se cargó correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            Assert.Contains(">ayuda_inicio.html</a>", l_obj.a_str_html)
            Assert.Equal("ayuda_inicio", CStr(f_obj_escalar("select ayuda_codigo from gui_ayuda where id = 1")))
            Assert.True(File.Exists(Path.Combine(a_str_sitio, "ayuda", "es-CO", "ayuda_inicio.html")))
        End Using
    End Sub

    ' formNuevo t=arc: los archivos adjuntos del registro; sin formulario nc, el aviso de que no hay datos.
    <Fact>
    Public Sub formNuevo_ArchivosYNuevo()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=-&t=arc&tab=seg_usuario&id=1"))
            Assert.Contains("Usuario: admin", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=no_existe"))
            Assert.Contains("No hay datos para mostrar.", l_obj.a_str_html)
        End Using
    End Sub

    ' Consola SQL: consulta a la grilla con su tiempo, comando, y el botón sólo para el perfil 1.
    <Fact>
    Public Sub query_ConsultaYComando()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/query.aspx"))
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", f_dic_campos(l_obj.a_str_html, "drpTipoComando", "4", "txtComando", "select usuario from seg_usuario where id = 1")))
            Assert.StartsWith("Total datos en la tabla: 1.", Navegador.f_str_texto(l_obj.a_str_html, "lblMensaje"))
            Assert.Contains(">admin<", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", f_dic_campos(l_obj.a_str_html, "drpTipoComando", "1", "txtComando", "update gui_ayuda set ayuda_codigo = ayuda_codigo where id = 1")))
            Assert.Equal("1", Navegador.f_str_texto(l_obj.a_str_html, "lblMensaje"))
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", f_dic_campos(l_obj.a_str_html, "drpTipoComando", "1", "txtComando", "create procedure prueba_query() select 42")))
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", f_dic_campos(l_obj.a_str_html, "drpTipoComando", "2", "txtComando", "prueba_query")))
            Assert.Equal("OK", Navegador.f_str_texto(l_obj.a_str_html, "lblMensaje"))
            Assert.Contains("select 42", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btnAceptar", f_dic_campos(l_obj.a_str_html, "drpTipoComando", "4", "txtComando", "select * from no_existe")))
            Assert.StartsWith("Error: ", Navegador.f_str_texto(l_obj.a_str_html, "lblMensaje"))
        End Using
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/query.aspx", 2))
            Assert.DoesNotMatch("<input[^>]*btnAceptar", l_obj.a_str_html)
        End Using
    End Sub

    ' Enviar correo: asunto de ?s, copia al usuario y el correo en la carpeta de recogida.
    <Fact>
    Public Sub enviarMail_Envia()
        s_borrar_correos()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/enviarMail.aspx?s=Aviso%20de%20prueba"))
            Assert.Equal("Aviso de prueba", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "txtAsunto")))
            Assert.Equal("admin@mantenimiento.local", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "txtCC")))
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "btiAceptar", f_dic_campos(l_obj.a_str_html, "txtPara", "cliente@mantenimiento.local", "texMensaje_txt_texto", "Hola desde mantenimiento")))
            Dim l_obj_correo = f_lst_esperar_correos(1).Single()
            Assert.Equal("Aviso de prueba", l_obj_correo.a_str_asunto)
            Assert.Contains("cliente@mantenimiento.local", l_obj_correo.a_str_para)
            Assert.Contains("Hola desde mantenimiento", l_obj_correo.a_str_cuerpo)
        End Using
    End Sub

    ' Claves: la segunda contraseña confirma el guardado, que pasa por el cliente de licencias (que el sustituto
    ' rechaza), y se avisa al soporte por correo.
    <Fact>
    Public Sub keys_GuardaConSegundaClave()
        s_borrar_correos()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/sadmin/keys.aspx"))
            Assert.Contains("segundaClaveConfiguracion", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "btnGuardar"))
            Assert.Contains("txt_clave", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bti_aceptar", f_dic_campos(l_obj.a_str_html, "txt_clave", "Segunda2026")))
            Assert.Contains(STR_LICENCIA_RECHAZADA, Navegador.f_str_texto(l_obj.a_str_html, "cph_general_lbl_mensaje"))
            Dim l_obj_correo = f_lst_esperar_correos(1).Single()
            Assert.Contains("soporte@mantenimiento.local", l_obj_correo.a_str_para)
        End Using
    End Sub

    ' Regla: la clave actual errada no cambia nada y tiene su mensaje.
    <Fact>
    Public Sub regla_ClaveActualErrada()
        Dim l_int = f_int_usuario("Inicial2026")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_CAMBIAR, l_int))
            l_obj = f_obj_cambiarClave(l_obj_nav, l_obj, "Otra2026", "Nueva2026x", "Nueva2026x")
            Assert.Equal("La contraseña no es correcta.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_claveIncorrecta"))
            Assert.Equal(f_str_hash("Inicial2026"), CStr(f_obj_escalar("select clave from seg_usuario where id = @i", "@i", l_int)))
        End Using
    End Sub

    ' Regla: una clave nueva que no cumple la política segura (sin número) no se guarda y da su mensaje.
    <Fact>
    Public Sub regla_ClaveNuevaInsegura()
        Dim l_int = f_int_usuario("Inicial2026")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_CAMBIAR, l_int))
            l_obj = f_obj_cambiarClave(l_obj_nav, l_obj, "Inicial2026", "sinnumeros", "sinnumeros")
            Assert.Contains("no cumple la política de contraseñas segura", Navegador.f_str_texto(l_obj.a_str_html, "vlsCambio"))
            Assert.Equal(f_str_hash("Inicial2026"), CStr(f_obj_escalar("select clave from seg_usuario where id = @i", "@i", l_int)))
        End Using
    End Sub

    ' Regla: keys.aspx no se abre para un perfil distinto del 1.
    <Fact>
    Public Sub regla_KeysSoloAdministrador()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, "/forms/sadmin/keys.aspx", 2)
            Assert.Contains("/forms/publica/actualizacion.htm", l_obj.a_str_url)
            Assert.DoesNotContain("segundaClaveConfiguracion", l_obj.a_str_html)
        End Using
    End Sub

    ' Regla: una segunda contraseña errada no guarda ni avisa, y dice que la contraseña no es correcta.
    <Fact>
    Public Sub regla_SegundaClaveErrada()
        s_borrar_correos()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/sadmin/keys.aspx"))
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "btnGuardar"))
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bti_aceptar", f_dic_campos(l_obj.a_str_html, "txt_clave", "NoEsLaClave")))
            Assert.Contains("La contraseña no es correcta.", l_obj.a_str_html)
            Assert.DoesNotContain(STR_LICENCIA_RECHAZADA, l_obj.a_str_html)
            Assert.Empty(f_lst_correos())
        End Using
    End Sub

    ' Textos leídos por nombre de los archivos de recursos: etiquetas, ayudas de campo (casilla de ayuda) y mensajes de la
    ' sucursal, el subtipo y el estado de documento, los logos de la empresa, el registro de gastos y la pestaña de gastos de
    ' un reporte nuevo salen como texto y no como su clave.
    <Fact>
    Public Sub textos_DeRecursosSinClaves()
        Dim l_str_todo = ""
        Using l_obj_nav As New Navegador()
            For Each l_str_url In {"/forms/general/formNuevo.aspx?nc=ter_sucursal&nx=x", "/forms/doc/doc_subtipoDocumento.aspx", "/forms/doc/doc_estadoTipoDocumento.aspx"}
                Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, l_str_url))
                If Not l_str_url.Contains("formNuevo") Then l_obj = f_obj_clic(l_obj_nav, l_obj, "imbNuevo")
                Dim l_str_ayuda = Navegador.f_str_nombre(l_obj.a_str_html, "chb_ayudaCampo")
                l_str_todo &= f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, l_str_ayuda, New Dictionary(Of String, String) From {{l_str_ayuda, "on"}})).a_str_html
            Next
            l_str_todo &= f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=gen_empresa&t=empresa&id=1")).a_str_html & f_obj_ok(l_obj_nav.f_get("/forms/gas/gas_registroGastos.aspx")).a_str_html
            Dim l_obj_rep = f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/ort/ort_reporteTecnico.aspx")), "imbNuevo")
            l_obj_rep = f_obj_ok(l_obj_nav.f_seguir(l_obj_nav.f_clic_imagen(l_obj_rep.a_str_html, l_obj_rep.a_str_url, "imbGuardar", f_dic_campos(l_obj_rep.a_str_html, "fld_reporteTecnico", "Textos " & f_str_unico()))))
            l_str_todo &= Navegador.f_str_texto(f_obj_ok(l_obj_nav.f_clic_enlace(l_obj_rep.a_str_html, l_obj_rep.a_str_url, "lnk_inc_gastos")).a_str_html, "upp_detalle")
        End Using
        Dim l_str_visto = Navegador.f_str_sin_etiquetas(l_str_todo)
        For Each l_str In {"Para venta", "Lista de precios", "Prefijo", "Consecutivo", "Permisos del estado", "Motivo obligatorio:", "Imagen del encabezado (png)", "Registro de gastos", "Subtipo", "El reporte no tiene gastos."}
            Assert.Contains(l_str, l_str_visto)
        Next
        Assert.Contains("Prefijo que antecede al número de los documentos de este subtipo.", l_str_todo)
        For Each l_str In {"ter_sucursal_", "doc_subtipodocumento_", "doc_subtipoDocumento_", "doc_estadotipodocumento_", "estadoPermisos", "imagenCabecera", "forms_gas_registroGastos", "cat_subtipocatalogo_subtipocatalogo", "noGasto", "dupligasto"}
            Assert.DoesNotContain(l_str, l_str_visto)
            Assert.DoesNotContain("&#39;" & l_str, l_str_todo)
        Next
    End Sub

End Class
