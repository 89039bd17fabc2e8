' Seguridad y empresa (013, 023, 051): las pestañas y ventanas de cargos, perfiles, grupos, usuarios, empresas, zonas,
' familias, bodegas, tipos de servicio, días festivos y licencias, en la página genérica de cada tabla y desde el menú.

Public Class SeguridadTests

    Private Shared Function f_obj_ok(p_obj As Respuesta) As Respuesta
        Assert.True(p_obj.a_int_estado = 200 AndAlso Not p_obj.a_str_html.Contains("Error no controlado"), p_obj.ToString() & vbLf & Navegador.f_str_sin_etiquetas(p_obj.a_str_html))
        Return p_obj
    End Function

    ' Pulsa un botón de imagen con los campos dados (final del id o name, valor; Nothing quita el campo).
    Private Shared Function f_obj_clic(p_obj_nav As Navegador, p_obj As Respuesta, p_str_boton As String, ParamArray p_str_pares As String()) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_imagen(p_obj.a_str_html, p_obj.a_str_url, p_str_boton, f_dic_campos(p_obj.a_str_html, p_str_pares)))
    End Function

    ' Postback de un control (lista con AutoPostBack, árbol, grilla) con los campos dados.
    Private Shared Function f_obj_postback(p_obj_nav As Navegador, p_obj As Respuesta, p_str_destino As String, p_str_argumento As String, ParamArray p_str_pares As String()) As Respuesta
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, p_str_destino, f_dic_campos(p_obj.a_str_html, p_str_pares), p_str_argumento))
    End Function

    ' Entra como admin (o el usuario dado), abre la página de la tabla con el registro elegido y pulsa la pestaña o el botón
    ' de la barra (lnk_<nombre>).
    Private Shared Function f_obj_abrir(p_obj_nav As Navegador, p_str_pagina As String, p_int_id As Integer, p_str_enlace As String, Optional p_int_usuario As Integer = 1) As Respuesta
        Dim l_obj = f_obj_ok(f_obj_entrar(p_obj_nav, "/forms/" & p_str_pagina & ".aspx?id=" & p_int_id, p_int_usuario))
        Return f_obj_ok(p_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "lnk_" & p_str_enlace))
    End Function

    ' Inserta una fila y devuelve su id.
    Private Shared Function f_str_unico(p_str_prefijo As String) As String
        Return p_str_prefijo & " " & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ' Un perfil propio con Inicio y Cambiar contraseña, y un usuario suyo; devuelve (perfil, usuario).
    Private Shared Function f_intV_perfilConUsuario() As Integer()
        Dim l_int_perfil = f_int_insertar("insert into seg_perfil (perfil, eid, uid, id_usuario_creo, fecha_creo) values (@n, '01', uuid(), 1, now())", "@n", f_str_unico("Vendedor"))
        f_int_ejecutar("insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo) " &
                       "select @p, id, '', 'buscar', '01', uuid(), 1, now() from gui_funcionalidad where id in (2, 3)", "@p", l_int_perfil)
        Dim l_int_usuario = f_int_insertar("insert into seg_usuario (usuario, clave, nombre, email, id_perfil, habilitado, cambiarClave, eid, uid, id_usuario_creo, fecha_creo) " &
                                           "values (@u, '', 'Usuario del perfil', '', @p, 1, 0, '01', uuid(), 1, now())", "@u", f_str_unico("perfil").Replace(" ", "_"), "@p", l_int_perfil)
        Return {l_int_perfil, l_int_usuario}
    End Function

    ' La casilla de un nodo del árbol por su texto ("Inicio (  ) ").
    Private Shared Function f_str_casillaArbol(p_str_html As String, p_str_texto As String) As String
        Return Regex.Match(p_str_html, "name=""([^""]*_cs_\d+)"" type=""checkbox""[^>]*/><span[^>]*>" & Regex.Escape(p_str_texto) & " \(").Groups(1).Value
    End Function

    ' Las casillas de una lista de casillas por el texto de su etiqueta, marcadas: (name, value) de cada una (el CheckBoxList
    ' de Mono marca la casilla cuyo valor llega, no "on").
    Private Shared Function f_strV_marcar(p_str_html As String, ParamArray p_str_textos As String()) As String()
        Return p_str_textos.SelectMany(Function(t) Regex.Match(p_str_html, "type=""checkbox"" name=""([^""]*)""[^>]*value=""([^""]*)""[^>]*/><label[^>]*>" & Regex.Escape(t) & "</label>").Groups.Cast(Of Group).Skip(1).Select(Function(g) WebUtility.HtmlDecode(g.Value))).ToArray
    End Function

    ' La fila (tr) de una grilla que tiene el texto.
    Private Shared Function f_str_fila(p_str_html As String, p_str_texto As String) As String
        Return Regex.Matches(p_str_html, "<tr\b.*?</tr>", RegexOptions.Singleline).Cast(Of Match).First(Function(m) m.Value.Contains(p_str_texto)).Value
    End Function

    ' ---------------------------------------------------------------- perfiles

    ' La pestaña de menú del perfil quita Inicio y da Cargos: el usuario de ese perfil ve el cambio en su menú.
    <Fact>
    Public Sub perfil_MenuDaYQuitaPantallas()
        Dim l_intV = f_intV_perfilConUsuario()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "seg/seg_perfil", l_intV(0), "inc_menu")
            Dim l_str_inicio = f_str_casillaArbol(l_obj.a_str_html, "Inicio")
            Assert.Contains("checked", Regex.Match(l_obj.a_str_html, "name=""" & l_str_inicio & """[^>]*>").Value)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_aceptar", l_str_inicio, Nothing, f_str_casillaArbol(l_obj.a_str_html, "Cargos"), "on")
        End Using
        Assert.Equal("2:0|3:1|cargos:1", CStr(f_obj_escalar("select group_concat(concat(if(f.nombreControl = 'seg_cargo', 'cargos', f.id), ':', p.active) order by f.id separator '|') from seg_perfil_funcionalidad p join gui_funcionalidad f on f.id = p.id_funcionalidad where p.id_perfil = @p", "@p", l_intV(0))))
        Using l_obj_nav As New Navegador()
            Dim l_str_html = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/cambiarClave.aspx", l_intV(1))).a_str_html
            Assert.Contains("seg/seg_cargo.aspx", l_str_html)
            Assert.DoesNotContain("href=""inicio.aspx""", l_str_html)
        End Using
    End Sub

    ' La pestaña de bloques de inicio del perfil agrega Recordatorios: la página de inicio del usuario lo muestra.
    <Fact>
    Public Sub perfil_BloquesDeInicio()
        Dim l_intV = f_intV_perfilConUsuario()
        f_int_ejecutar("insert into seg_perfil_bloqueHome (id_perfil, id_bloqueHome, eid, uid, id_usuario_creo, fecha_creo) values (@p, 1, '01', uuid(), 1, now())", "@p", l_intV(0))
        Using l_obj_nav As New Navegador()
            Assert.DoesNotContain("Recordatorios", f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx", l_intV(1))).a_str_html)
            Dim l_obj = f_obj_abrir(l_obj_nav, "seg/seg_perfil", l_intV(0), "inc_bloqueHome")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_acepta", f_strV_marcar(l_obj.a_str_html, "Recordatorios"))
            Assert.Contains("Recordatorios", f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx", l_intV(1))).a_str_html)
        End Using
    End Sub

    ' La pestaña de estados del perfil: elegido un tipo de documento, el botón abre sus estados y se guardan los marcados.
    <Fact>
    Public Sub perfil_EstadosPorTipoDeDocumento()
        Dim l_intV = f_intV_perfilConUsuario()
        Dim l_str_tipo = f_str_unico("Tipo")
        Dim l_int_tipo = f_int_insertar("insert into doc_tipoDocumento (tipoDocumento, eid, uid, id_usuario_creo, fecha_creo) values (@t, '01', uuid(), 1, now())", "@t", l_str_tipo)
        Dim l_int_estado = f_int_insertar("insert into doc_estadoTipoDocumento (estadoTipoDocumento, id_tipoDocumento, orden, eid, uid, id_usuario_creo, fecha_creo) values ('Abierto', @t, 1, '01', uuid(), 1, now())", "@t", l_int_tipo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "seg/seg_perfil", l_intV(0), "inc_estadosPerfil")
            l_obj = f_obj_postback(l_obj_nav, l_obj, "ctl00$cph_general$inc_estadosPerfil$gri_tipoDocumento$grvLista", Regex.Match(f_str_fila(l_obj.a_str_html, l_str_tipo), "Select\$\d+").Value)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_perfiles")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar", f_strV_marcar(l_obj.a_str_html, "Abierto"))
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
        End Using
        Assert.Equal(1, CInt(f_obj_escalar("select count(*) from doc_estadoTipoDocumento_perfil where id_perfil = @p and id_estadoTipoDocumento = @e and active = 1", "@p", l_intV(0), "@e", l_int_estado)))
    End Sub

    ' ---------------------------------------------------------------- cargos y grupos

    Private Shared Function f_int_cargo(p_bln_tecnico As Boolean) As Integer
        Return f_int_insertar("insert into seg_cargo (cargo, esTecnico, escoordinador, eid, uid, id_usuario_creo, fecha_creo) values (@c, @t, '0', '01', uuid(), 1, now())", "@c", f_str_unico("Cargo"), "@t", p_bln_tecnico)
    End Function

    ' La imagen del cargo: la elegida de images/personajes se copia a plantillas/cargos/<cargo>_<imagen>.
    <Fact>
    Public Sub cargo_ImagenSeCopia()
        Dim l_int_cargo = f_int_cargo(False)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "seg/seg_cargo", l_int_cargo, "inc_imagenCargo")
            Dim l_str_radio = WebUtility.HtmlDecode(Regex.Match(l_obj.a_str_html, "name=""([^""]*)"" value=""rdb_cargo""[^>]*/><label[^>]*>coordinador.jpg").Groups(1).Value)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_aceptar", l_str_radio, "rdb_cargo")
        End Using
        Assert.True(File.Exists(Path.Combine(a_str_sitio, "plantillas", "cargos", l_int_cargo & "_coordinador.jpg")))
    End Sub

    ' Los descuentos del cargo por subtipo de catálogo y los correos que recibe quedan guardados.
    <Fact>
    Public Sub cargo_DescuentosYCorreos()
        Dim l_int_cargo = f_int_cargo(False)
        Dim l_str_subtipo = f_str_unico("Subtipo")
        Dim l_int_subtipo = f_int_insertar("insert into cat_subtipoCatalogo (subtipoCatalogo, eid, uid, id_usuario_creo, fecha_creo) values (@s, '01', uuid(), 1, now())", "@s", l_str_subtipo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "seg/seg_cargo", l_int_cargo, "inc_descuentos")
            Dim l_str_fila = Regex.Match(f_str_fila(l_obj.a_str_html, l_str_subtipo), "name=""([^""]*\$)txt_minimo""").Groups(1).Value
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar", l_str_fila & "txt_minimo", "5", l_str_fila & "txt_maximo", "20")
            Assert.Equal("5.0000|20.0000", CStr(f_obj_escalar("select concat(descuentoMinimo, '|', descuentoMaximo) from com_comision where id_cargo = @c and id_subTipoCatalogo = @s and active = 1", "@c", l_int_cargo, "@s", l_int_subtipo)))

            l_obj = f_obj_abrir(l_obj_nav, "seg/seg_cargo", l_int_cargo, "inc_cargoEnvioCorreo")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_aceptar", f_strV_marcar(l_obj.a_str_html, "Documento aprobado"))
        End Using
        Assert.Equal("Documento aprobado", CStr(f_obj_escalar("select group_concat(e.envioCorreo) from seg_cargo_envioCorreo c join gen_envioCorreo e on e.id = c.id_envioCorreo where c.id_cargo = @c and c.active = 1", "@c", l_int_cargo)))
    End Sub

    ' Los usuarios del grupo: entre los de cargos técnicos con acceso activo, los marcados quedan en el grupo.
    <Fact>
    Public Sub grupo_UsuariosDelGrupo()
        Dim l_int_grupo = f_int_insertar("insert into seg_grupo (grupo, eid, uid, id_usuario_creo, fecha_creo) values (@g, '01', uuid(), 1, now())", "@g", f_str_unico("Grupo"))
        Dim l_str_nombre = f_str_unico("Técnico")
        Dim l_int_usuario = f_int_insertar("insert into seg_usuario (usuario, clave, nombre, email, id_perfil, id_cargo, accesoActivo, habilitado, eid, uid, id_usuario_creo, fecha_creo) " &
                                           "values (@u, '', @n, '', 2, @c, 1, 1, '01', uuid(), 1, now())", "@u", l_str_nombre.Replace(" ", "_"), "@n", l_str_nombre, "@c", f_int_cargo(True))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "seg/seg_grupo", l_int_grupo, "inc_usuariosGrupo")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_guardar", f_strV_marcar(l_obj.a_str_html, l_str_nombre & " - " & CStr(f_obj_escalar("select c.cargo from seg_cargo c join seg_usuario u on u.id_cargo = c.id where u.id = @u", "@u", l_int_usuario))))
        End Using
        Assert.Equal(l_int_grupo, CInt(f_obj_escalar("select id_grupo from seg_usuario where id = @u", "@u", l_int_usuario)))
    End Sub

    ' ---------------------------------------------------------------- usuarios

    ' Un usuario propio del perfil dado (habilitado, empresa 01); devuelve su id.
    Private Shared Function f_int_usuario(p_int_perfil As Integer, p_str_email As String, Optional p_str_nombre As String = "Usuario de prueba") As Integer
        Return f_int_insertar("insert into seg_usuario (usuario, clave, nombre, email, id_perfil, habilitado, cambiarClave, eid, uid, id_usuario_creo, fecha_creo) " &
                              "values (@u, '', @n, @e, @p, 1, 0, '01', uuid(), 1, now())", "@u", f_str_unico("u").Replace(" ", "_"), "@n", p_str_nombre, "@e", p_str_email, "@p", p_int_perfil)
    End Function

    ' Generar contraseña: se guarda su hash, se muestra y se envía al correo del usuario; sin correo, el envío falla con su
    ' mensaje y la contraseña no se muestra.
    <Fact>
    Public Sub usuario_GenerarClave()
        Dim l_int_usuario = f_int_usuario(2, "clave@mantenimiento.local")
        s_borrar_correos()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_abrir(l_obj_nav, "seg/seg_usuario", l_int_usuario, "inc_usuarioGenerarClave"), "btn_contraseñaAleatoria")
            Dim l_str_clave = Regex.Match(Navegador.f_str_texto(l_obj.a_str_html, "lblMensaje"), ": (\w{7})$").Groups(1).Value
            Assert.Equal(f_str_hash(l_str_clave), CStr(f_obj_escalar("select clave from seg_usuario where id = @u", "@u", l_int_usuario)))
            Dim l_obj_correo = f_lst_esperar_correos().Single
            Assert.Contains("clave@mantenimiento.local", l_obj_correo.a_str_para)
            Assert.Contains(l_str_clave, l_obj_correo.a_str_cuerpo)

            s_borrar_correos()
            l_int_usuario = f_int_usuario(2, "")
            l_obj = f_obj_clic(l_obj_nav, f_obj_abrir(l_obj_nav, "seg/seg_usuario", l_int_usuario, "inc_usuarioGenerarClave"), "btn_contraseñaAleatoria")
            Assert.DoesNotContain("Contraseña:", Navegador.f_str_texto(l_obj.a_str_html, "lblMensaje"))
            Assert.NotEqual("", Navegador.f_str_texto(l_obj.a_str_html, "lblMensaje"))
            Assert.Empty(f_lst_esperar_correos(1, 2))
        End Using
    End Sub

    ' Bodegas del usuario: la marcada se asigna y luego queda como la sugerida.
    <Fact>
    Public Sub usuario_BodegasYSugerida()
        Dim l_int_usuario = f_int_usuario(2, "")
        Dim l_str_bodega = f_str_unico("Bodega")
        Dim l_int_bodega = f_int_insertar("insert into gen_bodega (bodega, eid, uid, id_usuario_creo, fecha_creo) values (@b, '01', uuid(), 1, now())", "@b", l_str_bodega)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "seg/seg_usuario", l_int_usuario, "inc_usuariosBodega")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_aceptar", Regex.Match(f_str_fila(l_obj.a_str_html, l_str_bodega), "name=""([^""]*chk_asignada)""").Groups(1).Value, "on")
            Assert.Equal("1|0", CStr(f_obj_escalar("select concat(active, '|', sugerir) from gen_bodega_usuario where id_usuario = @u and id_bodega = @b", "@u", l_int_usuario, "@b", l_int_bodega)))
            l_obj = f_obj_clic(l_obj_nav, l_obj, WebUtility.HtmlDecode(Regex.Match(f_str_fila(l_obj.a_str_html, l_str_bodega), "name=""([^""]*imb_sugerir)""").Groups(1).Value))
        End Using
        Assert.Equal("1|1", CStr(f_obj_escalar("select concat(active, '|', sugerir) from gen_bodega_usuario where id_usuario = @u and id_bodega = @b", "@u", l_int_usuario, "@b", l_int_bodega)))
    End Sub

    ' Competencias: elegida la familia, se marcan modelo y tipo de servicio del usuario.
    <Fact>
    Public Sub usuario_Competencias()
        Dim l_int_usuario = f_int_usuario(2, "")
        Dim l_int_familia = f_int_insertar("insert into gen_familia (familia, eid, uid, id_usuario_creo, fecha_creo) values (@f, '01', uuid(), 1, now())", "@f", f_str_unico("Familia"))
        Dim l_int_modelo = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Bomba X', '01', uuid(), 1, now())")
        f_int_ejecutar("insert into [cat_catalogo.equipo] (id, id_familia, eid, uid, id_usuario_creo, fecha_creo) values (@m, @f, '01', uuid(), 1, now())", "@m", l_int_modelo, "@f", l_int_familia)
        Dim l_int_servicio = f_int_insertar("insert into gen_tipoServicio (tipoServicio, eid, uid, id_usuario_creo, fecha_creo) values (@t, '01', uuid(), 1, now())", "@t", f_str_unico("Servicio").Replace(" ", "_"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "seg/seg_usuario", l_int_usuario, "inc_competencias")
            l_obj = f_obj_postback(l_obj_nav, l_obj, "ctl00$cph_general$inc_competencias$bus_familia$drpListado", "", "bus_familia_drpListado", CStr(l_int_familia))
            Dim l_str_casilla = WebUtility.HtmlDecode(Regex.Match(l_obj.a_str_html, "name=""([^""]*\$" & l_int_modelo & "-" & l_int_servicio & ")""").Groups(1).Value)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_competencias_btn_aceptar", l_str_casilla, "on")
        End Using
        Assert.Equal(1, CInt(f_obj_escalar("select count(*) from [seg_usuario_catalogo.equipo] where id_usuario = @u and [id_catalogo.equipo] = @m and id_tipoServicio = @t and active = 1", "@u", l_int_usuario, "@m", l_int_modelo, "@t", l_int_servicio)))
    End Sub

    ' Cambiar de empresa (barra de usuarios): el usuario de la sesión pasa a otra empresa y la sesión con él.
    <Fact>
    Public Sub usuario_CambiarEmpresaCambiaLaDeLaSesion()
        Dim l_int_usuario = f_int_usuario(1, "")
        Dim l_str_codigo = "01" & (10 + New Random().Next(89))
        ' La empresa hija se desactiva al final: con ella la 01 deja de ser hoja.
        Dim l_int_empresa = f_int_insertar("insert into gen_empresa (codigo, empresa, id_empresa, eid, uid, id_usuario_creo, fecha_creo) values (@c, @c, 1, '01', uuid(), 1, now())", "@c", l_str_codigo)
        Try
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_abrir(l_obj_nav, "seg/seg_usuario", l_int_usuario, "cambiarEmpresa", l_int_usuario)
                l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar", "bus_empresa_drpListado", CStr(l_int_empresa))
                Assert.Equal(l_str_codigo, CStr(f_obj_escalar("select eid from seg_usuario where id = @u", "@u", l_int_usuario)))
                Assert.Equal(l_str_codigo, Navegador.f_str_texto(f_obj_ok(l_obj_nav.f_get("/forms/general/cambiarClave.aspx")).a_str_html, "Cabecera1_lbl_empresa"))
            End Using
        Finally
            f_int_ejecutar("update gen_empresa set active = 0 where id = @e", "@e", l_int_empresa)
        End Try
    End Sub

    ' Pasar los clientes (barra de usuarios): los contactos del usuario pasan a otro usuario con sus datos.
    <Fact>
    Public Sub usuario_PasarClientes()
        Dim l_int_usuario = f_int_usuario(2, "")
        Dim l_int_destino = f_int_usuario(2, "destino@mantenimiento.local", "Destino")
        Dim l_int_tercero = f_int_insertar("insert into ter_tercero (tercero, eid, uid, id_usuario_creo, fecha_creo) values (@t, '01', uuid(), 1, now())", "@t", f_str_unico("Cliente"))
        Dim l_int_contacto = f_int_insertar("insert into ter_contacto (contacto, Fax, id_tercero, id_usuario, eid, uid, id_usuario_creo, fecha_creo) values ('Viejo', '', @t, @u, '01', uuid(), 1, now())", "@t", l_int_tercero, "@u", l_int_usuario)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "seg/seg_usuario", l_int_usuario, "cambiarClientes")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_btiAceptar", "bus_usuario_drpListado", CStr(l_int_destino))
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lblMensajeAct"))
        End Using
        Assert.Equal(0, CInt(f_obj_escalar("select active from ter_contacto where id = @c", "@c", l_int_contacto)))
        Assert.Equal("Destino|destino@mantenimiento.local", CStr(f_obj_escalar("select concat(contacto, '|', Email) from ter_contacto where id_tercero = @t and id_usuario = @u and active = 1", "@t", l_int_tercero, "@u", l_int_destino)))
    End Sub

    ' Eliminar preferencias (barra de usuarios): las preferencias del usuario quedan vacías.
    <Fact>
    Public Sub usuario_EliminarPreferencias()
        Dim l_int_usuario = f_int_usuario(2, "")
        f_int_ejecutar("insert into seg_preferencia (preferencia, valor, eid, uid, id_usuario_creo, fecha_creo) values ('samm_orden(gen_zona)', 'zona', '01', uuid(), @u, now())", "@u", l_int_usuario)
        Using l_obj_nav As New Navegador()
            f_obj_clic(l_obj_nav, f_obj_abrir(l_obj_nav, "seg/seg_usuario", l_int_usuario, "eliminarPreferencia"), "ctl_popup_bti_aceptar")
        End Using
        Assert.Equal("", CStr(f_obj_escalar("select valor from seg_preferencia where id_usuario_creo = @u and preferencia = 'samm_orden(gen_zona)'", "@u", l_int_usuario)))
    End Sub

    ' Usuarios: Buscar ofrece todos los perfiles (también uno para clientes); Nuevo, sólo los que no son para clientes ni
    ' proveedores; Buscar después de Nuevo los ofrece todos otra vez y encuentra el de clientes por su nombre.
    <Fact>
    Public Sub usuario_BuscarTrasNuevoOfreceTodosLosPerfiles()
        Dim l_str_perfil = f_str_unico("Portal de clientes")
        f_int_insertar("insert into seg_perfil (perfil, paraCliente, eid, uid, id_usuario_creo, fecha_creo) values (@n, 1, '01', uuid(), 1, now())", "@n", l_str_perfil)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/seg/seg_usuario.aspx"))
            Assert.Contains(l_str_perfil, Navegador.f_str_texto(l_obj.a_str_html, "bus_perfil_drpListado"))
            For Each l_int_vez In {1, 2}
                l_obj = f_obj_clic(l_obj_nav, l_obj, "imbNuevo")
                Assert.Contains("Técnico", Navegador.f_str_texto(l_obj.a_str_html, "bus_perfil_drpListado"))
                Assert.DoesNotContain(l_str_perfil, Navegador.f_str_texto(l_obj.a_str_html, "bus_perfil_drpListado"))
                l_obj = f_obj_clic(l_obj_nav, l_obj, "imbBuscar")
                Assert.Contains(l_str_perfil, Navegador.f_str_texto(l_obj.a_str_html, "bus_perfil_drpListado"))
            Next
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bus_perfil_bti_busqueda", "bus_perfil_txt_busqueda", l_str_perfil)
            Assert.Equal(l_str_perfil, Navegador.f_str_texto(l_obj.a_str_html, "bus_perfil_drpListado"))
        End Using
    End Sub

    ' ---------------------------------------------------------------- empresa, zonas, familias

    ' El árbol de empresas agrega una empresa hija con código generado y elimina una hoja pasando sus registros a la elegida.
    ' La licencia (el sustituto la rechaza) no concede empresas: se muestra el aviso del código.
    <Fact>
    Public Sub empresa_ArbolAgregaYElimina()
        Dim l_str_empresa = f_str_unico("Sucursal")
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "gen/gen_empresa", 1, "inc_empresa")
            Assert.Equal("Se alcanzó el número de empresas que permite la licencia.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_numEmpresas"))
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "btn_agregar"), "btn_aceptar", "txt_empresa", l_str_empresa)
            Dim l_dtt = f_dtt_consulta("select id, codigo from gen_empresa where empresa = @e and id_empresa = 1 and active = 1", "@e", l_str_empresa)
            Assert.Matches("^01\d\d$", CStr(l_dtt.Rows(0)("codigo")))
            Dim l_int_id = CInt(l_dtt.Rows(0)("id"))
            Dim l_int_zona = f_int_insertar("insert into gen_zona (zona, eid, uid, id_usuario_creo, fecha_creo) values ('De la sucursal', @c, uuid(), 1, now())", "@c", CStr(l_dtt.Rows(0)("codigo")))

            Dim l_str_nodo = Regex.Match(l_obj.a_str_html, "&#39;(sel\|[\d_]+)&#39;\)""[^>]*>" & Regex.Escape(l_str_empresa) & "<").Groups(1).Value
            l_obj = f_obj_postback(l_obj_nav, l_obj, "ctl00$cph_general$inc_empresa$trv", l_str_nodo)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_eliminar")
            ' Recibe los registros una hermana (o la madre si no tiene hermanas).
            Dim l_str_recibe = Regex.Match(l_obj.a_str_html, "bus_hermano\$drpListado"".*?<option value=""(\d+)""", RegexOptions.Singleline).Groups(1).Value
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btn_aceptar", "bus_hermano_drpListado", l_str_recibe)
            Assert.Equal(0, CInt(f_obj_escalar("select active from gen_empresa where id = @i", "@i", l_int_id)))
            Assert.Equal(CStr(f_obj_escalar("select codigo from gen_empresa where id = @i", "@i", CInt(l_str_recibe))), CStr(f_obj_escalar("select eid from gen_zona where id = @z", "@z", l_int_zona)))
        End Using
    End Sub

    ' Unificar zonas (barra de zonas): una zona en sí misma no se unifica; en otra, lo que apuntaba a la primera pasa a la
    ' segunda y la primera se elimina. El árbol de zonas muestra la que queda.
    <Fact>
    Public Sub zona_UnificarYArbol()
        Dim l_strV = {f_str_unico("Origen"), f_str_unico("Destino")}
        Dim l_intV = l_strV.Select(Function(z) f_int_insertar("insert into gen_zona (zona, eid, uid, id_usuario_creo, fecha_creo) values (@z, '01', uuid(), 1, now())", "@z", z)).ToArray
        Dim l_int_usuario = f_int_usuario(2, "")
        f_int_ejecutar("update seg_usuario set id_zona = @z where id = @u", "@z", l_intV(0), "@u", l_int_usuario)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "gen/gen_zona", l_intV(0), "unificarZona")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "uni_unificar_bti_aceptar", "bus_Destino_drpListado", CStr(l_intV(0)))
            Assert.StartsWith("El origen y el destino deben ser registros distintos.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_respuesta"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "uni_unificar_bti_aceptar", "bus_Destino_drpListado", CStr(l_intV(1)), "chb_eliminarOrigen", "on")
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_respuesta"))
            Assert.Equal(l_intV(1), CInt(f_obj_escalar("select id_zona from seg_usuario where id = @u", "@u", l_int_usuario)))
            Assert.Equal(0, CInt(f_obj_escalar("select active from gen_zona where id = @z", "@z", l_intV(0))))
            Assert.Contains(l_strV(1), Navegador.f_str_texto(f_obj_abrir(l_obj_nav, "gen/gen_zona", l_intV(1), "inc_zona").a_str_html, "inc_zona_trv"))
        End Using
    End Sub

    ' Familias: el árbol, las fallas configuradas y las variables de la familia; unificar una familia en otra pasa sus equipos.
    <Fact>
    Public Sub familia_PestanasYUnificar()
        Dim l_strV = {f_str_unico("Familia"), f_str_unico("Familia")}
        Dim l_intV = l_strV.Select(Function(f) f_int_insertar("insert into gen_familia (familia, familia_codigo, eid, uid, id_usuario_creo, fecha_creo) values (@f, 'F', '01', uuid(), 1, now())", "@f", f)).ToArray
        Dim l_int_falla = f_int_insertar("insert into equ_falla (falla, falla_codigo, eid, uid, id_usuario_creo, fecha_creo) values ('Fuga', 'F1', '01', uuid(), 1, now())")
        f_int_ejecutar("insert into equ_familia_falla (id_familia, id_falla, eid, uid, id_usuario_creo, fecha_creo) values (@f, @x, '01', uuid(), 1, now())", "@f", l_intV(0), "@x", l_int_falla)
        Dim l_int_modelo = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Modelo', '01', uuid(), 1, now())")
        f_int_ejecutar("insert into [cat_catalogo.equipo] (id, id_familia, eid, uid, id_usuario_creo, fecha_creo) values (@m, @f, '01', uuid(), 1, now())", "@m", l_int_modelo, "@f", l_intV(0))
        Using l_obj_nav As New Navegador()
            Assert.Contains(l_strV(0), Navegador.f_str_texto(f_obj_abrir(l_obj_nav, "gen/gen_familia", l_intV(0), "inc_familia").a_str_html, "inc_familia_trv"))
            Assert.Contains("Fuga", Navegador.f_str_texto(f_obj_abrir(l_obj_nav, "gen/gen_familia", l_intV(0), "inc_fallasConfiguradas").a_str_html, "grd_fallas"))
            Assert.Matches("^\D*1\s*0\s*1$", Navegador.f_str_texto(f_obj_abrir(l_obj_nav, "gen/gen_familia", l_intV(0), "inc_resumenCatalogo").a_str_html, "GridView1"))
            Assert.Equal("s_enlazar: " & l_intV(0), Navegador.f_str_texto(f_obj_abrir(l_obj_nav, "gen/gen_familia", l_intV(0), "inc_variablesConfiguradas").a_str_html, "Label1"))
            Dim l_obj = f_obj_abrir(l_obj_nav, "gen/gen_familia", l_intV(0), "unificarFamilia")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "uni_unificar_bti_aceptar", "bus_Destino_drpListado", CStr(l_intV(1)))
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_respuesta"))
        End Using
        Assert.Equal(l_intV(1), CInt(f_obj_escalar("select id_familia from [cat_catalogo.equipo] where id = @m", "@m", l_int_modelo)))
    End Sub

    ' ---------------------------------------------------------------- bodegas, tipos de servicio, festivos y licencias

    ' Bodegas: una localización nueva por el popup (no se repite el nombre) que luego se renombra en la grilla, y otra sin
    ' máximo queda con máximo 0; un usuario se asigna a la bodega y se quita.
    <Fact>
    Public Sub bodega_LocalizacionesYUsuarios()
        Dim l_int_bodega = f_int_insertar("insert into gen_bodega (bodega, usaLocalizacion, eid, uid, id_usuario_creo, fecha_creo) values (@b, 1, '01', uuid(), 1, now())", "@b", f_str_unico("Bodega"))
        Dim l_int_item = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values (@c, '01', uuid(), 1, now())", "@c", f_str_unico("Ítem"))
        Dim l_int_usuario = f_int_usuario(2, "", f_str_unico("Bodeguero"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_abrir(l_obj_nav, "gen/gen_bodega", l_int_bodega, "inc_localizacion"), "bti_nuevo")
            Dim l_strV_campos = {"ctl_popup_txt_localizacion", "A-01", "bus_catalgo_drpListado", CStr(l_int_item), "txt_existenciaMax", "7"}
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_btnAceptar", l_strV_campos)
            Dim l_str_sql = "select group_concat(concat(l.localizacion, '|', l.existenciaMaxima) order by l.id) from gen_localizacion l join cat_catalogo_bodega c on c.id = l.id_catalogo_bodega where c.id_bodega = @b and l.active = 1"
            Assert.Equal("A-01|7", CStr(f_obj_escalar(l_str_sql, "@b", l_int_bodega)))
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, f_obj_abrir(l_obj_nav, "gen/gen_bodega", l_int_bodega, "inc_localizacion"), "bti_nuevo"), "ctl_popup_btnAceptar", l_strV_campos)
            Assert.Equal("Ya existe una localización con ese nombre para el ítem en la bodega.", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
            l_obj = f_obj_abrir(l_obj_nav, "gen/gen_bodega", l_int_bodega, "inc_localizacion")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_localizacion_btnAceptar", WebUtility.HtmlDecode(Regex.Match(l_obj.a_str_html, "name=""([^""]*txt_localizacion)""").Groups(1).Value), "B-02")
            Assert.Equal("B-02|7", CStr(f_obj_escalar(l_str_sql, "@b", l_int_bodega)))
            l_strV_campos = {"ctl_popup_txt_localizacion", "C-03", "bus_catalgo_drpListado", CStr(l_int_item), "txt_existenciaMax", ""}
            f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, f_obj_abrir(l_obj_nav, "gen/gen_bodega", l_int_bodega, "inc_localizacion"), "bti_nuevo"), "ctl_popup_btnAceptar", l_strV_campos)
            Assert.Equal("B-02|7,C-03|0", CStr(f_obj_escalar(l_str_sql, "@b", l_int_bodega)))

            l_obj = f_obj_abrir(l_obj_nav, "gen/gen_bodega", l_int_bodega, "inc_usuariosBodega")
            l_obj = f_obj_postback(l_obj_nav, l_obj, "ctl00$cph_general$inc_usuariosBodega$bus_usuario$drpListado", "", "bus_usuario_drpListado", CStr(l_int_usuario))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from gen_bodega_usuario where id_bodega = @b and id_usuario = @u and active = 1", "@b", l_int_bodega, "@u", l_int_usuario)))
            f_obj_postback(l_obj_nav, l_obj, Regex.Match(l_obj.a_str_html, "__doPostBack\(&#39;([^&]*lnk_quitar)&#39;").Groups(1).Value, "")
        End Using
        Assert.Equal(0, CInt(f_obj_escalar("select count(*) from gen_bodega_usuario where id_bodega = @b and active = 1", "@b", l_int_bodega)))
    End Sub

    ' Actividades del tipo de servicio: elegido el tercero, la actividad marcada queda configurada para él.
    <Fact>
    Public Sub tipoServicio_ActividadesDelTercero()
        Dim l_int_servicio = f_int_insertar("insert into gen_tipoServicio (tipoServicio, eid, uid, id_usuario_creo, fecha_creo) values (@t, '01', uuid(), 1, now())", "@t", f_str_unico("Servicio"))
        Dim l_str_actividad = f_str_unico("Revision")
        Dim l_int_actividad = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values (@a, '01', uuid(), 1, now())", "@a", l_str_actividad)
        f_int_ejecutar("insert into [cat_catalogo.actividad] (id, eid, uid, id_usuario_creo, fecha_creo) values (@a, '01', uuid(), 1, now())", "@a", l_int_actividad)
        Dim l_int_tercero = f_int_insertar("insert into ter_tercero (tercero, eid, uid, id_usuario_creo, fecha_creo) values (@t, '01', uuid(), 1, now())", "@t", f_str_unico("Cliente"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "gen/gen_tipoServicio", l_int_servicio, "inc_actividades")
            l_obj = f_obj_postback(l_obj_nav, l_obj, "ctl00$cph_general$inc_actividades$bus_tercero$drpListado", "", "bus_tercero_drpListado", CStr(l_int_tercero))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_actividades_bti_aceptar", Regex.Match(f_str_fila(l_obj.a_str_html, l_str_actividad), "name=""([^""]*chb_seleccionar)""").Groups(1).Value, "on")
        End Using
        Assert.Equal(1, CInt(f_obj_escalar("select count(*) from gen_configuracionServicio where id_tipoServicio = @s and id_tercero = @t and id_catalogo = @a and active = 1", "@s", l_int_servicio, "@t", l_int_tercero, "@a", l_int_actividad)))
    End Sub

    ' El motivo del festivo (barra de días festivos) se abre con el del festivo elegido y al aceptar se guarda en él.
    <Fact>
    Public Sub festivo_Motivo()
        Dim l_str_motivo = f_str_unico("Festivo")
        Dim l_int_dia = f_int_insertar("insert into gen_diaFestivo (diaFestivo, eid, uid, id_usuario_creo, fecha_creo) values (@d, '01', uuid(), 1, now())", "@d", l_str_motivo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_abrir(l_obj_nav, "gen/gen_diaFestivo", l_int_dia, "motivoFestivo")
            Dim l_str_caja = Navegador.f_str_nombre(l_obj.a_str_html, "txt_motivoFestivo")
            Assert.Equal(l_str_motivo, Navegador.f_str_valor(l_obj.a_str_html, l_str_caja))
            f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar", l_str_caja, "Fiesta patria")
        End Using
        Assert.Equal("Fiesta patria", CStr(f_obj_escalar("select diaFestivo from gen_diaFestivo where id = @d", "@d", l_int_dia)))
    End Sub

    ' Parámetros de la licencia, por uso: dos parámetros (página Parámetros de licencia) con el elemento de la licencia en su
    ' pestaña de elementos, y la licencia de ese elemento. Un valor más corto que la longitud del código numérico se completa
    ' con ceros. El serial se genera con los parámetros que son parte del serial y muestra, sin ejecutarlas, las sentencias
    ' de las claves; la licencia de la instalación no cambia (el servidor de licencias sigue rechazando).
    <Fact>
    Public Sub licencia_ParametrosYSerial()
        Dim l_str_elemento = f_str_unico("Licencia")
        Dim l_int_catalogo = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values (@c, '01', uuid(), 1, now())", "@c", l_str_elemento)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/lic/lic_parametro.aspx"))
            For Each l_strV In {({"Empresas", "6"}), ({"Número de empresas", "numeroEmpresas"})}
                l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, l_obj, "imbNuevo"), "imbGuardar", "fld_parametro", l_strV(0), "fld_parametro_codigo", l_strV(1))
            Next
            For Each l_int_parametro In f_dtt_consulta("select id from lic_parametro where parametro in ('Empresas', 'Número de empresas')").Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0)))
                l_obj = f_obj_abrir(l_obj_nav, "lic/lic_parametro", l_int_parametro, "inc_planMantenimiento")
                l_obj = f_obj_clic(l_obj_nav, l_obj, "bus_bumElmCata_bti_busqueda", "bus_bumElmCata_txt_busqueda", l_str_elemento)
                Dim l_strV_casilla = f_strV_marcar(l_obj.a_str_html, l_str_elemento)
                l_obj = f_obj_postback(l_obj_nav, l_obj, l_strV_casilla(0), "", l_strV_casilla)
            Next
            Assert.Equal(2, CInt(f_obj_escalar("select count(*) from lic_catalogo_parametro where id_catalogo = @c and active = 1", "@c", l_int_catalogo)))
            l_obj = f_obj_clic(l_obj_nav, f_obj_clic(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/lic/lic_licencia.aspx")), "imbNuevo"), "imbGuardar", "fld_id_catalogo", CStr(l_int_catalogo))
            Dim l_int_licencia = CInt(f_obj_escalar("select max(id) from lic_licencia where id_catalogo = @c", "@c", l_int_catalogo))
            l_obj = f_obj_abrir(l_obj_nav, "lic/lic_licencia", l_int_licencia, "inc_parametros")
            Dim l_str_empresas = f_str_fila(l_obj.a_str_html, "<td>Empresas</td>")
            Dim l_str_numero = f_str_fila(l_obj.a_str_html, "<td>Número de empresas</td>")
            Dim l_fun_campo As Func(Of String, String, String) = Function(f, c) WebUtility.HtmlDecode(Regex.Match(f, "name=""([^""]*" & c & ")""").Groups(1).Value)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "inc_parametros_bti_aceptar", l_fun_campo(l_str_empresas, "txtValor"), "42", l_fun_campo(l_str_empresas, "chk_esParteSerial"), "on", l_fun_campo(l_str_numero, "txtValor"), "3")
            Assert.Equal("000042|1,3|0", CStr(f_obj_escalar("select group_concat(concat(valor, '|', esParteSerial) order by id) from lic_licencia_parametro where id_licencia = @l", "@l", l_int_licencia)))

            l_obj = f_obj_abrir(l_obj_nav, "lic/lic_licencia", l_int_licencia, "generarSerial")
            Assert.Contains("update _idae set", l_obj.a_str_html)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "ctl_popup_bti_aceptar")
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
            Assert.Equal(10, CStr(f_obj_escalar("select clave from lic_licencia where id = @l", "@l", l_int_licencia)).Length)
            Assert.NotEqual("", CStr(f_obj_escalar("select serial from lic_licencia where id = @l", "@l", l_int_licencia)))
        End Using
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(l_obj_nav.f_get("/forms/publica/login.aspx"))
            l_obj = l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "btnIngresar", f_dic_campos(l_obj.a_str_html, "txtUsuario", STR_ADMIN, "txtContrasenia", STR_ADMIN_CLAVE))
            Assert.Equal(STR_LICENCIA_RECHAZADA, Navegador.f_str_texto(l_obj.a_str_html, "lblMensajeLogin"))
        End Using
    End Sub

    ' Logo de la empresa desde la barra de empresas: su botón abre formNuevo t=empresa, que sube el logo (png, un punto) y la
    ' imagen de cabecera de los reportes (jpg): cada una reemplaza en el sitio el archivo que trae la instalación.
    <Fact>
    Public Sub empresa_LogoDesdeLaBarra()
        Dim l_bytV_logo = Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mP8z8BQDwAEhQGAhKmMIQAAAABJRU5ErkJggg==")
        Dim l_bytV_cabecera = File.ReadAllBytes(Path.Combine(a_str_sitio, "images", "personajes", "coordinador.jpg"))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gen/gen_empresa.aspx?id=1"))
            Assert.Contains("popup_ventanaNuevo('gen_empresa','' ,'' ,'' ,'&t=empresa&id=1')", Navegador.f_dic_elemento(l_obj.a_str_html, "lnk_empresa")("href"))
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=gen_empresa&t=empresa&id=1"))
            f_obj_ok(PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "flu_logo", "logo.png", l_bytV_logo, "bti_aceptar"))
            f_obj_ok(PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "flu_logoReporte", "cabecera.jpg", l_bytV_cabecera, "bti_aceptar"))
        End Using
        Assert.Equal(l_bytV_logo, File.ReadAllBytes(Path.Combine(a_str_sitio, "images", "interfaz", "logoEmpresa.png")))
        Assert.Equal(l_bytV_cabecera, File.ReadAllBytes(Path.Combine(a_str_sitio, "images", "reportes", "cabecera.jpg")))
    End Sub

End Class
