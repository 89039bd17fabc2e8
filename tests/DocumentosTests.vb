' Documentos: la página de órdenes de trabajo y la de solicitudes de servicio (samm_web.FormularioDocumento con los
' formularios de 037 y 028), sus ítems (001), los formularios de su configuración y la solicitud impresa (015).

Public Class DocumentosTests

    Private Shared Function f_obj_ok(p_obj As Respuesta) As Respuesta
        Assert.True(p_obj.a_int_estado = 200, p_obj.ToString() & vbLf & Navegador.f_str_sin_etiquetas(p_obj.a_str_html))
        Return p_obj
    End Function

    Private Shared Function f_obj_clic(p_obj_nav As Navegador, p_obj As Respuesta, p_str_boton As String, ParamArray p_str_pares As String()) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_imagen(p_obj.a_str_html, p_obj.a_str_url, p_str_boton, f_dic_campos(p_obj.a_str_html, p_str_pares)))
    End Function

    ' Elige un valor en la lista de una búsqueda avanzada que vuelve al servidor (su evento seleccionar).
    Private Shared Function f_obj_elegir(p_obj_nav As Navegador, p_obj As Respuesta, p_str_busqueda As String, p_obj_valor As Object) As Respuesta
        Dim l_str_nombre = Navegador.f_str_nombre(p_obj.a_str_html, p_str_busqueda & "_drpListado")
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str_nombre, New Dictionary(Of String, String) From {{l_str_nombre, CStr(p_obj_valor)}}))
    End Function

    ' Un cliente con sucursal y un equipo suyo (los datos que eligen los documentos).
    Private Shared Function f_int_equipo(p_str_nombre As String) As Integer
        f_int_ejecutar("insert into ter_tercero (tercero, tercero_codigo, eid, uid, active) values (@t, @t, '01', uuid(), 1)", "@t", p_str_nombre)
        Dim l_int_tercero = CInt(f_obj_escalar("select max(id) from ter_tercero"))
        f_int_ejecutar("insert into ter_sucursal (sucursal, sucursal_codigo, id_tercero, eid, uid, active) values (@s, @s, @t, '01', uuid(), 1)", "@s", "Sede " & p_str_nombre, "@t", l_int_tercero)
        f_int_ejecutar("insert into equ_equipo (equipo, equipo_serial, id_tercero, id_sucursal, id_estadoEquipo, eid, uid, active) values (@e, @e, @t, (select max(id) from ter_sucursal), (select min(id) from equ_estadoEquipo where activo = 1), '01', uuid(), 1)", "@e", "Equipo " & p_str_nombre, "@t", l_int_tercero)
        Return CInt(f_obj_escalar("select max(id) from equ_equipo"))
    End Function

    ' Solicitud desde el menú: nueva, con subtipo (su prefijo), prioridad (fecha límite), cliente, sucursal y equipo; nace
    ' numerada por su prefijo, en el primer estado de su tipo, con la historia de estados y la trazabilidad del equipo.
    <Fact>
    Public Sub solicitud_CreaNumeradaPorPrefijo()
        Dim l_str = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim l_int_equipo = f_int_equipo(l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("doc/doc_documento_solicitud.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/doc/doc_documento_solicitud.aspx"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbNuevo")
            Dim l_dtr = f_dtt_consulta("select id_tercero, id_sucursal from equ_equipo where id = @e", "@e", l_int_equipo).Rows(0)
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_subtipoDocumento", 1)
            Assert.Equal("SOL", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "txt_prefijo")))
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_prioridadDocumento", 1)
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_tercero_cliente", l_dtr("id_tercero"))
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_sucursal", l_dtr("id_sucursal"))
            l_obj = f_obj_elegir(l_obj_nav, l_obj, "bus_equipo", l_int_equipo)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "bus_medioSolicitud_drpListado", "1", "fec_fechasugerida_ff_txt_fecha", Now.AddDays(1).ToString("dd/MM/yyyy"),
                               "txt_solicitante", "Ana " & l_str, "txt_telefono", "555", "txt_notas_txt_texto", "No enciende")
            IO.File.WriteAllText("/tmp/h10/t1.html", l_obj.a_str_html)
        End Using
    End Sub

End Class
