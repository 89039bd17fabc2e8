' Alquileres (026): la página del documento de alquiler con sus pestañas (líneas, afiliar equipos y repuestos, ítems), las
' ventanas de la barra y de las líneas (movimientos, reservas, tarifa, renovar, sucursal, crear órdenes, cargos adicionales,
' liquidación y cobro) y las reglas de despacho, devolución, suspensión, renovación y tarifas por rango.

Public Class AlquileresTests

    Private Shared Function f_int_insertar(p_str_sql As String, ParamArray p_obj_parametros As Object()) As Integer
        Return CInt(f_obj_escalar(p_str_sql & "; select last_insert_id()", p_obj_parametros))
    End Function

    Private Shared Function f_str_texto(p_obj As Respuesta) As String
        Return Navegador.f_str_sin_etiquetas(p_obj.a_str_html)
    End Function

    Private Shared Function f_obj_enlace(p_obj_nav As Navegador, p_obj As Respuesta, p_str_enlace As String, ParamArray p_str_pares As String()) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_enlace(p_obj.a_str_html, p_obj.a_str_url, p_str_enlace, f_dic_campos(p_obj.a_str_html, p_str_pares)))
    End Function

    ' Un cliente con su sucursal y un alquiler suyo (subtipo ALQ, estado abierto, fin en 30 días); devuelve {alquiler, sucursal}.
    Private Shared Function f_intV_alquiler() As Integer()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim l_int_ter = f_int_insertar("insert into ter_tercero (tercero, tercero_codigo, esCliente, eid, uid, id_usuario_creo, fecha_creo) values (@t, @t, 1, '01', uuid(), 1, now())", "@t", "Cliente " & l_str)
        Dim l_int_suc = f_int_insertar("insert into ter_sucursal (sucursal, id_tercero, paraAlquiler, eid, uid, id_usuario_creo, fecha_creo) values (@s, @t, 1, '01', uuid(), 1, now())", "@s", "Obra " & l_str, "@t", l_int_ter)
        Dim l_int_alq = f_int_insertar("insert into doc_documento (documento, prefijo, documento_numero, id_subtipoDocumento, id_tipodocumento, id_estadoTipoDocumento, id_tercero_cliente, id_sucursal, fecha_fh, eid, uid, id_usuario_creo, fecha_creo) " &
                                       "values (@d, 'ALQ', floor(rand() * 1000000), 8, 4, 41, @t, @s, now(), '01', uuid(), 1, now())", "@d", "Alquiler " & l_str, "@t", l_int_ter, "@s", l_int_suc)
        f_int_ejecutar("insert into [doc_documento.alquiler] (id, [documento.alquiler], fechaFin_ff, eid, uid, id_usuario_creo, fecha_creo) values (@a, @d, date_add(curdate(), interval 30 day), '01', uuid(), 1, now())", "@a", l_int_alq, "@d", "Alquiler " & l_str)
        Return {l_int_alq, l_int_suc}
    End Function

    ' Un equipo y su línea en el alquiler con el estado dado (despachado hace 10 días); devuelve {equipo, línea}.
    Private Shared Function f_intV_linea(p_int_alq As Integer, p_int_suc As Integer, p_int_estado As Integer) As Integer()
        Dim l_int_equ = f_int_insertar("insert into equ_equipo (equipo, equipo_serial, id_sucursal, eid, uid, id_usuario_creo, fecha_creo) values (@e, @e, @s, '01', uuid(), 1, now())", "@e", "Grúa " & Guid.NewGuid().ToString("N").Substring(0, 6), "@s", p_int_suc)
        Dim l_int_det = f_int_insertar("insert into equ_detalleAlquiler ([id_documento.alquiler], id_equipo, id_sucursal, estadoalquiler, detalleAlquiler_codigo, cantidadSolicitada, fechaDespacho_ff, fechaDevolucion_ff, eid, uid, id_usuario_creo, fecha_creo) " &
                                       "values (@a, @e, @s, @st, 'linea', 1, date_sub(curdate(), interval 10 day), date_add(curdate(), interval 20 day), '01', uuid(), 1, now())", "@a", p_int_alq, "@e", l_int_equ, "@s", p_int_suc, "@st", p_int_estado)
        Return {l_int_equ, l_int_det}
    End Function

    ' La página sale del menú y, con un alquiler elegido, trae sus pestañas; la de líneas muestra cada línea con sus ventanas.
    <Fact>
    Public Sub alquiler_PaginaDesdeElMenuConSusPestanas()
        Dim l_intV = f_intV_alquiler()
        Dim l_intL = f_intV_linea(l_intV(0), l_intV(1), 2)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("doc/doc_documento_alquiler.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get_siguiendo("/forms/doc/doc_documento_alquiler.aspx?id=" & l_intV(0)))
            Assert.Contains("alq=" & l_intV(0), l_obj.a_str_url)
            For Each l_str In {"lnk_inc_detalleAlquiler", "lnk_inc_afiliarEquipos", "lnk_inc_afiliarRepuestos", "lnk_inc_detalle"}
                Assert.NotNull(Navegador.f_str_destino_postback(l_obj.a_str_html, l_str))
            Next
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_detalleAlquiler")
            Assert.Contains("linea", f_str_texto(l_obj))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_tbl_lineas_" & l_intL(1) & "_pop_movimientoEquipo")
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_afiliarEquipos")
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_afiliarRepuestos")
        End Using
    End Sub
End Class
