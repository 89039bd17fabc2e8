' A popup control that searches doc_documento_ot records, shows them in a grid and raises
' OnAceptar with the id the user picks. s_establecerParametro must run first: it stores the
' parameter in ViewState under "a_parametros_pop" so that later postbacks can read it. A parameter
' of 0, or a document with no equipment, shows the filter fields; btiAceptar_Click then builds a
' filter from them. A document that has an equipment hides the filters and lists at once the other
' documents for that equipment. Both paths go through s_llenarGrilla.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_controles.controles_consult_avanzada
Imports samm_controles.anchoGrilla
Imports samm_web
Imports samm_controles.formatoColumnaGrilla
Imports samm_controles.formatoBusquedaAvanzada
Imports samm_controles
Imports samm_controles.Grilla
Imports semast = samm_logica.sam_mast

Partial Class controles_ort_pop_busquedaOT
    Inherits obtetor.Componente

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property


    ''' <summary>
    ''' CInt throws on a non-numeric parameter. "a_bol_camposVisibles" is set to True only in the
    ''' filter-field paths. In the equipment path it stays unset, and CBool(Nothing) reads as False
    ''' in s_llenarGrilla.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ViewState.Item("a_parametros_pop") = p_str
        If CInt(ViewState.Item("a_parametros_pop")) = 0 Then
            ViewState.Item("a_bol_camposVisibles") = True
            s_inicializarControles()
            s_cssBusqueda()
        Else
            ' The document is loaded for the current user. An a_int_id_equipo of 0 means no
            ' equipment is linked, so the code falls back to the free search form.
            Dim l_documentoOt As New capadatos.samm_datos.doc_documento_ot(CInt(p_str), web.f_int_usuarioActual)
            If l_documentoOt.a_int_id_equipo = 0 Then
                ViewState.Item("a_bol_camposVisibles") = True
                s_inicializarControles()
                s_cssBusqueda()
            Else
                ' The message set here is extended by s_filtroEquipos with the equipment name, so
                ' that call must come after this assignment.
                pnl_filtros.Visible = False
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "mismoEquipoOt")
                s_filtroEquipos()
            End If
        End If
    End Sub

    Private Sub s_inicializarControles()
        lbl_id_sucursal.Text = Resources.res_metadata.doc_documento_ot_id_sucursal
        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh
        lbl_id_tipoServicio.Text = Resources.res_metadata.gen_tiposervicio_tiposervicio
        lbl_id_zona.Text = Resources.res_metadata.gen_zona_zona
        lbl_id_tercero_cliente.Text = Resources.res_metadata.doc_documento_id_tercero_cliente
        lbl_documentoOT.Text = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "doc_documento_documento_numero")

        bus_sucursal.s_enlazar()
        bus_tercero_cliente.s_enlazar()
        bus_tipoServicio.s_enlazar()
        bus_zona.s_enlazar()
    End Sub

    Private Sub s_cssBusqueda()
        bus_tipoServicio.CssClass = "_bus"
        bus_sucursal.CssClass = "_bus"
        bus_zona.CssClass = "_bus"
        fec_fecha_fh.CssClass = "txt_fecha_bus"
        fec_fecha_fh.CssClassHora = "txt_hora_bus"
        bus_tercero_cliente.CssClass = "_bus"
        txt_documentoOT.CssClass = "txt_formulario_bus"
        txt_prefijoOT.CssClass = "txt_formulario_bus"
    End Sub

    ''' <summary>
    ''' The second argument is passed empty and the third is the column list shown in the grid. The
    ''' company comes from f_str_empresaActual.
    ''' </summary>
    Private Sub s_llenarGrilla(ByVal p_str_filtro As String)
        Dim l_dtt As DataTable = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes(p_str_filtro, "", "id,doc_documento_ot_prefijo, doc_documento_ot_documento_numero,ter_sucursal_sucursal,gen_zona_zona,doc_documento_ot_ter_tercero_cliente_tercero, [doc_documento_ot_fecha_fh],gen_tipoServicio_tipoServicio,doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento,ort_departamentoSolicitud_departamentoSolicitud", samm_web.web.f_str_empresaActual("doc_documento.ot"))
        If l_dtt.Rows.Count > 0 Then
            grilla.a_bln_mostrarSeleccionador = True
            grilla.a_bol_mostrarConfirm = True
            grilla.s_enlazar(l_dtt, False)
            ' The message is cleared only in filter mode, so the equipment label built in
            ' s_filtroEquipos stays visible above its results.
            If CBool(ViewState.Item("a_bol_camposVisibles")) Then lbl_mensaje.Text = ""
        Else
            ' An empty result picks its message by mode: "grillaVacia" after a manual search,
            ' "reporteSinOt" in equipment mode. The grid div is then hidden, and each caller
            ' resets its style before the next fill.
            lbl_mensaje.Text = CStr(IIf(CBool(ViewState.Item("a_bol_camposVisibles")), web.f_str_textoDesdeArchivoRecurso("res_mensajes", "grillaVacia"), web.f_str_textoDesdeArchivoRecurso("res_mensajes", "reporteSinOt")))
            div_grilla.Attributes("style") = "display:none"
        End If
    End Sub
#Region "Eventos"

    Protected Sub grilla_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles grilla.Seleccionar
        s_aceptar(grilla.a_int_valorSeleccionado)
    End Sub

    ''' <summary>
    ''' The argument has the form "ID|" plus the id, so a selected id 57 is sent as "ID|57" under
    ''' command name "documentoOT".
    ''' </summary>
    Private Sub s_aceptar(ByVal p_int_idValorSeleccionado As Integer)
        MyBase.OnAceptar(New CommandEventArgs("documentoOT", "ID|" & p_int_idValorSeleccionado))
    End Sub

    ''' <summary>
    ''' Every clause starts with a four-character prefix, either "and " or " and", so Substring(4)
    ''' strips the first one. With only sucursal 3 chosen, "and [id_sucursal]=3 and doc_..." becomes
    ''' "[id_sucursal]=3 and doc_...". With nothing chosen, the leading " and" of the state clause
    ''' is removed.
    ''' </summary>
    Private Function f_str_capturaFiltro() As String
        Dim l_str_filtro As String = ""
        If txt_documentoOT.Text <> "" Then
            ' Single quotes in the typed text are doubled before being placed inside the quoted
            ' literal.
            l_str_filtro &= "and [doc_documento_ot_documento_numero]= '" & txt_documentoOT.Text.Replace("'", "''") & "'"
        End If

        If txt_prefijoOT.Text <> "" Then
            l_str_filtro &= "and [doc_documento_ot_prefijo]= '" & txt_prefijoOT.Text.Replace("'", "''") & "'"
        End If
        If bus_sucursal.ValorSeleccionado > 0 Then
            l_str_filtro &= "and [id_sucursal]=" & bus_sucursal.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado > 0 Then
            l_str_filtro &= "and [id_zona]=" & bus_zona.ValorSeleccionado
        End If
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            l_str_filtro &= "and [doc_documento_ot_id_tercero_cliente]=" & bus_tercero_cliente.ValorSeleccionado
        End If
        If bus_tipoServicio.ValorSeleccionado > 0 Then
            l_str_filtro &= "and [id_tipoServicio]=" & bus_tipoServicio.ValorSeleccionado
        End If
        If fec_fecha_fh.Texto <> "" Then
            ' Format "dd/MM/yyyy" matches SQL Server conversion style 103, so the date is parsed
            ' day-first. The start date is inclusive from midnight.
            l_str_filtro &= " and [doc_documento_ot_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If fec_fecha_fh_bus.Texto <> "" Then
            ' Adding one day and using < includes the whole end day. For an end date of
            ' 05/03/2024, rows before 06/03/2024 00:00 match.
            l_str_filtro &= " and [doc_documento_ot_fecha_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If

        ' This clause is always appended, so documents whose state code is CAN, CER or NUE never
        ' appear.
        l_str_filtro &= " and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'NUE' "
        l_str_filtro = l_str_filtro.Substring(4)
        Return l_str_filtro
    End Function

    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        Dim l_str_filtro As String = ""
        div_grilla.Attributes("style") = ""
        l_str_filtro = f_str_capturaFiltro()
        ' When a document id was given, that document is excluded from its own results, e.g. "...
        ' and id<>12".
        If CInt(ViewState.Item("a_parametros_pop")) > 0 Then
            If l_str_filtro <> "" Then
                l_str_filtro &= " and id<>" & CInt(ViewState.Item("a_parametros_pop"))
            Else
                l_str_filtro = "id<>" & CInt(ViewState.Item("a_parametros_pop"))
            End If
        End If

        s_llenarGrilla(l_str_filtro)
    End Sub

    ''' <summary>
    ''' The filter keeps documents on the same equipment as the parameter document, excluding that
    ''' document itself. It applies the same state exclusions as the manual search.
    ''' </summary>
    Private Sub s_filtroEquipos()
        Dim l_documentoOt As New capadatos.samm_datos.doc_documento_ot(CInt(ViewState.Item("a_parametros_pop")), web.f_int_usuarioActual)
        Dim l_equipo As New capadatos.samm_datos.equ_equipo(l_documentoOt.a_int_id_equipo, web.f_int_usuarioActual)
        Dim l_str_filtro As String = ""
        l_str_filtro &= "[id_equipo]=" & l_documentoOt.a_int_id_equipo
        l_str_filtro &= " and [id]<>" & l_documentoOt.a_int_id
        l_str_filtro &= " and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'NUE' "
        div_grilla.Attributes("style") = ""
        ' The equipment name is appended in parentheses after the "mismoEquipoOt" message.
        lbl_mensaje.Text &= "  (" & l_equipo.a_str_equipo & ")"
        s_llenarGrilla(l_str_filtro)
    End Sub
#End Region

End Class
