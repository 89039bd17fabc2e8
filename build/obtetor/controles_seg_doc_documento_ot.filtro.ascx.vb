' Turns the values typed or picked on a work-order search form into one SQL condition string, and
' attaches help bubbles to the form's fields. f_str_obtenerFiltro reads each control in a fixed
' order and appends one clause per filled control, all joined by "and". f_str_textoSQL quotes text
' for LIKE clauses, and f_str_numeroSQL rewrites numbers in invariant form for range clauses. Date
' pairs become day ranges, and lookup controls become equality tests on id columns.
' establecerToolTipAyuda is separate from the filter: it wires client-side show and hide handlers
' on plain controls and passes help text to composite controls through their own property.
Partial Public Class controles_seg_doc_documento_ot
    Inherits samm_web.formularioASCX

#Region "filtro"
    ''' <summary>
    ''' Overrides the base form's filter hook. The result is a conjunction of independent clauses,
    ''' so the order of the If blocks only changes the text, never which rows match. With every
    ''' control empty or unset it returns just "1=1", which matches all rows.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String
        ' Starting from a condition that is always true lets every later clause begin with " and "
        ' without tracking whether it is the first. For example, only contacto filled with abc
        ' gives "1=1 and [contacto] like '%abc%'".
        str_filtro = "1=1"
        ' Plain text boxes are read through Text, while the composite controls expose Texto. An
        ' empty string in either means the field is left out of the filter.
        If txt_documento_ot.Text <> "" Then
            ' Wrapping the value in % on both sides makes this a substring match anywhere in the
            ' column. The value passes through f_str_textoSQL first so that an embedded quote
            ' stays inside the literal.
            str_filtro = str_filtro & " and [documento.ot] like '%" & f_str_textoSQL(txt_documento_ot.Text) & "%'"
        End If
        If txt_motivoServicio.Texto <> "" Then
            str_filtro = str_filtro & " and [motivoServicio] like '%" & f_str_textoSQL(txt_motivoServicio.Texto) & "%'"
        End If
        ' A radio list with no item chosen gives an empty SelectedValue and adds no clause.
        ' Otherwise the column is compared with the chosen item's value exactly as written,
        ' without quotes, so the item values act as SQL literals.
        If rbl_enTaller.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [enTaller] = " & rbl_enTaller.SelectedValue
        End If
        If txt_diagnosticoInicial.Texto <> "" Then
            str_filtro = str_filtro & " and [diagnosticoInicial] like '%" & f_str_textoSQL(txt_diagnosticoInicial.Texto) & "%'"
        End If
        If txt_contacto.Text <> "" Then
            str_filtro = str_filtro & " and [contacto] like '%" & f_str_textoSQL(txt_contacto.Text) & "%'"
        End If
        If txt_cargo.Text <> "" Then
            str_filtro = str_filtro & " and [cargo] like '%" & f_str_textoSQL(txt_cargo.Text) & "%'"
        End If
        If txt_telefono.Text <> "" Then
            str_filtro = str_filtro & " and [telefono] like '%" & f_str_textoSQL(txt_telefono.Text) & "%'"
        End If
        If txt_fax.Text <> "" Then
            str_filtro = str_filtro & " and [fax] like '%" & f_str_textoSQL(txt_fax.Text) & "%'"
        End If
        If txt_email.Text <> "" Then
            str_filtro = str_filtro & " and [email] like '%" & f_str_textoSQL(txt_email.Text) & "%'"
        End If
        If txt_direccionUbicacion.Texto <> "" Then
            str_filtro = str_filtro & " and [direccionUbicacion] like '%" & f_str_textoSQL(txt_direccionUbicacion.Texto) & "%'"
        End If
        ' Both the emptiness test and IsNumeric must pass. Text that is not a number is skipped
        ' silently, so f_str_numeroSQL never sees it. This box gives the inclusive lower bound.
        If txt_duracionEstimada.Text <> "" AndAlso IsNumeric(txt_duracionEstimada.Text) Then
            str_filtro = str_filtro & " and [duracionEstimada] >= " & f_str_numeroSQL(txt_duracionEstimada.Text)
        End If
        ' The _bus box gives the inclusive upper bound of the same column. Entering 2 and 8 yields
        ' ">= 2 and <= 8", and entering only one box leaves the other side open. A lower bound
        ' above the upper bound matches no rows.
        If txt_duracionEstimada_bus.Text <> "" AndAlso IsNumeric(txt_duracionEstimada_bus.Text) Then
            str_filtro = str_filtro & " and [duracionEstimada] <= " & f_str_numeroSQL(txt_duracionEstimada_bus.Text)
        End If

        ' For these lookup controls, -1 in ValorSeleccionado means nothing is selected. Any other
        ' value is appended as an equality test on the id column.
        If (bus_zona.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If
        If txt_ComentarioCancelada.Texto <> "" Then
            str_filtro = str_filtro & " and [ComentarioCancelada] like '%" & f_str_textoSQL(txt_ComentarioCancelada.Texto) & "%'"
        End If
        If txt_Comentarios.Texto <> "" Then
            str_filtro = str_filtro & " and [Comentarios] like '%" & f_str_textoSQL(txt_Comentarios.Texto) & "%'"
        End If
        ' Only the day part of the chosen date is used. It is written as day/month/year, and
        ' convert style 103 reads that same day/month/year order, so the day and month are not
        ' swapped by the server's language setting. This gives an inclusive start at midnight.
        If fec_fechaGarantia_ff.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaGarantia_ff] >= convert(smalldatetime, '" & Format(fec_fechaGarantia_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaGarantia_ff_bus.Texto <> "" Then
            ' The end bound is "before midnight of the following day" rather than "<= the chosen
            ' day", so a row stamped on the chosen end day at 17:30 still matches. A plain <= test
            ' against that day's midnight would drop it.
            str_filtro = str_filtro & " and [fechaGarantia_ff] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fechaGarantia_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If
        If fec_fechaCompromiso_fh.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaCompromiso_fh] >= convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaCompromiso_fh_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaCompromiso_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fechaCompromiso_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If
        If txt_trabajos.Texto <> "" Then
            str_filtro = str_filtro & " and [trabajos] like '%" & f_str_textoSQL(txt_trabajos.Texto) & "%'"
        End If
        If txt_recomendaciones.Texto <> "" Then
            str_filtro = str_filtro & " and [recomendaciones] like '%" & f_str_textoSQL(txt_recomendaciones.Texto) & "%'"
        End If
        If txt_compromisos.Texto <> "" Then
            str_filtro = str_filtro & " and [compromisos] like '%" & f_str_textoSQL(txt_compromisos.Texto) & "%'"
        End If
        If txt_reclamacionFabrica.Text <> "" Then
            str_filtro = str_filtro & " and [reclamacionFabrica] like '%" & f_str_textoSQL(txt_reclamacionFabrica.Text) & "%'"
        End If
        ' Percentages follow the same inclusive range rule, and the typed number is written
        ' with a period as decimal separator. 10 and 50 keep rows whose value is from 10 through 50.
        If txt_porcentajeCliente.Text <> "" AndAlso IsNumeric(txt_porcentajeCliente.Text) Then
            str_filtro = str_filtro & " and [porcentajeCliente] >= " & f_str_numeroSQL(txt_porcentajeCliente.Text)
        End If
        If txt_porcentajeCliente_bus.Text <> "" AndAlso IsNumeric(txt_porcentajeCliente_bus.Text) Then
            str_filtro = str_filtro & " and [porcentajeCliente] <= " & f_str_numeroSQL(txt_porcentajeCliente_bus.Text)
        End If
        If txt_porcentajeDistribuidor.Text <> "" AndAlso IsNumeric(txt_porcentajeDistribuidor.Text) Then
            str_filtro = str_filtro & " and [porcentajeDistribuidor] >= " & f_str_numeroSQL(txt_porcentajeDistribuidor.Text)
        End If
        If txt_porcentajeDistribuidor_bus.Text <> "" AndAlso IsNumeric(txt_porcentajeDistribuidor_bus.Text) Then
            str_filtro = str_filtro & " and [porcentajeDistribuidor] <= " & f_str_numeroSQL(txt_porcentajeDistribuidor_bus.Text)
        End If
        If txt_porcentajeFabricante.Text <> "" AndAlso IsNumeric(txt_porcentajeFabricante.Text) Then
            str_filtro = str_filtro & " and [porcentajeFabricante] >= " & f_str_numeroSQL(txt_porcentajeFabricante.Text)
        End If
        If txt_porcentajeFabricante_bus.Text <> "" AndAlso IsNumeric(txt_porcentajeFabricante_bus.Text) Then
            str_filtro = str_filtro & " and [porcentajeFabricante] <= " & f_str_numeroSQL(txt_porcentajeFabricante_bus.Text)
        End If
        ' Same unquoted comparison as enTaller, used for another yes/no style radio list.
        If rbl_segunTempario.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [segunTempario] = " & rbl_segunTempario.SelectedValue
        End If
        If rbl_distribuyeCentros.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [distribuyeCentros] = " & rbl_distribuyeCentros.SelectedValue
        End If
        ' The lookups that follow share the -1 "no selection" rule, each testing its own id
        ' column.
        If (bus_tipoServicio.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [id_tipoServicio] =" & bus_tipoServicio.ValorSeleccionado
        End If
        If (bus_equipo.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If
        If (bus_usuario_coordinador.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [id_usuario_coordinador] =" & bus_usuario_coordinador.ValorSeleccionado
        End If
        If (bus_motivoCancelacion.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [id_motivoCancelacion] =" & bus_motivoCancelacion.ValorSeleccionado
        End If
        If (bus_tercero.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [id_tercero] =" & bus_tercero.ValorSeleccionado
        End If
        If (bus_sucursal.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If
        If (bus_sistema.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [id_sistema] =" & bus_sistema.ValorSeleccionado
        End If
        If (bus_departamentoSolicitud.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [id_departamentoSolicitud] =" & bus_departamentoSolicitud.ValorSeleccionado
        End If
        ' This lookup uses > 0 instead of <> -1, so a value of 0 as well as -1 or any negative
        ' value leaves the state unfiltered.
        If bus_estados.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & " and [doc_documento_ot_id_estadoTipoDocumento] =" & bus_estados.ValorSeleccionado
        End If
        ' From here the clauses use the same text, range, date and lookup patterns, applied to
        ' columns whose names carry the doc_documento_ot_ prefix.
        If txt_documento_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [doc_documento_ot_documento_codigo] like '%" & f_str_textoSQL(txt_documento_codigo.Text) & "%'"
        End If
        ' Same inclusive range as duracionEstimada. For example, 100 here and 120 in the _bus box
        ' keep numbers 100 through 120.
        If txt_documento_numero.Text <> "" AndAlso IsNumeric(txt_documento_numero.Text) Then
            str_filtro = str_filtro & " and [doc_documento_ot_documento_numero] >= " & f_str_numeroSQL(txt_documento_numero.Text)
        End If
        If txt_documento_numero_bus.Text <> "" AndAlso IsNumeric(txt_documento_numero_bus.Text) Then
            str_filtro = str_filtro & " and [doc_documento_ot_documento_numero] <= " & f_str_numeroSQL(txt_documento_numero_bus.Text)
        End If
        If txt_prefijo.Text <> "" Then
            str_filtro = str_filtro & " and [doc_documento_ot_prefijo] like '%" & f_str_textoSQL(txt_prefijo.Text) & "%'"
        End If
        ' Same half-open day range as the fechaGarantia pair. The start day is included from
        ' midnight, and the end day is included through its last minute.
        If fec_fecha_fh.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_ot_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fecha_fh_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_ot_fecha_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If
        If fec_fechaSugerida_fh.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_ot_fechaSugerida_fh] >= convert(smalldatetime, '" & Format(fec_fechaSugerida_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaSugerida_fh_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_ot_fechaSugerida_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fechaSugerida_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If
        If fec_fechaCierre_ff.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_ot_fechaCierre_ff] >= convert(smalldatetime, '" & Format(fec_fechaCierre_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaCierre_ff_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_ot_fechaCierre_ff] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fechaCierre_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If
        If fec_fechaLimite_fh.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_ot_fechaLimite_fh] >= convert(smalldatetime, '" & Format(fec_fechaLimite_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If fec_fechaLimite_fh_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [doc_documento_ot_fechaLimite_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fechaLimite_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If
        ' Lookups on the prefixed columns use the same -1 rule as the earlier ones.
        If (bus_subtipoDocumento.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [doc_documento_ot_id_subtipoDocumento] =" & bus_subtipoDocumento.ValorSeleccionado
        End If
        If (bus_tercero_cliente.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [doc_documento_ot_id_tercero_cliente] =" & bus_tercero_cliente.ValorSeleccionado
        End If
        If (bus_tercero_proveedor.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [doc_documento_ot_id_tercero_proveedor] =" & bus_tercero_proveedor.ValorSeleccionado
        End If
        If (bus_prioridadDocumento.ValorSeleccionado <> -1) Then
            str_filtro = str_filtro & " and [doc_documento_ot_id_prioridadDocumento] =" & bus_prioridadDocumento.ValorSeleccionado
        End If
        ' The string has no leading WHERE keyword, so the caller has to place it after one or join
        ' it to another condition.
        Return str_filtro
    End Function

    ''' <summary>
    ''' Nothing becomes an empty string instead of raising an error. Otherwise each single quote is
    ''' doubled, so d'or becomes d''or, and the quote the caller adds after the value is the one
    ''' that closes the SQL literal.
    ''' </summary>
    Private Function f_str_textoSQL(ByVal str_texto As String) As String
        If str_texto Is Nothing Then
            Return ""
        End If
        Return str_texto.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Reads a number typed in the user's culture and writes it with a period as decimal
    ''' separator and no grouping, as the database expects.
    ''' </summary>
    Private Function f_str_numeroSQL(ByVal str_numero As String) As String
        ' CDbl parses with the current culture, the same culture IsNumeric used, so every caller
        ' checks IsNumeric first to keep CDbl from throwing. The "R" round-trip format gives a
        ' string that parses back to the same Double. For example, 12,5 typed under a
        ' comma-decimal culture becomes 12.5.
        Return CDbl(str_numero).ToString("R", System.Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

#Region "ayudas"
    ''' <summary>Función que establece los campos de ayuda en los controles del formulario de búsqueda
    '''</summary>
    Private Sub establecerToolTipAyuda()

        ' For plain text boxes, clicking or focusing calls s_mostrarBocadillo with the help text
        ' placed inside a single-quoted JavaScript string. Leaving the box or pressing a key hides
        ' the tbl_bocadillo element, so the bubble disappears once the user starts typing.
        txt_documento_ot.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_documento_ot & "')"
        txt_documento_ot.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_documento_ot & "')"
        txt_documento_ot.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_ot.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' Composite controls take the text through TextoBocadillo and handle their own show and
        ' hide events, so no attributes are set on them here.
        txt_motivoServicio.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_motivoservicio
        ' Radio lists get the same show handlers but no blur or keypress hide.
        rbl_enTaller.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_entaller & "')"
        rbl_enTaller.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_entaller & "')"
        ' While the pointer is over the list, the document-wide mousedown handler is cleared so
        ' that clicking an option does not close the bubble. On mouseout, ocultar_bocadillo is
        ' restored, so a click anywhere else hides it.
        rbl_enTaller.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_enTaller.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_diagnosticoInicial.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_diagnosticoinicial
        txt_contacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_contacto & "')"
        txt_contacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_contacto & "')"
        txt_contacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_cargo & "')"
        txt_cargo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_cargo & "')"
        txt_cargo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_telefono & "')"
        txt_telefono.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_telefono & "')"
        txt_telefono.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_fax.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_fax & "')"
        txt_fax.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_fax & "')"
        txt_fax.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_fax.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_email & "')"
        txt_email.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_email & "')"
        txt_email.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccionUbicacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_direccionubicacion & "')"
        txt_direccionUbicacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_direccionubicacion & "')"
        txt_direccionUbicacion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccionUbicacion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The handlers go on the lower-bound box only; its _bus partner gets none in this method.
        txt_duracionEstimada.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_duracionestimada & "')"
        txt_duracionEstimada.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_duracionestimada & "')"
        txt_duracionEstimada.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_duracionEstimada.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        fec_fechaGarantia_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_fechagarantia_ff
        fec_fechaCompromiso_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_fechacompromiso_fh
        txt_trabajos.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_trabajos
        txt_recomendaciones.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_recomendaciones
        txt_compromisos.TextoBocadillo = Resources.res_campoAyuda.doc_documento_ot_compromisos
        txt_reclamacionFabrica.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_reclamacionfabrica & "')"
        txt_reclamacionFabrica.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_reclamacionfabrica & "')"
        txt_reclamacionFabrica.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_reclamacionFabrica.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The three percentage lower-bound boxes get the same four handlers as the other plain
        ' text boxes.
        txt_porcentajeCliente.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajecliente & "')"
        txt_porcentajeCliente.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajecliente & "')"
        txt_porcentajeCliente.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_porcentajeCliente.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_porcentajeDistribuidor.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajedistribuidor & "')"
        txt_porcentajeDistribuidor.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajedistribuidor & "')"
        txt_porcentajeDistribuidor.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_porcentajeDistribuidor.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_porcentajeFabricante.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajefabricante & "')"
        txt_porcentajeFabricante.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_porcentajefabricante & "')"
        txt_porcentajeFabricante.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_porcentajeFabricante.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' Same mouseover and mouseout pairing as enTaller, so clicking inside this list leaves the
        ' bubble open.
        rbl_segunTempario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_seguntempario & "')"
        rbl_segunTempario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_seguntempario & "')"
        rbl_segunTempario.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_segunTempario.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_distribuyeCentros.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_distribuyecentros & "')"
        rbl_distribuyeCentros.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_ot_distribuyecentros & "')"
        rbl_distribuyeCentros.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_distribuyeCentros.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        ' The lookup controls expose the property in lower case as textoBocadillo and receive only
        ' the text; showing and hiding is left to them.
        bus_tipoServicio.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_tiposervicio
        bus_equipo.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_equipo
        bus_usuario_coordinador.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_usuario_coordinador
        bus_motivoCancelacion.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_motivocancelacion
        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_sucursal
        bus_sistema.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_sistema
        bus_departamentoSolicitud.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_departamentosolicitud
        bus_contrato.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_contrato
        ' The fields that match the prefixed document columns in the filter take their help from
        ' resource keys starting doc_documento_ rather than doc_documento_ot_.
        txt_documento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        txt_documento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_codigo & "')"
        txt_documento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_numero.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        txt_documento_numero.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_documento_numero & "')"
        txt_documento_numero.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_numero.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        txt_prefijo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_documento_prefijo & "')"
        txt_prefijo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The date controls for these fields take their help text through TextoBocadillo, like the
        ' other date controls above.
        fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh
        fec_fechaSugerida_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh
        fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff
        fec_fechaLimite_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechalimite_fh
        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento
        bus_tercero_cliente.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_cliente
        bus_tercero_proveedor.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_proveedor
        bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento
        bus_zona.textoBocadillo = Resources.res_campoAyuda.doc_documento_ot_id_zona
        ' Unlike the lines above, this help text is looked up at run time by resource file name
        ' and key through samm_web.web.f_str_textoDesdeArchivoRecurso, instead of through a
        ' generated Resources property.
        tax_taxonomia.textoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "taxonomia")
    End Sub
#End Region

End Class
