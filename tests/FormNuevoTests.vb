' formNuevo (035): las columnas de la grilla (t=col) y el correo (nc=enviarmail), con un error cada uno; que cada
' rama de un control de módulo (t=pre, sal, hor, empresa, rdlReporte, gas) lo cargue; y la firma de un contacto
' en firma.aspx (control de firma de 052), con la firma repetida.

Public Class FormNuevoTests

    Private Const STR_FORM As String = "/forms/general/formNuevo.aspx"

    ' Filas de la grilla de columnas: columna -> prefijo del name de sus campos (…$ctlNN$).
    Private Shared Function f_dic_filasColumnas(p_str_html As String) As Dictionary(Of String, String)
        Dim l_dic As New Dictionary(Of String, String)
        For Each l_obj_m As Match In Regex.Matches(p_str_html, "<input[^>]*\bname=""([^""]*\$)hdd_columna""[^>]*>")
            l_dic(Navegador.f_dic_atributos(l_obj_m.Value.Substring(6).TrimEnd(">"c, "/"c))("value")) = l_obj_m.Groups(1).Value
        Next
        Return l_dic
    End Function

    ' t=col: se marcan dos columnas con el orden invertido y queda la preferencia samm_orden(<tabla>) en ese orden;
    ' al volver a abrir, las elegidas van primero; cada una con el texto de su encabezado en la grilla. Sin ninguna marcada, el aviso y la preferencia sigue igual.
    <Fact>
    Public Sub col_GuardaLasColumnasElegidas()
        Dim l_int = CInt(f_obj_escalar("select id from seg_usuario where usuario = @u", "@u", f_str_crear_usuario("Inicial2026", "c@mantenimiento.local")))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_FORM & "?nc=ter_tercero&t=col", l_int))
            Dim l_dic = f_dic_filasColumnas(l_obj.a_str_html)
            Assert.True(l_dic.ContainsKey("tercero") AndAlso l_dic.ContainsKey("email"), l_obj.a_str_html)
            Assert.False(l_dic.ContainsKey("id"))
            ' Una columna unida de la vista se nombra como la encabeza la grilla.
            Dim l_str_fila = Regex.Match(l_obj.a_str_html, "<tr>(?:(?!</tr>).)*value=""gen_zona_zona_codigo""(?:(?!</tr>).)*</tr>", RegexOptions.Singleline).Value
            Assert.Equal("Código", Navegador.f_str_sin_etiquetas(l_str_fila))
            Dim l_dic_campos As New Dictionary(Of String, String)
            For Each l_par In l_dic
                l_dic_campos(l_par.Value & "chb_ver") = If(l_par.Key = "tercero" OrElse l_par.Key = "email", "on", Nothing)
            Next
            l_dic_campos(l_dic("email") & "txt_orden") = "1"
            l_dic_campos(l_dic("tercero") & "txt_orden") = "2"
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bti_guardar", l_dic_campos))
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            Dim l_str_pref = "select valor from seg_preferencia where id_usuario_creo = @i and preferencia = 'samm_orden(ter_tercero)'"
            Assert.Equal("email,tercero", CStr(f_obj_escalar(l_str_pref, "@i", l_int)))
            Assert.Equal({"email", "tercero"}, f_dic_filasColumnas(l_obj.a_str_html).Keys.Take(2).ToArray())

            l_dic = f_dic_filasColumnas(l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bti_guardar", l_dic.Values.ToDictionary(Function(p) p & "chb_ver", Function(p) CStr(Nothing))))
            Assert.Equal("Elija al menos una columna.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            Assert.Equal("email,tercero", CStr(f_obj_escalar(l_str_pref, "@i", l_int)))
        End Using
    End Sub

    ' nc=enviarmail: asunto de ?s y copia al usuario; envía a la carpeta de recogida. Sin destinatario, el aviso y nada.
    <Fact>
    Public Sub enviarmail_EnviaElCorreo()
        s_borrar_correos()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, STR_FORM & "?nc=enviarmail&s=Aviso%20por%20ventana"))
            Assert.Equal("Aviso por ventana", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "txtAsunto")))
            Assert.Equal("admin@mantenimiento.local", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "txtCC")))
            Dim l_obj_mal = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "btiEnviar", f_dic_campos(l_obj.a_str_html, "txtMensaje", "Sin destino")))
            Assert.Equal("Escriba al menos un destinatario.", Navegador.f_str_texto(l_obj_mal.a_str_html, "lbl_mensaje"))
            Assert.Empty(f_lst_correos())
            l_obj = f_obj_ok(l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "btiEnviar", f_dic_campos(l_obj.a_str_html, "txtPara", "proveedor@mantenimiento.local", "txtMensaje", "Hola desde la ventana")))
            Assert.Equal("El correo se envió.", Navegador.f_str_texto(l_obj.a_str_html, "lbl_mensaje"))
            Dim l_obj_correo = f_lst_esperar_correos(1).Single()
            Assert.Equal("Aviso por ventana", l_obj_correo.a_str_asunto)
            Assert.Contains("proveedor@mantenimiento.local", l_obj_correo.a_str_para)
            Assert.Contains("Hola desde la ventana", l_obj_correo.a_str_cuerpo)
        End Using
    End Sub

    ' Cada rama de formNuevo que carga un control de módulo lo muestra (página sin error, un control suyo presente).
    <Fact>
    Public Sub ramasDeModulo_CarganSuControl()
        Dim l_int_reporte = CInt(f_obj_escalar("insert into rep_reporte (reporte, reporte_codigo, eid, uid, id_usuario_creo, fecha_creo, active) values ('Prueba rdl', 'prueba_rdl', '01', uuid(), 1, now(), 1) returning id"))
        Using l_obj_nav As New Navegador()
            f_obj_ok(f_obj_entrar(l_obj_nav, STR_FORM & "?nc=ter_tercero&t=col"))
            For Each l_par In {({"t=pre", "pop_importarPreciosIMP1_bus_listaPrecio"}), ({"t=sal", "drp_existenciaMax"}), ({"t=hor", "drp_horometro"}),
                               ({"t=empresa", "flu_logoReporte"}), ({"t=rdlReporte&id=" & l_int_reporte, "flu_nuevoRdl"}), ({"t=gas", "drp_gasto"})}
                Dim l_obj = l_obj_nav.f_get(STR_FORM & "?nc=-&" & l_par(0))
                Assert.True(l_obj.a_int_estado = 200, l_par(0) & ": " & l_obj.ToString() & vbLf & Navegador.f_str_sin_etiquetas(l_obj.a_str_html))
                Assert.True(Regex.IsMatch(l_obj.a_str_html, "id=""[^""]*" & l_par(1) & "[^""]*"""), l_par(0) & ": falta " & l_par(1))
            Next
        End Using
    End Sub

    ' firma.aspx?con=: el contacto dibuja su firma y pone su contraseña; queda la imagen y la contraseña como código de
    ' acceso, y la ventana se cierra. Al volver, el aviso de que ya tiene firma.
    <Fact>
    Public Sub firma_RegistraLaFirmaDelContacto()
        Dim l_int = CInt(f_obj_escalar("insert into ter_contacto (contacto, email, eid, uid, id_usuario_creo, fecha_creo, active) values ('Contacto firma', 'firma@mantenimiento.local', '01', uuid(), 1, now(), 1) returning id"))
        Dim l_str_imagen = Convert.ToBase64String({137, 80, 78, 71, 13, 10, 26, 10, 1, 2, 3})
        Using l_obj_nav As New Navegador()
            Dim l_str_url = "/forms/general/firma.aspx?con=" & l_int
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, l_str_url))
            Assert.Contains("cnv_firma", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "imb_guardarCodigo",
                f_dic_campos(l_obj.a_str_html, "hdd_image", "data:image/png;base64," & l_str_imagen, "txt_contraseña", "Firma2026", "txt_confirmarContraseña", "Firma2026")))
            Assert.Contains("window.close();", l_obj.a_str_html)
            Assert.Equal(f_str_hash("Firma2026"), CStr(f_obj_escalar("select codigoacceso from ter_contacto where id = @i", "@i", l_int)))
            Assert.Equal(l_str_imagen, CStr(f_obj_escalar("select archivoBinario from gen_archivo where tabla = 'ter_contacto' and idObjeto = @i and archivo_codigo = 'firma'", "@i", l_int)))
            l_obj = f_obj_ok(l_obj_nav.f_get(l_str_url))
            Assert.Equal("El contacto ya tiene una firma registrada.", Navegador.f_str_texto(l_obj.a_str_html, "lblMensaje"))
        End Using
    End Sub

End Class
