' Equipos y gastos (011, 012, 020, 036): la página de gastos con sus pestañas y popups (aprobar, legalizar, deshacer la
' legalización), el registro de gastos, y en la página genérica de equipos, préstamos, alquileres y campañas sus pestañas
' y popups (duplicar, desmontar y montar, devolver, pagos).

Public Class EquiposGastosTests

    Private Shared Function f_obj_ok(p_obj As Respuesta) As Respuesta
        Assert.True(p_obj.a_int_estado = 200, p_obj.ToString() & vbLf & Navegador.f_str_sin_etiquetas(p_obj.a_str_html))
        Return p_obj
    End Function

    Private Shared Function f_obj_clic(p_obj_nav As Navegador, p_obj As Respuesta, p_str_boton As String, ParamArray p_str_pares As String()) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_imagen(p_obj.a_str_html, p_obj.a_str_url, p_str_boton, f_dic_campos(p_obj.a_str_html, p_str_pares)))
    End Function

    Private Shared Function f_obj_enlace(p_obj_nav As Navegador, p_obj As Respuesta, p_str_enlace As String, ParamArray p_str_pares As String()) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_enlace(p_obj.a_str_html, p_obj.a_str_url, p_str_enlace, f_dic_campos(p_obj.a_str_html, p_str_pares)))
    End Function

    ' Elige la fila p_int_fila de la grilla (control Grilla) cuyo id termina en p_str_grilla.
    Private Shared Function f_obj_fila(p_obj_nav As Navegador, p_obj As Respuesta, p_str_grilla As String, p_int_fila As Integer) As Respuesta
        Dim l_str_destino = Regex.Match(p_obj.a_str_html, "__doPostBack\(&#39;([^&]*" & p_str_grilla & "\$grvLista)&#39;").Groups(1).Value
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str_destino, Nothing, "Select$" & p_int_fila))
    End Function

    Private Shared Function f_int_insertar(p_str_sql As String, ParamArray p_obj_parametros As Object()) As Integer
        Return CInt(f_obj_escalar(p_str_sql & "; select last_insert_id()", p_obj_parametros))
    End Function

    Private Shared Function f_str_texto(p_obj As Respuesta) As String
        Return Navegador.f_str_sin_etiquetas(p_obj.a_str_html)
    End Function

    Private Shared Function f_str_estadoGasto(p_int_gasto As Integer) As String
        Return CStr(f_obj_escalar("select e.estadoTipoDocumento_codigo from gas_gasto g join doc_estadoTipoDocumento e on e.id = g.id_estadoTipoDocumento where g.id = @g", "@g", p_int_gasto))
    End Function

    ' Un gasto del tipo dado con un detalle (2 x 15000) ligado a una orden de trabajo nueva; devuelve {gasto, detalle, orden}.
    Private Shared Function f_intV_gasto(p_int_tipo As Integer) As Integer()
        Dim l_int_ot = f_int_insertar("insert into doc_documento (documento, prefijo, documento_numero, eid, uid, id_usuario_creo, fecha_creo) values ('OT de gasto', 'OT', 77, '01', uuid(), 1, now())")
        f_int_ejecutar("insert into [doc_documento.ot] (id, eid, uid, id_usuario_creo, fecha_creo) values (@o, '01', uuid(), 1, now())", "@o", l_int_ot)
        Dim l_int_gasto = f_int_insertar("insert into gas_gasto (gasto, concepto, id_tipogasto, numero, fecha_ff, eid, uid, id_usuario_creo, fecha_creo) values ('Viaje', 'Viaje a obra', @t, 1, now(), '01', uuid(), 1, now())", "@t", p_int_tipo)
        Dim l_int_detalle = f_int_insertar("insert into gas_detalleGasto (detalleGasto, cantidad, valor, id_gasto, fecha_ff, eid, uid, id_usuario_creo, fecha_creo) values ('Peajes', 2, 15000, @g, curdate(), '01', uuid(), 1, now())", "@g", l_int_gasto)
        f_int_ejecutar("insert into [gas_documento.ot_detalleGasto] (id_detalleGasto, [id_documento.ot], eid, uid, id_usuario_creo, fecha_creo) values (@d, @o, '01', uuid(), 1, now())", "@d", l_int_detalle, "@o", l_int_ot)
        Return {l_int_gasto, l_int_detalle, l_int_ot}
    End Function

    ' Un anticipo de fondos desde el menú: aprobar (el popup muestra el total), legalizar (el detalle queda como ítem
    ' ejecutado de su orden, que se totaliza) y deshacer la legalización (el ítem se desactiva y el gasto vuelve a aprobado).
    <Fact>
    Public Sub gasto_AprobarLegalizarYDeshacer()
        Dim l_intV = f_intV_gasto(1)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("gas/gas_gasto.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/gas/gas_gasto.aspx?id=" & l_intV(0)))
            Assert.Equal("NUE", f_str_estadoGasto(l_intV(0)))
            Assert.Null(Navegador.f_str_destino_postback(l_obj.a_str_html, "lnk_legalizar"))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_aprobarGasto")
            Assert.Contains("Se aprueba el gasto por el valor de sus detalles: $30000", f_str_texto(l_obj))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar")
            Assert.Equal("APR", f_str_estadoGasto(l_intV(0)))
            Assert.Equal(30000D, CDec(f_obj_escalar("select valor from gas_gasto where id = @g", "@g", l_intV(0))))

            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_legalizar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar")
            Assert.Equal("CER", f_str_estadoGasto(l_intV(0)))
            Assert.Equal(30000D, CDec(f_obj_escalar("select total from doc_documento where id = @o", "@o", l_intV(2))))
            Dim l_int_item = CInt(f_obj_escalar("select id_itemDocumento from [gas_documento.ot_detalleGasto] where id_detalleGasto = @d", "@d", l_intV(1)))
            Assert.True(CBool(f_obj_escalar("select active from doc_itemDocumento where id = @i and id_documento = @o", "@i", l_int_item, "@o", l_intV(2))))
            ' Legalizado, la página ya no ofrece legalizarlo otra vez.
            Assert.Null(Navegador.f_str_destino_postback(l_obj.a_str_html, "lnk_legalizar"))

            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_deslegalizar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar")
            Assert.Equal("APR", f_str_estadoGasto(l_intV(0)))
            Assert.False(CBool(f_obj_escalar("select active from doc_itemDocumento where id = @i", "@i", l_int_item)))
        End Using
    End Sub
    ' La pestaña de detalles: lista las líneas del gasto con el prefijo de su orden; elegida una, eliminarla la desactiva
    ' con su enlace a la orden.
    <Fact>
    Public Sub gasto_PestanaDetallesListaYElimina()
        Dim l_intV = f_intV_gasto(2)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gas/gas_gasto.aspx?id=" & l_intV(0)))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_detalleGasto")
            Dim l_str = Navegador.f_str_texto(l_obj.a_str_html, "gri_detalle_grvLista")
            Assert.Contains("Peajes", l_str)
            Assert.Contains("OT-77", l_str)
            l_obj = f_obj_fila(l_obj_nav, l_obj, "gri_detalle", 0)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_eliminar")
            Assert.False(CBool(f_obj_escalar("select active from gas_detalleGasto where id = @d", "@d", l_intV(1))))
            Assert.False(CBool(f_obj_escalar("select active from [gas_documento.ot_detalleGasto] where id_detalleGasto = @d", "@d", l_intV(1))))
        End Using
    End Sub
End Class
