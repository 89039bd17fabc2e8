' Los controles compartidos, mostrados con datos de ejemplo por las páginas de solo-prueba
' pruebas/controles.aspx, pruebas/popup.aspx y pruebas/cargue.aspx; lbl_evento dice qué evento llegó.

Imports System.IO.Compression

Public Class ControlesTests

    Private Const STR_PAGINA As String = "/pruebas/controles.aspx"

    Private Function f_str_evento(p_obj_resp As Respuesta) As String
        Assert.True(p_obj_resp.a_int_estado = 200, p_obj_resp.ToString() & vbLf & Navegador.f_str_sin_etiquetas(p_obj_resp.a_str_html))
        Return Navegador.f_str_texto(p_obj_resp.a_str_html, "lbl_evento")
    End Function

    ' Grilla: enlaza 45 filas en páginas de 20 con su total, ordena, pagina y selecciona (id e índice).
    <Fact>
    Public Sub grilla_EnlazaOrdenaPaginaSelecciona()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, STR_PAGINA)
            Assert.Equal("45 registros", Navegador.f_str_texto(l_obj.a_str_html, "lbl_cantidad"))
            Assert.Equal(20, Regex.Matches(l_obj.a_str_html, "Select\$\d+").Count)

            l_obj = l_obj_nav.f_postback("gri$grvLista", p_str_event_argument:="Sort$nombre")
            Assert.Equal("Ordenar 45", f_str_evento(l_obj))
            l_obj = l_obj_nav.f_postback("gri$grvLista", p_str_event_argument:="Sort$nombre")
            Assert.Contains("Registro 45", Regex.Match(l_obj.a_str_html, "Select\$0.*?</tr>", RegexOptions.Singleline).Value)

            l_obj = l_obj_nav.f_postback("gri$grvLista", p_str_event_argument:="Page$Next")
            Assert.Equal("Paginar", f_str_evento(l_obj))
            Assert.Contains("Registro 25", l_obj.a_str_html)

            l_obj = l_obj_nav.f_postback("gri$grvLista", p_str_event_argument:="Select$2")
            Assert.Equal("Seleccionar 23 indice 2", f_str_evento(l_obj))
        End Using
    End Sub

    ' Búsqueda avanzada: lista los registros de su tabla (view_seg_usuario) con el texto de a_str_campo,
    ' filtra por lo escrito y al elegir avisa con seleccionar y su valor; la múltiple da la lista de ids.
    <Fact>
    Public Sub busquedaAvanzada_BuscaYSelecciona()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, STR_PAGINA)
            Assert.Contains(">Superadministrador - admin</option>", l_obj.a_str_html)
            ' La casilla marcada es la del perfil 1 (otras pruebas crean perfiles que se ordenan antes).
            Dim l_str_marcada = Regex.Match(l_obj.a_str_html, "id=""(bum_cbl_listado_\d+)""[^>]*checked=""checked""[^>]*value=""1""").Groups(1).Value
            Assert.NotEqual("", l_str_marcada)

            l_obj = l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bus_bti_busqueda", f_dic_campos(l_obj.a_str_html, "bus_txt_busqueda", "zzz-no-existe"))
            Assert.DoesNotContain(">Superadministrador - admin</option>", l_obj.a_str_html)
            l_obj = l_obj_nav.f_clic_imagen(l_obj.a_str_html, l_obj.a_str_url, "bus_bti_busqueda", f_dic_campos(l_obj.a_str_html, "bus_txt_busqueda", "adm"))
            Dim l_str_lista = Navegador.f_str_nombre(l_obj.a_str_html, "bus_drpListado")
            l_obj = l_obj_nav.f_postback(l_str_lista, New Dictionary(Of String, String) From {{l_str_lista, "1"}})
            Assert.Equal("seleccionar 1 Superadministrador - admin", f_str_evento(l_obj))

            Dim l_str_casilla = Navegador.f_str_nombre(l_obj.a_str_html, l_str_marcada)
            l_obj = l_obj_nav.f_postback(l_str_casilla, New Dictionary(Of String, String) From {{l_str_casilla, Nothing}})
            Assert.Equal("multiple", f_str_evento(l_obj))
        End Using
    End Sub

    ' Fecha avanzada: muestra la fecha y la hora y devuelve lo escrito como FechaSeleccionada y Texto.
    <Fact>
    Public Sub fechaAvanzada_LeeFechaYHora()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, STR_PAGINA)
            Assert.Equal("14/03/2026", Navegador.f_dic_elemento(l_obj.a_str_html, "fec_txt_fecha")("value"))
            l_obj = l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_fecha", f_dic_campos(l_obj.a_str_html, "fec_txt_fecha", "05/06/2026", "fec_txt_hora", "10:15"))
            Assert.Equal("fecha 2026-06-05 10:15 texto 05/06/2026 10:15", f_str_evento(l_obj))
        End Using
    End Sub

    ' Calendario: cuatro meses desde el mostrado, el día de a_dtt_fechas con su estilo y su ayuda, y
    ' seleccionarFecha al elegir un día.
    <Fact>
    Public Sub calendario_CuatroMesesYSeleccion()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, STR_PAGINA)
            For Each l_str In {"marzo de 2026", "abril de 2026", "mayo de 2026", "junio de 2026"}
                Assert.Contains(l_str, l_obj.a_str_html)
            Next
            Assert.Matches("title=""8 horas programadas"" class=""cld_estilo6""", l_obj.a_str_html)
            Dim l_str_dia = Regex.Match(l_obj.a_str_html, "__doPostBack\('cld\$cld_2','(\d+)'\)").Groups(1).Value
            l_obj = l_obj_nav.f_postback("cld$cld_2", p_str_event_argument:=l_str_dia)
            Assert.Equal("seleccionarFecha 2026-04-01", f_str_evento(l_obj))
        End Using
    End Sub

    ' Pestañas: la activa lleva su clase; al pulsar otra se avisa con Tab y queda activa.
    <Fact>
    Public Sub tabsPersonalizados_CambiaDePestana()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, STR_PAGINA)
            Assert.Equal("lnk_tab_activo", Navegador.f_dic_elemento(l_obj.a_str_html, "tbp_lnk_uno")("class"))
            l_obj = l_obj_nav.f_clic_enlace(l_obj.a_str_html, l_obj.a_str_url, "tbp_lnk_dos")
            Assert.Equal("Tab dos", f_str_evento(l_obj))
            Assert.Equal("lnk_tab_activo", Navegador.f_dic_elemento(l_obj.a_str_html, "tbp_lnk_dos")("class"))
        End Using
    End Sub

    ' Información: el HTML que arma la página y quién creó el registro (view_seg_usuario).
    <Fact>
    Public Sub informacion_MuestraHtmlYAuditoria()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, STR_PAGINA)
            Dim l_str = Regex.Match(l_obj.a_str_html, "<div class=""informacion"">.*?</div>", RegexOptions.Singleline).Value
            Assert.Contains("<b id=""inf_html"">Usuario 1</b>", l_str)
            Assert.Contains("Superadministrador", l_str)
        End Using
    End Sub

    ' Archivos y adjunto: listan los archivos de la carpeta del registro y los cuentan.
    <Fact>
    Public Sub archivos_ListaYCuentaLosDeLaCarpeta()
        Dim l_str_carpeta = Path.Combine(a_str_sitio, "archivos", "pruebas", "1")
        Directory.CreateDirectory(l_str_carpeta)
        File.WriteAllText(Path.Combine(l_str_carpeta, "nota.txt"), "hola")
        Try
            Using l_obj_nav As New Navegador()
                Dim l_obj = f_obj_entrar(l_obj_nav, STR_PAGINA)
                Assert.Matches("href=""[^""]*archivos/pruebas/1/nota\.txt""[^>]*>nota\.txt</a>", l_obj.a_str_html)
                Assert.Matches("adj_hpl_adjuntos[^>]*>[^<]*\(1\)</a>", l_obj.a_str_html)
            End Using
        Finally
            Directory.Delete(Path.Combine(a_str_sitio, "archivos", "pruebas"), True)
        End Try
    End Sub

    ' Popup de FormularioASPX: una página sin popup propio lo crea, lo recuerda en el campo oculto de la
    ' maestra y en la devolución recibe su aceptar.
    <Fact>
    Public Sub formularioASPX_PopupCreadoYAceptado()
        Using l_obj_nav As New Navegador()
            Dim l_obj = f_obj_entrar(l_obj_nav, "/pruebas/popup.aspx")
            l_obj = l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_abrir")
            Assert.Equal("Ventana de prueba", Navegador.f_str_texto(l_obj.a_str_html, "lbl_titulo"))
            Assert.Equal("pop_formulario", Navegador.f_dic_elemento(l_obj.a_str_html, "hdd_popup")("value"))
            l_obj = l_obj_nav.f_clic_boton(l_obj.a_str_html, l_obj.a_str_url, "btn_aceptar")
            Assert.Equal("aceptar aceptar", f_str_evento(l_obj))
        End Using
    End Sub

    ' cargueArchivos: lee un CSV (punto y coma) y la hoja nombrada de un libro xlsx en filas.
    <Fact>
    Public Sub cargueArchivos_LeeCsvYExcel()
        Dim l_str_temp = Path.Combine(a_str_sitio, "plantillas", "temp")
        Directory.CreateDirectory(l_str_temp)
        File.WriteAllText(Path.Combine(l_str_temp, "prueba.csv"), "codigo;nombre" & vbLf & "1;Uno" & vbLf & "2;Dos ñ" & vbLf)
        s_crear_xlsx(Path.Combine(l_str_temp, "prueba.xls"), "ter_tercero", {({"codigo", "nombre"}), ({"7", "Siete"})})
        Using l_obj_nav As New Navegador()
            Dim l_str = l_obj_nav.f_get("/pruebas/cargue.aspx?a=prueba.csv").a_str_html
            Assert.Contains("<tr><td>2</td><td>Dos &#241;</td></tr>", l_str)
            l_str = l_obj_nav.f_get("/pruebas/cargue.aspx?a=prueba.xls&h=ter_tercero").a_str_html
            Assert.Contains("<tr><th>codigo</th><th>nombre</th></tr><tr><td>7</td><td>Siete</td></tr>", l_str)
            Assert.Contains("sin hoja", l_obj_nav.f_get("/pruebas/cargue.aspx?a=prueba.xls&h=otra").a_str_html)
        End Using
    End Sub

    ' Un libro xlsx mínimo de una hoja con celdas de texto.
    Private Sub s_crear_xlsx(p_str_ruta As String, p_str_hoja As String, p_strV_filas As String()())
        If File.Exists(p_str_ruta) Then File.Delete(p_str_ruta)
        Dim l_str_filas = String.Join("", p_strV_filas.Select(Function(f, i) "<row r=""" & (i + 1) & """>" & String.Join("", f.Select(Function(v) "<c t=""inlineStr""><is><t>" & v & "</t></is></c>")) & "</row>"))
        Dim l_dic As New Dictionary(Of String, String) From {
            {"[Content_Types].xml", "<?xml version=""1.0"" encoding=""UTF-8""?><Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/></Types>"},
            {"_rels/.rels", "<?xml version=""1.0"" encoding=""UTF-8""?><Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"},
            {"xl/workbook.xml", "<?xml version=""1.0"" encoding=""UTF-8""?><workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""><sheets><sheet name=""" & p_str_hoja & """ sheetId=""1"" r:id=""rId1""/></sheets></workbook>"},
            {"xl/_rels/workbook.xml.rels", "<?xml version=""1.0"" encoding=""UTF-8""?><Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"},
            {"xl/worksheets/sheet1.xml", "<?xml version=""1.0"" encoding=""UTF-8""?><worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData>" & l_str_filas & "</sheetData></worksheet>"}}
        Using l_obj_zip = ZipFile.Open(p_str_ruta, ZipArchiveMode.Create)
            For Each l_par In l_dic
                Using l_obj_sw As New StreamWriter(l_obj_zip.CreateEntry(l_par.Key).Open())
                    l_obj_sw.Write(l_par.Value)
                End Using
            Next
        End Using
    End Sub

End Class
