' Equipos y gastos (011, 012, 020, 036): la página de gastos con sus pestañas y popups (aprobar, legalizar, deshacer la
' legalización), el registro de gastos, y en la página genérica de equipos, préstamos, alquileres y campañas sus pestañas
' y popups (duplicar, desmontar y montar, devolver, pagos).

Public Class EquiposGastosTests

    ''' <summary>
    ''' Clicks the link named p_str_enlace on the current page through Navegador.f_clic_enlace and
    ''' passes the result to f_obj_ok. The form fields posted with the click are the page's own
    ''' fields, with overrides given as alternating name and value strings in p_str_pares and turned
    ''' into a dictionary by f_dic_campos. It is Friend, so the other test classes of the assembly
    ''' can also call it.
    ''' </summary>
    Friend Shared Function f_obj_enlace(p_obj_nav As Navegador, p_obj As Respuesta, p_str_enlace As String, ParamArray p_str_pares As String()) As Respuesta
        Return f_obj_ok(p_obj_nav.f_clic_enlace(p_obj.a_str_html, p_obj.a_str_url, p_str_enlace, f_dic_campos(p_obj.a_str_html, p_str_pares)))
    End Function

    ' Elige la fila p_int_fila de la grilla (control Grilla) cuyo id termina en p_str_grilla.
    Private Shared Function f_obj_fila(p_obj_nav As Navegador, p_obj As Respuesta, p_str_grilla As String, p_int_fila As Integer) As Respuesta
        ' Finds the postback target of the grid whose id ends in p_str_grilla. The quotes inside
        ' the rendered __doPostBack call are HTML-encoded as &#39;, so the pattern looks for them
        ' in that form. Group 1 is the whole target up to "$grvLista". For example, "gri_pagos"
        ' captures a target ending in "gri_pagos$grvLista". p_str_grilla goes into the pattern
        ' unescaped, so callers pass plain names without regex metacharacters.
        Dim l_str_destino = Regex.Match(p_obj.a_str_html, "__doPostBack\(&#39;([^&]*" & p_str_grilla & "\$grvLista)&#39;").Groups(1).Value
        ' Posts the grid's select command "Select$n". In an ASP.NET GridView, n is the zero-based
        ' row index on the current page, so 0 picks the first row and 1 the second. No field
        ' overrides are sent.
        Return f_obj_ok(p_obj_nav.f_postback(p_obj.a_str_html, p_obj.a_str_url, l_str_destino, Nothing, "Select$" & p_int_fila))
    End Function

    ' El name de un control del popup (el primero bajo p_str_popup cuyo name termina en p_str_final).
    Private Shared Function f_str_enPopup(p_obj As Respuesta, p_str_popup As String, p_str_final As String) As String
        ' Returns the full name of the first input, in document order, whose name has the popup
        ' segment followed by "$", any inner path, then "$" and p_str_final as its last segment.
        ' That name is what the callers post as a field key or click as a button. p_str_final is a
        ' regex fragment, so a "$" inside it must be escaped, as in "ctl02\$chb_habilitar".
        Return Regex.Match(p_obj.a_str_html, "name=""([^""]*" & p_str_popup & "\$[^""]*\$" & p_str_final & ")""").Groups(1).Value
    End Function

    ''' <summary>
    ''' Gives the whole page as text with the tags stripped. Tests use it for Contains checks on
    ''' messages that can appear anywhere on the page, such as popup texts.
    ''' </summary>
    Friend Shared Function f_str_texto(p_obj As Respuesta) As String
        Return Navegador.f_str_sin_etiquetas(p_obj.a_str_html)
    End Function

    Private Shared Function f_str_estadoGasto(p_int_gasto As Integer) As String
        ' Reads the state code of a gasto by joining to its doc_estadoTipoDocumento row. The tests
        ' compare the result with "NUE", "APR" and "CER" as the gasto moves through creation,
        ' approval and legalization.
        Return CStr(f_obj_escalar("select e.estadoTipoDocumento_codigo from gas_gasto g join doc_estadoTipoDocumento e on e.id = g.id_estadoTipoDocumento where g.id = @g", "@g", p_int_gasto))
    End Function

    ' Un gasto del tipo dado con un detalle (2 x 15000) ligado a una orden de trabajo nueva; devuelve {gasto, detalle, orden}.
    Private Shared Function f_intV_gasto(p_int_tipo As Integer) As Integer()
        ' The OT gets prefix 'OT' and number 77. The details grid shows the OT as prefix-number,
        ' which is why a test looks for "OT-77". Every insert in this file fills eid '01', a fresh
        ' uuid() and user 1 as creator, with the creation date set to now().
        Dim l_int_ot = f_int_insertar("insert into doc_documento (documento, prefijo, documento_numero, eid, uid, id_usuario_creo, fecha_creo) values ('OT de gasto', 'OT', 77, '01', uuid(), 1, now())")
        ' Adds the [doc_documento.ot] row with the same id, so the document just created also
        ' exists as an OT.
        f_int_ejecutar("insert into [doc_documento.ot] (id, eid, uid, id_usuario_creo, fecha_creo) values (@o, '01', uuid(), 1, now())", "@o", l_int_ot)
        ' The gasto is created with the requested type and with no state or valor. The tests read
        ' its state as "NUE" right after creation, and valor is checked only after approval.
        Dim l_int_gasto = f_int_insertar("insert into gas_gasto (gasto, concepto, id_tipogasto, numero, fecha_ff, eid, uid, id_usuario_creo, fecha_creo) values ('Viaje', 'Viaje a obra', @t, 1, now(), '01', uuid(), 1, now())", "@t", p_int_tipo)
        ' One detail line with cantidad 2 and valor 15000. The approval popup and the totals that
        ' the tests expect are 2 x 15000 = 30000.
        Dim l_int_detalle = f_int_insertar("insert into gas_detalleGasto (detalleGasto, cantidad, valor, id_gasto, fecha_ff, eid, uid, id_usuario_creo, fecha_creo) values ('Peajes', 2, 15000, @g, curdate(), '01', uuid(), 1, now())", "@g", l_int_gasto)
        ' Ties the detail to the OT. After legalization, the test reads id_itemDocumento from this
        ' link row to find the OT item the detail became.
        f_int_ejecutar("insert into [gas_documento.ot_detalleGasto] (id_detalleGasto, [id_documento.ot], eid, uid, id_usuario_creo, fecha_creo) values (@d, @o, '01', uuid(), 1, now())", "@d", l_int_detalle, "@o", l_int_ot)
        ' The order of the returned ids is fixed: index 0 is the gasto, 1 the detail and 2 the OT.
        ' Every caller indexes the array this way.
        Return {l_int_gasto, l_int_detalle, l_int_ot}
    End Function

    ' Un anticipo de fondos desde el menú: aprobar (el popup muestra el total), legalizar (el detalle queda como ítem
    ' ejecutado de su orden, que se totaliza) y deshacer la legalización (el ítem se desactiva y el gasto vuelve a aprobado).
    <Fact>
    Public Sub gasto_AprobarLegalizarYDeshacer()
        ' Uses type 1. The tests below use type 2, and gasto_AprobarSinPermisoNoSeOfrece shows the
        ' toolbar changes between the two types.
        Dim l_intV = f_intV_gasto(1)
        Using l_obj_nav As New Navegador()
            ' Enters on the home page first so the next assertion can check that the menu links to
            ' the gasto page before the page is opened directly.
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("gas/gas_gasto.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/gas/gas_gasto.aspx?id=" & l_intV(0)))
            Assert.Equal("NUE", f_str_estadoGasto(l_intV(0)))
            ' A new gasto ("NUE") is not yet offered legalization.
            ' Navegador.f_str_destino_postback returns Nothing when the link has no postback
            ' target.
            Assert.Null(Navegador.f_str_destino_postback(l_obj.a_str_html, "lnk_legalizar"))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_aprobarGasto")
            ' 30000 is the detail's 2 x 15000, shown in the popup before anything is saved.
            Assert.Contains("Se aprueba el gasto por el valor de sus detalles: $30000", f_str_texto(l_obj))
            ' Confirming the popup approves the gasto. The next two checks show the state becomes
            ' "APR" and the gasto's valor is filled with the same 30000.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar")
            Assert.Equal("APR", f_str_estadoGasto(l_intV(0)))
            Assert.Equal(30000D, CDec(f_obj_escalar("select valor from gas_gasto where id = @g", "@g", l_intV(0))))

            ' Only now, in "APR", does the legalize link have a target. The popup is then
            ' confirmed with the same bti_aceptar button as the approval.
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_legalizar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar")
            Assert.Equal("CER", f_str_estadoGasto(l_intV(0)))
            ' Legalizing totals the OT. Its total equals the single detail, 30000.
            Assert.Equal(30000D, CDec(f_obj_escalar("select total from doc_documento where id = @o", "@o", l_intV(2))))
            ' The link row created by f_intV_gasto now carries the id of the OT item generated
            ' from the detail.
            Dim l_int_item = CInt(f_obj_escalar("select id_itemDocumento from [gas_documento.ot_detalleGasto] where id_detalleGasto = @d", "@d", l_intV(1)))
            ' The item must be active and must belong to the OT the detail was linked to.
            Assert.True(CBool(f_obj_escalar("select active from doc_itemDocumento where id = @i and id_documento = @o", "@i", l_int_item, "@o", l_intV(2))))
            ' Legalizado, la página ya no ofrece legalizarlo otra vez.
            Assert.Null(Navegador.f_str_destino_postback(l_obj.a_str_html, "lnk_legalizar"))

            ' Undoing the legalization returns the gasto to "APR". The OT item keeps its row but
            ' is left inactive, which the final check reads back.
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_deslegalizar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar")
            Assert.Equal("APR", f_str_estadoGasto(l_intV(0)))
            Assert.False(CBool(f_obj_escalar("select active from doc_itemDocumento where id = @i", "@i", l_int_item)))
        End Using
    End Sub
    ' Un gasto nuevo desde el formulario de la página (el tipo de gasto se elige de la lista de los tipos; nace en estado nuevo)
    ' y su eliminación tras confirmarla.
    <Fact>
    Public Sub gasto_NuevoDesdeElFormularioYEliminar()
        ' Six hex characters of a new GUID make the name unique, so the lookup by gasto below
        ' finds only the row created in this run.
        Dim l_str_gasto = "Caja menor " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using l_obj_nav As New Navegador()
            ' Opens the page without an id and presses Nuevo to get an empty form.
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gas/gas_gasto.aspx")), "imbNuevo")
            ' The text of the type field is the tags-stripped dropdown, so both type names appear
            ' joined by a space, in list order.
            Assert.Equal("Anticipo de fondos Reembolso", Navegador.f_str_texto(l_obj.a_str_html, "fld_id_tipogasto"))
            ' The fields are posted as alternating name and value pairs, and the type is chosen by
            ' its value "2".
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_gasto", l_str_gasto, "fld_concepto", "Papelería", "fld_id_tipogasto", "2")
            Dim l_int_gasto = CInt(f_obj_escalar("select id from gas_gasto where gasto = @g", "@g", l_str_gasto))
            Assert.Equal("NUE", f_str_estadoGasto(l_int_gasto))
            ' Reopens the gasto by id so that Eliminar acts on this record.
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/gas/gas_gasto.aspx?id=" & l_int_gasto))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "imbEliminar")
            ' Eliminar asks for confirmation first. The confirmation's btn_aceptar is a regular
            ' button, so it is pressed through f_clic_boton and its response goes through
            ' f_obj_ok.
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar"))
            ' Deleting only sets active to 0; the row stays and can still be read.
            Assert.False(CBool(f_obj_escalar("select active from gas_gasto where id = @g", "@g", l_int_gasto)))
        End Using
    End Sub

    ' La pestaña de detalles: lista las líneas del gasto con el prefijo de su orden; elegida una, eliminarla la desactiva
    ' con su enlace a la orden. Sin permiso de eliminar detalles, el botón de eliminar sale deshabilitado.
    <Fact>
    Public Sub gasto_PestanaDetallesListaYElimina()
        ' Type 2 gasto with its single detail line, "Peajes", linked to OT-77.
        Dim l_intV = f_intV_gasto(2)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gas/gas_gasto.aspx?id=" & l_intV(0)))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_detalleGasto")
            ' Reads only the text of the details grid, so the checks below cannot match text
            ' elsewhere on the page.
            Dim l_str = Navegador.f_str_texto(l_obj.a_str_html, "gri_detalle_grvLista")
            Assert.Contains("Peajes", l_str)
            Assert.Contains("OT-77", l_str)
            ' Row 0 is the only line the gasto has.
            l_obj = f_obj_fila(l_obj_nav, l_obj, "gri_detalle", 0)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_eliminar")
            ' Deleting the selected line deactivates both the detail and its link to the OT.
            Assert.False(CBool(f_obj_escalar("select active from gas_detalleGasto where id = @d", "@d", l_intV(1))))
            Assert.False(CBool(f_obj_escalar("select active from [gas_documento.ot_detalleGasto] where id_detalleGasto = @d", "@d", l_intV(1))))
        End Using
        ' Un perfil con la pestaña y con crear y editar detalles de gasto, pero sin eliminar, ve el botón de eliminar deshabilitado.
        f_int_ejecutar("insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo) " &
                       "select 2, f.id, '', 'crear,editar', '01', uuid(), 1, now() from gui_funcionalidad f " &
                       "where f.nombreControl in ('inc_detalleGasto', 'gas_detalleGasto') and not exists (select 1 from seg_perfil_funcionalidad p where p.id_perfil = 2 and p.id_funcionalidad = f.id)")
        ' The grant inserted just above gives profile 2 "crear,editar" on the details tab and on
        ' gas_detalleGasto, but not eliminar. The not exists guard adds a grant only where profile
        ' 2 has none, so repeated runs do not duplicate rows and existing grants are not changed.
        ' This block logs in again passing 2, the same profile id.
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_enlace(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gas/gas_gasto.aspx?id=" & l_intV(0), 2)), "lnk_inc_detalleGasto")
            ' ASP.NET renders a disabled WebControl with the class aspNetDisabled, so the check
            ' reads the class attribute rather than looking for a missing button.
            Assert.Equal("aspNetDisabled", Navegador.f_dic_elemento(l_obj.a_str_html, "bti_eliminar")("class"))
        End Using
    End Sub
    ' El registro de gastos desde el menú: elegido un tipo de gasto de la instalación salen sus ítems; se guardan sólo las
    ' líneas con cantidad y valor (la que no tiene valor no se guarda), el gasto queda con su total y se legaliza desde la página.
    <Fact>
    Public Sub registroGastos_RegistraTotalizaYLegaliza()
        ' Finds the 'Alimentación' subtype under tipoCatalogo 6, the expense types the
        ' registration page offers.
        Dim l_int_tipo = CInt(f_obj_escalar("select id from cat_subtipoCatalogo where subtipoCatalogo = 'Alimentación' and id_tipoCatalogo = 6"))
        ' Adds two items of that subtype: Almuerzo with precioVenta 20000 and Taxi with 0. Both
        ' should become rows of the grid once the subtype is chosen.
        f_int_ejecutar("insert into cat_catalogo (catalogo, id_tipoCatalogo, id_subtipocatalogo, precioVenta, eid, uid, id_usuario_creo, fecha_creo) values ('Almuerzo', 6, @t, 20000, '01', uuid(), 1, now()), ('Taxi', 6, @t, 0, '01', uuid(), 1, now())", "@t", l_int_tipo)
        ' A unique concepto lets the query below find exactly the gasto this run registers.
        Dim l_str_concepto = "Visita " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("gas/gas_registroGastos.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/gas/gas_registroGastos.aspx"))
            ' Raises the postback of the type dropdown itself, so the server loads the subtype's
            ' items. The date and concepto go in the same post so they are kept on the returned
            ' page.
            l_obj = f_obj_ok(l_obj_nav.f_postback(l_obj.a_str_html, l_obj.a_str_url, Navegador.f_str_nombre(l_obj.a_str_html, "bus_tipoGasto_drpListado"),
                                                  f_dic_campos(l_obj.a_str_html, "bus_tipoGasto_drpListado", CStr(l_int_tipo), "fecFecha_txt_fecha", Date.Today.ToString("dd/MM/yyyy"), "txt_detalleGasto", l_str_concepto)))
            Assert.Contains("Almuerzo", Navegador.f_str_texto(l_obj.a_str_html, "grd_gastos"))
            ' In a GridView, ctl02 and ctl03 are the first and second data rows, because ctl01 is
            ' the header. The first row gets 3 x 20000. The second gets cantidad 1 with an empty
            ' valor, which the page must skip.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar", "ctl00$cph_general$grd_gastos$ctl02$txt_cantidad", "3", "ctl00$cph_general$grd_gastos$ctl02$txt_valor", "20000",
                               "ctl00$cph_general$grd_gastos$ctl03$txt_cantidad", "1", "ctl00$cph_general$grd_gastos$ctl03$txt_valor", "")
            ' Groups by gasto to get the gasto's valor and how many detail lines were stored for
            ' it.
            Dim l_dtt = f_dtt_consulta("select g.id, g.valor, count(d.id) as lineas from gas_gasto g join gas_detalleGasto d on d.id_gasto = g.id where g.concepto = @c group by g.id, g.valor", "@c", l_str_concepto)
            Assert.Equal(1, l_dtt.Rows.Count)
            ' One gasto with valor 60000 (3 x 20000) and 1 line confirms that the line without a
            ' valor was not saved.
            Assert.Equal({"60000", "1"}, {CDec(l_dtt.Rows(0)("valor")).ToString("0"), CStr(l_dtt.Rows(0)("lineas"))})
            Dim l_int_gasto = CInt(l_dtt.Rows(0)("id"))
            Assert.Equal("NUE", f_str_estadoGasto(l_int_gasto))

            ' The registration page legalizes a gasto that is still "NUE", unlike the gasto page,
            ' which waits for "APR". Its confirmation button sits inside popup1 and is located by
            ' name with f_str_enPopup.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_legalizar_registroGastos")
            l_obj = f_obj_clic(l_obj_nav, l_obj, f_str_enPopup(l_obj, "popup1", "bti_aceptar"))
            Assert.Equal("CER", f_str_estadoGasto(l_int_gasto))
        End Using
    End Sub
    ' La barra de la página de gastos según el perfil: el técnico ve aprobar pero sin poder pulsarlo (aprobar sin permiso),
    ' y sí legalizar, que se le permite; el administrador puede aprobar. Aprobar un gasto ya aprobado no se ofrece.
    <Fact>
    Public Sub gasto_AprobarSinPermisoNoSeOfrece()
        Dim l_intV = f_intV_gasto(1)
        ' Grants profile 2, with empty acciones, the 'legalizar' command whose parent is the
        ' gas_gasto functionality of type 3. The grant is added only if that profile has none for
        ' the command. Approving is not granted.
        f_int_ejecutar("insert into seg_perfil_funcionalidad (id_perfil, id_funcionalidad, perfil_funcionalidad, acciones, eid, uid, id_usuario_creo, fecha_creo) " &
                       "select 2, b.id, '', '', '01', uuid(), 1, now() from gui_funcionalidad b join gui_funcionalidad c on c.id = b.id_padre " &
                       "where c.nombreControl = 'gas_gasto' and c.id_tipoFuncionalidad = 3 and b.nombreComando = 'legalizar' " &
                       "and not exists (select 1 from seg_perfil_funcionalidad p where p.id_perfil = 2 and p.id_funcionalidad = b.id)")
        ' With type 2, profile 2 must see the legalize link with a target, plus the toolbar
        ' separator img_sep_gasto.
        f_int_ejecutar("update gas_gasto set id_tipogasto = 2 where id = @g", "@g", l_intV(0))
        Using l_obj_nav As New Navegador()
            Dim l_str = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gas/gas_gasto.aspx?id=" & l_intV(0), 2)).a_str_html
            Assert.NotNull(Navegador.f_str_destino_postback(l_str, "lnk_legalizar"))
            Assert.NotNull(Navegador.f_dic_elemento(l_str, "img_sep_gasto"))
        End Using
        ' Back to type 1 for the approval checks.
        f_int_ejecutar("update gas_gasto set id_tipogasto = 1 where id = @g", "@g", l_intV(0))
        Using l_obj_nav As New Navegador()
            Dim l_str = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gas/gas_gasto.aspx?id=" & l_intV(0), 2)).a_str_html
            Assert.Contains("Aprobar", Navegador.f_str_texto(l_str, "lnk_aprobarGasto"))
            ' The approve link shows its "Aprobar" text but has no postback target, so profile 2
            ' cannot press it.
            Assert.Null(Navegador.f_str_destino_postback(l_str, "lnk_aprobarGasto"))
        End Using
        Using l_obj_nav As New Navegador()
            ' Without the profile argument, the login used everywhere else can approve: the link
            ' has a target.
            Dim l_str = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gas/gas_gasto.aspx?id=" & l_intV(0))).a_str_html
            Assert.NotNull(Navegador.f_str_destino_postback(l_str, "lnk_aprobarGasto"))
            ' The state is forced to "APR" directly in SQL, using the state rows of tipoDocumento
            ' 0. The page is then reloaded in the same session, and approving is no longer
            ' offered.
            f_int_ejecutar("update gas_gasto set id_estadoTipoDocumento = (select id from doc_estadoTipoDocumento where id_tipoDocumento = 0 and estadoTipoDocumento_codigo = 'APR') where id = @g", "@g", l_intV(0))
            l_str = f_obj_ok(l_obj_nav.f_get("/forms/gas/gas_gasto.aspx?id=" & l_intV(0))).a_str_html
            Assert.Null(Navegador.f_str_destino_postback(l_str, "lnk_aprobarGasto"))
        End Using
    End Sub
    Private Shared Function f_int_equipo(p_str_nombre As String, Optional p_int_padre As Integer = 0) As Integer
        ' Creates an equipo with the given name and a serial "S-" plus 8 hex characters, so
        ' serials do not collide across runs. p_int_padre is stored in id_equipo. The default 0 is
        ' the value a dismounted component is left with in equipo_DesmontarYMontarComponente.
        Return f_int_insertar("insert into equ_equipo (equipo, equipo_serial, id_equipo, eid, uid, id_usuario_creo, fecha_creo) values (@n, @s, @p, '01', uuid(), 1, now())",
                              "@n", p_str_nombre, "@s", "S-" & Guid.NewGuid().ToString("N").Substring(0, 8), "@p", p_int_padre)
    End Function

    ' Duplicar un equipo desde su página: la copia lleva el serial nuevo; un serial que ya existe no se repite.
    <Fact>
    Public Sub equipo_DuplicarConOtroSerial()
        Dim l_int_equipo = f_int_equipo("Compresor")
        Dim l_str_serial = "DUP-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/inicio.aspx"))
            Assert.Contains("equ/equ_equipo.aspx", l_obj.a_str_html)
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/equ/equ_equipo.aspx?id=" & l_int_equipo))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_duplicarEquipo")
            ' Duplicates with a fresh "DUP-" serial typed into the popup.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "txtSerial", l_str_serial)
            ' The copy is the row with that serial and a different id, and it keeps the name of
            ' the source.
            Assert.Equal("Compresor", CStr(f_obj_escalar("select equipo from equ_equipo where equipo_serial = @s and id <> @e", "@s", l_str_serial, "@e", l_int_equipo)))
            ' A second attempt with the same serial must be refused with the message below.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "txtSerial", l_str_serial)
            Assert.Equal("Ya existe un equipo con ese serial.", Navegador.f_str_texto(l_obj.a_str_html, "lblMensaje"))
            ' The count stays 1, so only the first copy holds the serial. The source keeps its own
            ' "S-" serial.
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from equ_equipo where equipo_serial = @s", "@s", l_str_serial)))
        End Using
    End Sub

    ' Desmontar un componente de su equipo (trazabilidad de desmontaje con el padre) y montarlo de nuevo desde el mismo
    ' popup (trazabilidad de montaje); un equipo que no es componente, o que ya no está montado, no se desmonta.
    <Fact>
    Public Sub equipo_DesmontarYMontarComponente()
        Dim l_int_padre = f_int_equipo("Camión")
        ' The component is created mounted on the truck through its id_equipo.
        Dim l_int_componente = f_int_equipo("Motor", l_int_padre)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/equ/equ_equipo.aspx?id=" & l_int_componente))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_desmontarEquipo")
            ' The dismount popup names the parent the component is mounted on.
            Assert.Equal("Camión", Navegador.f_str_texto(l_obj.a_str_html, "lblEquipoPadre"))
            ' The accept button lives inside popupInterno. The notes typed here become the text of
            ' the trazabilidad row.
            l_obj = f_obj_clic(l_obj_nav, l_obj, f_str_enPopup(l_obj, "popupInterno", "bti_aceptar"), "txt_notas", "Cambio de motor")
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
            ' Dismounting clears the parent link to 0.
            Assert.Equal(0, CInt(f_obj_escalar("select id_equipo from equ_equipo where id = @c", "@c", l_int_componente)))
            ' The component is new, so it has just this one trazabilidad row: type 4, the former
            ' parent, and the notes, joined as "4|parent|notes".
            Assert.Equal("4|" & l_int_padre & "|Cambio de motor", CStr(f_obj_escalar("select concat(id_tipoTrazabilidad, '|', id_equipo_padre, '|', trazabilidad) from equ_trazabilidad where id_equipo = @c", "@c", l_int_componente)))

            ' The same popup page offers btn_montar with the component chosen in ddl_componente.
            ' Mounting restores id_equipo to the parent and adds a trazabilidad row of type 3 for
            ' that parent.
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_montar", f_dic_campos(l_obj.a_str_html, "ddl_componente", CStr(l_int_componente))))
            Assert.Equal(l_int_padre, CInt(f_obj_escalar("select id_equipo from equ_equipo where id = @c", "@c", l_int_componente)))
            Assert.Equal(1L, CLng(f_obj_escalar("select count(*) from equ_trazabilidad where id_equipo = @c and id_tipoTrazabilidad = 3 and id_equipo_padre = @p", "@c", l_int_componente, "@p", l_int_padre)))
        End Using
        Using l_obj_nav As New Navegador()
            ' The parent itself has id_equipo 0 and was never mounted, so the dismount popup must
            ' refuse it as not being a component.
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/equ/equ_equipo.aspx?id=" & l_int_padre))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_desmontarEquipo")
            Assert.Equal("No se puede desmontar: el equipo no es un componente.", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
            ' The component, which now has mount and dismount history, is cleared to id_equipo 0
            ' in SQL. It is then reloaded so the next refusal gives the "not mounted" message.
            f_int_ejecutar("update equ_equipo set id_equipo = 0 where id = @c", "@c", l_int_componente)
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/equ/equ_equipo.aspx?id=" & l_int_componente))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_desmontarEquipo")
            Assert.Equal("No se puede desmontar: el componente no está montado.", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
        End Using
    End Sub
    ' Pestañas del equipo: datos (un campo por atributo de su modelo; guardar deja el valor) y resumen (cuentas del equipo).
    <Fact>
    Public Sub equipo_PestanasDatosYResumen()
        ' Builds a model: a catalog row plus its [cat_catalogo.equipo] row with the same id, then
        ' an attribute 'Color' linked to that model.
        Dim l_int_modelo = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Modelo X', '01', uuid(), 1, now())")
        f_int_ejecutar("insert into [cat_catalogo.equipo] (id, eid, uid, id_usuario_creo, fecha_creo) values (@m, '01', uuid(), 1, now())", "@m", l_int_modelo)
        Dim l_int_atributo = f_int_insertar("insert into cat_atributo (atributo, eid, uid, id_usuario_creo, fecha_creo) values ('Color', '01', uuid(), 1, now())")
        f_int_ejecutar("insert into [cat_catalogo.equipo_atributo] ([id_catalogo.equipo], id_atributo, eid, uid, id_usuario_creo, fecha_creo) values (@m, @a, '01', uuid(), 1, now())", "@m", l_int_modelo, "@a", l_int_atributo)
        Dim l_int_equipo = f_int_equipo("Grúa")
        ' Assigns the model to the new equipo, so the data tab has one attribute field.
        f_int_ejecutar("update equ_equipo set [id_catalogo.equipo] = @m where id = @e", "@m", l_int_modelo, "@e", l_int_equipo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/equ/equ_equipo.aspx?id=" & l_int_equipo))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_datosEquipo")
            Assert.Contains("Color", f_str_texto(l_obj))
            ' Each attribute field is named txt_atributo followed by the attribute id. Saving
            ' stores the typed value in an active equ_equipoAtributo row.
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_guardar", f_dic_campos(l_obj.a_str_html, "txt_atributo" & l_int_atributo, "Amarillo")))
            Assert.Equal("Amarillo", CStr(f_obj_escalar("select equipoAtributo from equ_equipoAtributo where id_equipo = @e and id_atributo = @a and active = 1", "@e", l_int_equipo, "@a", l_int_atributo)))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_resumenEquipo")
            ' The summary grid counts the equipo's attributes. \s* accepts any whitespace the tag
            ' stripping leaves between the label and the 1.
            Assert.Matches("Atributos\s*1", Navegador.f_str_texto(l_obj.a_str_html, "grd"))
        End Using
    End Sub
    ' Devolver los equipos de un préstamo desde su página: una fecha anterior al préstamo no vale; con una válida el equipo
    ' marcado queda devuelto.
    <Fact>
    Public Sub prestamo_DevolverEquipos()
        Dim l_int_equipo = f_int_equipo("Taladro")
        ' The loan started 5 days ago and its commitment date is today.
        Dim l_int_prestamo = f_int_insertar("insert into equ_prestamo (fechaPrestamo_ff, fechaCompromiso_ff, eid, uid, id_usuario_creo, fecha_creo) values (date_sub(curdate(), interval 5 day), curdate(), '01', uuid(), 1, now())")
        ' The equipment starts with the zero date as its return date, which the return popup
        ' overwrites.
        f_int_ejecutar("insert into equ_prestamo_equipo (id_prestamo, id_equipo, fechaDevolucion_ff, eid, uid, id_usuario_creo, fecha_creo) values (@p, @e, '0000-00-00', '01', uuid(), 1, now())", "@p", l_int_prestamo, "@e", l_int_equipo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/equ/equ_prestamo.aspx?id=" & l_int_prestamo))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_devolver")
            Assert.Contains("Taladro", Navegador.f_str_texto(l_obj.a_str_html, "grd_horometro"))
            ' The checkbox of the first data row (ctl02) inside popupInterno. The "$" is escaped
            ' because f_str_enPopup takes a regex fragment.
            Dim l_str_marca = f_str_enPopup(l_obj, "popupInterno", "ctl02\$chb_habilitar")
            ' Nine days ago is earlier than the loan's start, five days ago, so the return is
            ' rejected with the message below.
            l_obj = f_obj_clic(l_obj_nav, l_obj, f_str_enPopup(l_obj, "popupInterno", "bti_aceptar"), l_str_marca, "on", f_str_enPopup(l_obj, "popupInterno", "txt_fecha"), Date.Today.AddDays(-9).ToString("dd/MM/yyyy"))
            Assert.Equal("La fecha de devolución debe ser posterior a la del préstamo.", Navegador.f_str_texto(l_obj.a_str_html, "ctl_popup_lbl_mensaje"))
            ' Today is after the loan's start, so the marked equipment is returned. The check
            ' compares only the date part.
            l_obj = f_obj_clic(l_obj_nav, l_obj, f_str_enPopup(l_obj, "popupInterno", "bti_aceptar"), l_str_marca, "on", f_str_enPopup(l_obj, "popupInterno", "txt_fecha"), Date.Today.ToString("dd/MM/yyyy"))
            Assert.Equal(Date.Today, CDate(f_obj_escalar("select fechaDevolucion_ff from equ_prestamo_equipo where id_prestamo = @p", "@p", l_int_prestamo)).Date)
        End Using
    End Sub
    ' Pestañas del alquiler: pagos (eliminar uno no facturado; uno facturado no se elimina; su detalle y registrar el pago
    ' de lo que se debe en sus popups) y documentos (los de su trazabilidad, con enlace a su página).
    <Fact>
    Public Sub alquiler_PestanasPagosYDocumentos()
        ' Takes the alquiler id, element 0 of what AlquileresTests.f_intV_alquiler returns.
        Dim l_int_alquiler = AlquileresTests.f_intV_alquiler()(0)
        ' P1 still owes 500 (valorPorCobrar) and has not been billed.
        Dim l_int_debe = f_int_insertar("insert into equ_pagoAlquiler ([id_documento.alquiler], valorPorCobrar, fechaesperadapago_ff, pagoAlquiler, eid, uid, id_usuario_creo, fecha_creo) values (@a, 500, curdate(), 'P1', '01', uuid(), 1, now())", "@a", l_int_alquiler)
        ' P2 has been billed for 700, so it must not be deletable.
        Dim l_int_facturado = f_int_insertar("insert into equ_pagoAlquiler ([id_documento.alquiler], valorFacturado, fechaesperadapago_ff, pagoAlquiler, eid, uid, id_usuario_creo, fecha_creo) values (@a, 700, curdate(), 'P2', '01', uuid(), 1, now())", "@a", l_int_alquiler)
        Dim l_int_subtipo = f_int_insertar("insert into doc_subtipoDocumento (subtipoDocumento, id_tipoDocumento, eid, uid, id_usuario_creo, fecha_creo) values ('Entregas', 7, '01', uuid(), 1, now())")
        Dim l_int_doc = f_int_insertar("insert into doc_documento (documento, prefijo, documento_numero, id_subtipoDocumento, eid, uid, id_usuario_creo, fecha_creo) values ('Entrega de grúa', 'ENT', 12, @s, '01', uuid(), 1, now())", "@s", l_int_subtipo)
        ' Links the delivery document to P2, which is what P2's detail popup lists.
        f_int_ejecutar("insert into equ_detallePagoAlquiler (id_documento, id_pagoAlquiler, eid, uid, id_usuario_creo, fecha_creo) values (@d, @p, '01', uuid(), 1, now())", "@d", l_int_doc, "@p", l_int_facturado)
        ' The trazabilidad row ties the same document to the alquiler, which is what the documents
        ' tab lists.
        f_int_ejecutar("insert into equ_trazabilidad (id_documento, [id_documento.alquiler], eid, uid, id_usuario_creo, fecha_creo) values (@d, @a, '01', uuid(), 1, now())", "@d", l_int_doc, "@a", l_int_alquiler)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/equ/equ_alquiler.aspx?id=" & l_int_alquiler))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_documentosAlquiler")
            Assert.Contains("ENT-12", Navegador.f_str_texto(l_obj.a_str_html, "grd_documentos"))
            ' The documents grid links each document to doc_documento_salida.aspx with its id.
            Assert.Contains("doc_documento_salida.aspx?id=" & l_int_doc, l_obj.a_str_html)
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_pagosAlquiler")
            Assert.Contains("P2", Navegador.f_str_texto(l_obj.a_str_html, "gri_pagos_grvLista"))
            ' Row 1 is P2. With the billed payment selected, the delete button is rendered
            ' disabled.
            l_obj = f_obj_fila(l_obj_nav, l_obj, "gri_pagos", 1)
            Assert.Equal("aspNetDisabled", Navegador.f_dic_elemento(l_obj.a_str_html, "bti_eliminar")("class"))
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_detallarPago")
            Assert.Contains("Entrega de grúa", Navegador.f_str_texto(l_obj.a_str_html, "grd_detalle"))
            ' Row 0 is P1, the unbilled payment, whose owed amount is paid through the bti_pagar
            ' popup.
            l_obj = f_obj_fila(l_obj_nav, l_obj, "gri_pagos", 0)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_pagar")
            l_obj = f_obj_ok(l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_pagar", f_dic_campos(l_obj.a_str_html, "txt_factura", "FV-9")))
            ' After paying, P1 has 500 billed and 0 owed, and the invoice number FV-9 replaces its
            ' name "P1".
            Assert.Equal("500|0|FV-9", CStr(f_obj_escalar("select concat(round(valorFacturado), '|', round(valorPorCobrar), '|', pagoAlquiler) from equ_pagoAlquiler where id = @p", "@p", l_int_debe)))
            ' Puts P1 back to unbilled, with 500 owed, so the delete check below runs on a payment
            ' that can be deleted.
            f_int_ejecutar("update equ_pagoAlquiler set valorFacturado = 0, valorPorCobrar = 500 where id = @p", "@p", l_int_debe)
            ' Selects row 0 again, so the postback carries a fresh selection after the SQL change.
            l_obj = f_obj_fila(l_obj_nav, l_obj, "gri_pagos", 0)
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_eliminar")
            ' Only P1 is deactivated; the billed P2 stays active.
            Assert.False(CBool(f_obj_escalar("select active from equ_pagoAlquiler where id = @p", "@p", l_int_debe)))
            Assert.True(CBool(f_obj_escalar("select active from equ_pagoAlquiler where id = @p", "@p", l_int_facturado)))
        End Using
    End Sub

    ' Pestañas de la campaña: los equipos de los modelos de su lista de tareas y esos modelos (025 inc_modelosTempario).
    <Fact>
    Public Sub campana_PestanasEquiposAtendidosYModelos()
        ' Builds the chain the campaign tabs read: a task list (tempario) catalog, a model linked
        ' to it, an equipo of that model, and a campaign on that task list.
        Dim l_int_tempario = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Revisión anual', '01', uuid(), 1, now())")
        Dim l_int_modelo = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Modelo campaña', '01', uuid(), 1, now())")
        f_int_ejecutar("insert into [cat_catalogo.equipo] (id, eid, uid, id_usuario_creo, fecha_creo) values (@m, '01', uuid(), 1, now())", "@m", l_int_modelo)
        f_int_ejecutar("insert into [cat_catalogo.equipo_catalogo.tempario] ([id_catalogo.equipo], [id_catalogo.tempario], eid, uid, id_usuario_creo, fecha_creo) values (@m, @t, '01', uuid(), 1, now())", "@m", l_int_modelo, "@t", l_int_tempario)
        Dim l_int_equipo = f_int_equipo("Montacargas de campaña")
        f_int_ejecutar("update equ_equipo set [id_catalogo.equipo] = @m where id = @e", "@m", l_int_modelo, "@e", l_int_equipo)
        Dim l_int_campana = f_int_insertar("insert into equ_campana ([id_catalogo.tempario], eid, uid, id_usuario_creo, fecha_creo) values (@t, '01', uuid(), 1, now())", "@t", l_int_tempario)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/equ/equ_campana.aspx?id=" & l_int_campana))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_atendidosCampana")
            ' The equipos tab lists equipos whose model is linked to the campaign's task list.
            Assert.Contains("Montacargas de campaña", Navegador.f_str_texto(l_obj.a_str_html, "griEquipos_grvLista"))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_inc_modelosCampana")
            ' The models tab lists the models linked to the same task list.
            Assert.Contains("Modelo campaña", Navegador.f_str_texto(l_obj.a_str_html, "grd_modelo_grvLista"))
        End Using
    End Sub
    ' Registrar parámetros desde la barra del equipo (010 ort_variables sin OT): sin fecha no se guarda la lectura ni la
    ' variable; con fecha quedan el horómetro en el equipo y el valor de la variable.
    <Fact>
    Public Sub equipo_RegistrarParametros()
        ' A unique attribute name, so the Contains check finds this run's variable in the grid.
        Dim l_str = "Temperatura " & Guid.NewGuid().ToString("N").Substring(0, 6)
        ' esVariable 1 makes the attribute a variable that the parameters popup lists.
        Dim l_int_atr = f_int_insertar("insert into cat_atributo (atributo, esVariable, id_seccionAtributo, eid, uid, id_usuario_creo, fecha_creo) values (@a, 1, 0, '01', uuid(), 1, now())", "@a", l_str)
        Dim l_int_modelo = f_int_insertar("insert into cat_catalogo (catalogo, eid, uid, id_usuario_creo, fecha_creo) values ('Modelo con horómetro', '01', uuid(), 1, now())")
        ' manejaHorometro 1 on the model lets the popup take a horometer reading for the equipo.
        f_int_ejecutar("insert into [cat_catalogo.equipo] (id, manejaHorometro, eid, uid, id_usuario_creo, fecha_creo) values (@m, 1, '01', uuid(), 1, now())", "@m", l_int_modelo)
        Dim l_int_equipo = f_int_equipo("Generador")
        f_int_ejecutar("update equ_equipo set [id_catalogo.equipo] = @m where id = @e", "@m", l_int_modelo, "@e", l_int_equipo)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/equ/equ_equipo.aspx?id=" & l_int_equipo))
            l_obj = f_obj_enlace(l_obj_nav, l_obj, "lnk_registrarParametros")
            Assert.Contains(l_str, Navegador.f_str_texto(l_obj.a_str_html, "grvAtributos"))
            ' Finds the row's hidden hid_id whose value is the attribute id and keeps its name up
            ' to the last "$". It then appends txt_valor to get the value box of the same grid
            ' row, for example "…$ctlNN$hid_id" becomes "…$ctlNN$txt_valor". The pattern expects
            ' name before value inside the tag.
            Dim l_str_valor = Regex.Match(l_obj.a_str_html, "name=""([^""]*\$)hid_id""[^>]*value=""" & l_int_atr & """").Groups(1).Value & "txt_valor"
            ' Sent without the date field, the popup shows the date error and stores nothing. The
            ' count of equipo attributes stays 0.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "txt_horometro", "120", l_str_valor, "7")
            Assert.Equal("La fecha no puede ser posterior a hoy.", Navegador.f_str_texto(l_obj.a_str_html, "ort_variables1_lbl_mensaje"))
            Assert.Equal(0L, CLng(f_obj_escalar("select count(*) from equ_equipoAtributo where id_equipo = @e", "@e", l_int_equipo)))
            ' With today's date, both the reading and the variable are saved.
            l_obj = f_obj_clic(l_obj_nav, l_obj, "btiAceptar", "txt_horometro", "120", l_str_valor, "7", "fec_fecha_txt_fecha", Date.Today.ToString("dd/MM/yyyy"))
            Assert.Equal("Los datos se actualizaron correctamente.", Navegador.f_str_texto(l_obj.a_str_html, "ort_variables1_lbl_mensaje"))
            ' The horometer lands on the equipo as horometroActual and the variable as its
            ' equ_equipoAtributo value, joined as "120|7".
            Assert.Equal("120|7", CStr(f_obj_escalar("select concat(round(e.horometroActual), '|', a.equipoAtributo) from equ_equipo e join equ_equipoAtributo a on a.id_equipo = e.id and a.id_atributo = @a where e.id = @e", "@a", l_int_atr, "@e", l_int_equipo)))
        End Using
        ' Deactivates the variable created for this test once the browser block has closed.
        f_int_ejecutar("update cat_atributo set active = 0 where id = @a", "@a", l_int_atr)
    End Sub
    ' Las ventanas de la pestaña de detalles (formNuevo, formulario genérico): agregar (&gas=) crea la línea en su gasto y
    ' editar (&id=) abre la línea elegida y guarda el cambio en ella.
    <Fact>
    Public Sub gasto_DetalleAgregarYEditarEnSuVentana()
        Dim l_intV = f_intV_gasto(2)
        Using l_obj_nav As New Navegador()
            ' With &gas= the generic form creates a detail line that belongs to that gasto.
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=gas_detalleGasto&gas=" & l_intV(0)))
            f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_detalleGasto", "Hospedaje", "fld_cantidad", "1", "fld_valor", "90000")
            ' Earlier runs may have left 'Hospedaje' lines, so the newest one by id is the line
            ' just created.
            Assert.Equal(l_intV(0), CInt(f_obj_escalar("select id_gasto from gas_detalleGasto where detalleGasto = 'Hospedaje' order by id desc limit 1")))
            ' With &id= the same form opens the existing "Peajes" line for editing.
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=gas_detalleGasto&id=" & l_intV(1)))
            Assert.Equal("Peajes", Navegador.f_str_valor(l_obj.a_str_html, Navegador.f_str_nombre(l_obj.a_str_html, "fld_detalleGasto")))
            f_obj_clic(l_obj_nav, l_obj, "imbGuardar", "fld_valor", "18000")
            ' The edit changes valor to 18000 in the same row. The gasto now has 2 lines, the
            ' original plus Hospedaje, so editing did not add a third.
            Assert.Equal("18000|2", CStr(f_obj_escalar("select concat(round(d.valor), '|', (select count(*) from gas_detalleGasto where id_gasto = d.id_gasto)) from gas_detalleGasto d where d.id = @d", "@d", l_intV(1))))
        End Using
    End Sub

    ' Importar detalles de gastos desde un archivo (formNuevo t=gas): sin columnas elegidas para el detalle y la cantidad
    ' (opcionales), la línea entra en su gasto, ligada a su OT, con el valor del archivo y cantidad 0.
    <Fact>
    Public Sub gasto_ImportarDetallesSinDetalleNiCantidad()
        ' Random.Next excludes its upper bound, so the number falls in 100000 to 999998. It is
        ' used both as the gasto's numero and as the OT's number.
        Dim l_int_numero = New Random().Next(100000, 999999)
        Dim l_int_ot = f_int_insertar("insert into doc_documento (documento, prefijo, documento_numero, eid, uid, id_usuario_creo, fecha_creo) values ('OT importada', 'IMP', @n, '01', uuid(), 1, now())", "@n", l_int_numero)
        f_int_ejecutar("insert into [doc_documento.ot] (id, eid, uid, id_usuario_creo, fecha_creo) values (@o, '01', uuid(), 1, now())", "@o", l_int_ot)
        Dim l_int_gasto = f_int_insertar("insert into gas_gasto (gasto, concepto, id_tipogasto, numero, fecha_ff, eid, uid, id_usuario_creo, fecha_creo) values ('Viaje', 'Importado', 2, @n, now(), '01', uuid(), 1, now())", "@n", l_int_numero)
        Dim l_str_otro = "Peaje " & l_int_numero
        ' A catalog item of tipoCatalogo 6, with its [cat_catalogo.otro] row, that the file names
        ' by its catalog text.
        Dim l_int_otro = f_int_insertar("insert into cat_catalogo (catalogo, id_tipoCatalogo, eid, uid, id_usuario_creo, fecha_creo) values (@c, 6, '01', uuid(), 1, now())", "@c", l_str_otro)
        f_int_ejecutar("insert into [cat_catalogo.otro] (id, eid, uid, id_usuario_creo, fecha_creo) values (@i, '01', uuid(), 1, now())", "@i", l_int_otro)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/general/formNuevo.aspx?nc=-&t=gas"))
            ' The CSV separates fields with semicolons. Its row names the gasto by numero, the OT
            ' as "IMP-" plus number, the catalog item by name, and valor 25000.
            l_obj = f_obj_ok(PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "ful_archivo", "gastos.csv", "fecha;gasto;OT-numero;catalogo;valor" & vbLf & "2026-12-01;" & l_int_numero & ";IMP-" & l_int_numero & ";" & l_str_otro & ";25000", "imbAceptar"))
            ' Maps the file's columns by index, 0 to 4. No column is chosen for the detail text or
            ' the quantity, which are optional.
            f_obj_clic(l_obj_nav, l_obj, "bti_actualizar", "drp_fecha", "0", "drp_gasto", "1", "drp_ot", "2", "drp_catalogo", "3", "drp_valor", "4")
            ' The imported line is found by its gasto and catalog item. It carries valor 25000,
            ' cantidad 0, and a link to the OT named in the file.
            Assert.Equal("25000|0|" & l_int_ot, CStr(f_obj_escalar("select concat(round(d.valor), '|', round(d.cantidad), '|', o.[id_documento.ot]) from gas_detalleGasto d join [gas_documento.ot_detalleGasto] o on o.id_detalleGasto = d.id where d.id_gasto = @g and d.id_catalogo = @c", "@g", l_int_gasto, "@c", l_int_otro)))
        End Using
    End Sub

    ' Alquileres de equipos: el alquiler es el documento de alquiler; el cobro que se genera en él sale en su pestaña Pagos.
    <Fact>
    Public Sub alquiler_ElCobroDelDocumentoSaleEnPagos()
        Dim l_int_alq = AlquileresTests.f_intV_alquiler()(0)
        ' Adds one planned line to the alquiler document: 1 x 80.
        f_int_ejecutar("insert into doc_itemDocumento (itemDocumento, id_documento, cantidadPlaneado, valorUnitarioPlaneado, eid, uid, id_usuario_creo, fecha_creo) values ('Flete', @a, 1, 80, '01', uuid(), 1, now())", "@a", l_int_alq)
        Using l_obj_nav As New Navegador()
            ' Opens the alquiler's lines page through AlquileresTests.f_obj_lines and generates
            ' the charge there. The response is not needed.
            f_obj_enlace(l_obj_nav, AlquileresTests.f_obj_lineas(l_obj_nav, l_int_alq), "lnk_generarCobro")
            Dim l_obj = f_obj_enlace(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/equ/equ_alquiler.aspx?id=" & l_int_alq)), "lnk_inc_pagosAlquiler")
            ' The charge of 80 appears in the alquiler's payments grid.
            Assert.Contains("80", Navegador.f_str_texto(l_obj.a_str_html, "gri_pagos_grvLista"))
        End Using
    End Sub

    ' Alquileres de equipos: un alquiler creado en Alquileres sale en la lista con su número, su nombre y su cliente; la página
    ' no ofrece Nuevo (un alquiler se crea en Alquileres).
    <Fact>
    Public Sub alquiler_ListaConNumeroNombreYClienteSinNuevo()
        ' A unique name, used both for the alquiler and, with the "Cliente" prefix, for its
        ' client.
        Dim l_str = "Grúa " & Guid.NewGuid().ToString("N").Substring(0, 6)
        ' The client's tercero and tercero_codigo are both set to the same unique text, and
        ' esCliente 1 marks it as a client.
        Dim l_int_ter = f_int_insertar("insert into ter_tercero (tercero, tercero_codigo, esCliente, eid, uid, id_usuario_creo, fecha_creo) values (@t, @t, 1, '01', uuid(), 1, now())", "@t", "Cliente " & l_str)
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_clic(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/doc/doc_documento_alquiler.aspx")), "imbNuevo")
            ' Guardado, la página se vuelve a abrir en el alquiler nuevo.
            l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "imbGuardar", f_dic_campos(l_obj.a_str_html, "fld_documento_alquiler", l_str, "fld_documento", l_str, "fld_id_subtipoDocumento", "8",
                                    "fld_id_tercero_cliente", CStr(l_int_ter), "fld_fechaFin_ff", "31/01/2027", "fld_id_estadoTipoDocumento", "41"))
            ' Reads the number the alquiler was given when it was saved, found by its unique name.
            Dim l_int_numero = CInt(f_obj_escalar("select documento_numero from doc_documento where documento = @d", "@d", l_str))
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/equ/equ_alquiler.aspx"))
            ' In the stripped grid text, the row shows number, name and client separated by
            ' spaces.
            Assert.Contains(l_int_numero & " " & l_str & " Cliente " & l_str, Navegador.f_str_texto(l_obj.a_str_html, "griPrincipal_grvLista"))
            ' The Nuevo button of the equipment alquiler list is rendered disabled.
            Assert.Equal("aspNetDisabled", Navegador.f_dic_elemento(l_obj.a_str_html, "imbNuevo")("class"))
        End Using
    End Sub

    ' Importar horómetros desde la barra del equipo (formNuevo t=hor): la lectura del archivo queda en el equipo y en su
    ' trazabilidad como lectura de horómetro (tipo 1).
    <Fact>
    Public Sub equipo_ImportarHorometrosDesdeLaBarra()
        Dim l_int_equipo = f_int_equipo("Excavadora")
        ' Reads back the random serial f_int_equipo gave the excavator, so the file can name it.
        Dim l_str_serial = CStr(f_obj_escalar("select equipo_serial from equ_equipo where id = @e", "@e", l_int_equipo))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/equ/equ_equipo.aspx?id=" & l_int_equipo))
            ' The toolbar link opens the generic new-record window with "&t=hor&id=" and the
            ' equipo's id.
            Assert.Contains("popup_ventanaNuevo('equ_equipo','' ,'' ,'' ,'&t=hor&id=" & l_int_equipo & "')", Navegador.f_dic_elemento(l_obj.a_str_html, "lnk_hor")("href"))
            ' Opens the same window URL directly instead of through the script.
            l_obj = f_obj_ok(l_obj_nav.f_get("/forms/general/formNuevo.aspx?nc=equ_equipo&t=hor&id=" & l_int_equipo))
            l_obj = f_obj_ok(PaginasGeneralesTests.f_obj_subir(l_obj_nav, l_obj, "ful_archivo", "horometros.csv", "serial;lectura;fecha" & vbLf & l_str_serial & ";150;2026-12-01", "imbAceptar"))
            ' Maps serial, reading and date to columns 0, 1 and 2 of the uploaded file.
            f_obj_clic(l_obj_nav, l_obj, "bti_actualizar", "drp_serial", "0", "drp_horometro", "1", "drp_fechaLectura", "2")
            ' The equipo is new, so its only trazabilidad row is the imported reading: type 1 and
            ' 150, which the column holds with four decimals.
            Assert.Equal("1|150.0000", CStr(f_obj_escalar("select concat(id_tipoTrazabilidad, '|', horometro) from equ_trazabilidad where id_equipo = @e", "@e", l_int_equipo)))
        End Using
    End Sub

    ' Detalles del gasto: la línea eliminada sale de la lista, también al volver a abrir el gasto.
    <Fact>
    Public Sub gasto_LineaEliminadaSaleDeLaLista()
        Dim l_intV = f_intV_gasto(2)
        Using l_obj_nav As New Navegador()
            ' Opens the gasto's details tab directly after login.
            Dim l_obj = f_obj_enlace(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gas/gas_gasto.aspx?id=" & l_intV(0))), "lnk_inc_detalleGasto")
            l_obj = f_obj_clic(l_obj_nav, f_obj_fila(l_obj_nav, l_obj, "gri_detalle", 0), "bti_eliminar")
            ' Right after the delete, the refreshed grid no longer shows the line.
            Assert.DoesNotContain("Peajes", Navegador.f_str_texto(l_obj.a_str_html, "gri_detalle_grvLista"))
            ' A fresh load of the gasto and its tab must also leave the line out, so the removal
            ' is not just on the returned page.
            l_obj = f_obj_enlace(l_obj_nav, f_obj_ok(l_obj_nav.f_get("/forms/gas/gas_gasto.aspx?id=" & l_intV(0))), "lnk_inc_detalleGasto")
            Assert.DoesNotContain("Peajes", Navegador.f_str_texto(l_obj.a_str_html, "gri_detalle_grvLista"))
        End Using
    End Sub

    ' Deshacer la legalización de un gasto legalizado: el popup dice que se deshizo.
    <Fact>
    Public Sub gasto_DeslegalizarDiceQueSeDeshizo()
        Dim l_intV = f_intV_gasto(2)
        ' Forces "CER" directly in SQL. This gasto was never approved through the page and has no
        ' OT item.
        f_int_ejecutar("update gas_gasto set id_estadoTipoDocumento = (select id from doc_estadoTipoDocumento where id_tipoDocumento = 0 and estadoTipoDocumento_codigo = 'CER') where id = @g", "@g", l_intV(0))
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_enlace(l_obj_nav, f_obj_ok(f_obj_entrar(l_obj_nav, "/forms/gas/gas_gasto.aspx?id=" & l_intV(0))), "lnk_deslegalizar")
            l_obj = f_obj_clic(l_obj_nav, l_obj, "bti_aceptar")
            Assert.Equal("Se deshizo la legalización del gasto.", Navegador.f_str_texto(l_obj.a_str_html, "lblMensaje"))
            ' After the undo, this gasto is expected in "NUE", and the popup label reports the
            ' undo.
            Assert.Equal("NUE", f_str_estadoGasto(l_intV(0)))
        End Using
    End Sub
End Class
