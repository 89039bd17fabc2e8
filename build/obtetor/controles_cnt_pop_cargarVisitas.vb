Imports capadatos.samm_datos

''' <summary>
''' Cargar visitas (formNuevo.aspx?t=cgv): un archivo CSV con las columnas contrato_numero, equipo_serial y fecha
''' (dd/MM/yyyy) pone una visita fija por fila en el equipo del contrato (con la rutina y la estrategia de su visita).
''' Dice cuántas cargó y las filas que no pudo.
''' </summary>
Public Class controles_cnt_pop_cargarVisitas
    Inherits Componente

    Protected WithEvents fup_archivo As FileUpload
    Protected WithEvents bti_cargar As controles.BotonImagen
    Protected WithEvents lbl_mensaje As Label

    Protected Sub bti_cargar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_cargar.Click
        ' Without a file, only the message is shown and nothing is read.
        If Not fup_archivo.HasFile Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "archivoNoSeleccionado")
            Return
        End If
        ' The whole file is read as UTF-8 and split on CRLF or LF. Empty lines are dropped, so
        ' numbering counts only non-empty lines.
        Dim l_strV_lineas As String() = New IO.StreamReader(fup_archivo.PostedFile.InputStream, Encoding.UTF8).ReadToEnd.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim l_int_cargadas As Integer = 0
        Dim l_lst_errores As New List(Of String)
        ' Starting at 1 skips the header line.
        For l_int As Integer = 1 To l_strV_lineas.Length - 1
            ' The separator is chosen per line: a semicolon when the line has one, otherwise a
            ' comma. "C-10;SN5;03/04/2024" splits into three fields.
            Dim l_strV As String() = l_strV_lineas(l_int).Split(If(l_strV_lineas(l_int).Contains(";"), ";"c, ","c))
            Dim l_dat As Date
            Dim l_str_error As String = ""
            ' Fewer than three fields, or a date not exactly dd/MM/yyyy, counts as a date error.
            ' "3/4/2024" fails because the day and month need two digits.
            If l_strV.Length < 3 OrElse Not Date.TryParseExact(l_strV(2).Trim, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, l_dat) Then
                l_str_error = f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "fechaNoValida")
            Else
                ' Contract number and serial must match an active contract-equipment row of an
                ' active contract. When several match, the lowest id is used.
                Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select ce.id, ce.id_contratoDetalleVisita from cnt_contratoEquipo ce join cnt_contrato c on c.id = ce.id_contrato join equ_equipo e on e.id = ce.id_equipo " &
                    "where ce.active = 1 and c.active = 1 and c.contrato_numero = @p0 and e.equipo_serial = @p1 order by ce.id", l_strV(0).Trim, l_strV(1).Trim)
                If l_dtt.Rows.Count = 0 Then
                    l_str_error = f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "equipoNoEnContrato")
                Else
                    ' That row's visit supplies the routine, the por-trabajo flag and the
                    ' id_configContrato of the new fixed visit.
                    Dim l_obj_detalle As New cnt_contratoDetalleVisita(CInt(l_dtt.Rows(0)(1)), -1)
                    l_str_error = New cnt_visitaFija(f_int_usuarioActual) With {.a_int_id_contratoEquipo = CInt(l_dtt.Rows(0)(0)), .a_dat_fecha_ff = l_dat, .a_int_id_configContrato = l_obj_detalle.a_int_id,
                        .a_int_id_catalogo_tempario = l_obj_detalle.a_int_id_catalogo_tempario, .a_bol_esPorTrabajo = l_obj_detalle.a_bol_esPorTrabajo}.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cnt_visitaFija"))
                End If
            End If
            ' Reports l_int + 1 as the row number. The header counts as 1, so the first data line
            ' is 2.
            If l_str_error = "" Then l_int_cargadas += 1 Else l_lst_errores.Add((l_int + 1) & ": " & l_str_error)
        Next
        ' Each message is HTML-encoded separately. The errors follow the loaded count, each after
        ' a line break.
        lbl_mensaje.Text = HttpUtility.HtmlEncode(f_str_textoDesdeArchivoRecurso("res_etiquetas_cnt", "visitas") & ": " & l_int_cargadas) & String.Concat(l_lst_errores.Select(Function(s) "<br/>" & HttpUtility.HtmlEncode(s)))
    End Sub
End Class
