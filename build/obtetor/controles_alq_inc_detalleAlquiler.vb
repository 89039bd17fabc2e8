Imports System.Web.UI.WebControls
Imports samm_logica

''' <summary>
''' Pestaña "Líneas" del alquiler (controles/doc/inc_detalleAlquiler.ascx), pieza que el repositorio no trae: las líneas del
''' alquiler con las ventanas de 026 que piden una línea (movimientos, reservas, servicios, crear orden, tarifa, detalle, renovar,
''' sucursal), devolver y suspender; los cargos adicionales (editar); la liquidación, su cobro y generar el cobro.
''' </summary>
Public Class controles_alq_inc_detalleAlquiler
    Inherits samm_web.Componente

    ''' <summary>
    ''' Every window action reuses this one popup instance; s_abrir changes its control, parameter
    ''' and title. It is loaded with LoadControl in OnInit because a user control file needs
    ''' LoadControl to bring in its markup.
    ''' </summary>
    Private m_pop As samm_controles.controles_general_popup
    ''' <summary>
    ''' Rebuilt from scratch by s_cargar on every load and after every command. The other table,
    ''' m_tbl_adicionales, works the same way.
    ''' </summary>
    Private m_tbl_lineas As New Table With {.ID = "tbl_lineas", .CssClass = "grilla"}
    Private m_tbl_adicionales As New Table With {.ID = "tbl_adicionales", .CssClass = "grilla"}
    ''' <summary>
    ''' Return date used by the "devolver" command. s_cargar fills it with today as yyyy-MM-dd when
    ''' it is empty. A value that does not parse also falls back to today when returning a line.
    ''' </summary>
    Private m_txt_fecha As New TextBox With {.ID = "txt_fechaDevolucion", .CssClass = "txt_formulario"}
    Private m_lbl_mensaje As New Label With {.ID = "lbl_mensaje", .CssClass = "lbl_mensaje"}
    ''' <summary>
    ''' Shows the liquidation total after liquidar, cobro or cobroSerializado.
    ''' </summary>
    Private m_lbl_total As New Label With {.ID = "lbl_total"}

    ''' <summary>
    ''' All fixed child controls are added here, before view state and postback events are handled.
    ''' This lets the typed return date and the footer links survive the postback.
    ''' </summary>
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        m_pop = CType(LoadControl("~/controles/general/popup.ascx"), samm_controles.controles_general_popup)
        m_pop.ID = "pop_alquiler"
        ' The popup's aceptar event reloads the lines once a window has saved.
        AddHandler m_pop.aceptar, AddressOf s_popupAceptar
        Controls.Add(m_pop)
        Controls.Add(New Label With {.Text = f_str_textoAlquiler("fechaDevolucion") & " "})
        Controls.Add(m_txt_fecha)
        Controls.Add(m_tbl_lineas)
        Controls.Add(m_tbl_adicionales)
        ' Each command name is also the resource key for its link text. It is also the value that
        ' s_comando switches on.
        For Each l_str As String In {"liquidar", "cobro", "cobroSerializado", "generarCobro"}
            Dim l_btn As New LinkButton With {.ID = "lnk_" & l_str, .CommandName = l_str, .Text = f_str_textoAlquiler(l_str), .CausesValidation = False}
            AddHandler l_btn.Command, AddressOf s_comando
            Controls.Add(l_btn)
            Controls.Add(New LiteralControl(" "))
        Next
        Controls.Add(m_lbl_total)
        Controls.Add(m_lbl_mensaje)
    End Sub

    ''' <summary>
    ''' Labels come from the res_etiquetas_alq resource. Keys are command names, or window paths
    ''' after their slash.
    ''' </summary>
    Private Shared Function f_str_textoAlquiler(ByVal p_str_clave As String) As String
        Return samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_alq", p_str_clave)
    End Function

    ''' <summary>
    ''' On an explicit bind, the base stores the record id and then the tables are drawn.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)
        s_cargar()
    End Sub

    ''' <summary>
    ''' Rebuilding on every load with a record recreates the per-row LinkButtons with the same IDs.
    ''' Their Command events on postback depend on this. Without it, a click on a row link would
    ''' find no control.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If a_int_idRegistro > 0 Then s_cargar()
    End Sub

    ''' <summary>Las líneas y los cargos adicionales, con un enlace por acción (el comando lleva el control y su parámetro).</summary>
    Private Sub s_cargar()
        ' Clearing both tables drops the previous link buttons. Reloading in the same request
        ' therefore does not duplicate rows.
        m_tbl_lineas.Rows.Clear()
        m_tbl_adicionales.Rows.Clear()
        If m_txt_fecha.Text = "" Then m_txt_fecha.Text = Today.ToString("yyyy-MM-dd")
        Dim l_int_alq As Integer = a_int_idRegistro
        ' Gets the lowest active subtype id of the work-order document type, or 0 when there is
        ' none. It is appended after "%" to the create-order window parameter.
        Dim l_int_subOT As Integer = CInt(If(capadatos.Idae.f_dtt_consultar("select coalesce(min(id), 0) from doc_subtipoDocumento where active = 1 and id_tipoDocumento = @p0", CInt(enu_tipoDocumento.orden_trabajo)).Rows(0)(0), 0))
        ' Header row: a literal "id" cell, then localized labels. Passing Nothing for the actions
        ' leaves the last cell empty.
        s_fila(m_tbl_lineas, "id", Array.ConvertAll({"elemento", "codigo", "fechaDespacho", "fechaDevolucion"}, AddressOf f_str_textoAlquiler), Nothing)
        ' The equipment join applies only when id_equipo > 0, so elemento falls back to the
        ' catalog name. id_modelo is the equipment's catalog, or else the line's own catalog.
        For Each l_drw As DataRow In capadatos.Idae.f_dtt_consultar("select d.id, d.id_equipo, d.id_catalogo, d.id_sucursal, d.detalleAlquiler_codigo, d.fechaDespacho_ff, d.fechaDevolucion_ff, coalesce(e.equipo, c.catalogo) as elemento, " &
                                                                  "coalesce(e.[id_catalogo.equipo], d.id_catalogo) as id_modelo from equ_detalleAlquiler d left join equ_equipo e on e.id = d.id_equipo and d.id_equipo > 0 " &
                                                                  "left join cat_catalogo c on c.id = d.id_catalogo where d.active = 1 and d.[id_documento.alquiler] = @p0 order by d.id", l_int_alq).Rows
            Dim l_int_id As Integer = CInt(l_drw("id"))
            Dim l_int_equ As Integer = CInt(l_drw("id_equipo"))
            Dim l_lst As New List(Of String())
            ' Lines with a piece of equipment get the equipment windows; the other lines get the
            ' catalog ones. With equipment 15, rental 7, branch 3 and subtype 2, movements get
            ' "15|7" and create order gets "15-3|7#1%2".
            If l_int_equ > 0 Then
                l_lst.Add({"alq/pop_movimientoEquipo", l_int_equ & "|" & l_int_alq})
                l_lst.Add({"alq/pop_reservasequipo", l_int_equ & "|" & l_int_alq})
                l_lst.Add({"alq/pop_servicios", l_int_equ & "|" & l_int_alq})
                l_lst.Add({"alq/pop_crearCamposOt", l_int_equ & "-" & CInt(l_drw("id_sucursal")) & "|" & l_int_alq & "#1%" & l_int_subOT})
                l_lst.Add({"alq/pop_renovardetalle", CStr(l_int_id)})
            Else
                l_lst.Add({"alq/pop_movimiento", CInt(l_drw("id_catalogo")) & "|" & l_int_alq})
                l_lst.Add({"alq/pop_detallenoserializado", CStr(l_int_id)})
            End If
            ' The tariff takes "line|model", for example "42|9". The branch window takes the
            ' reverse order, "7|42".
            l_lst.Add({"alq/pop_tarifa", l_int_id & "|" & CInt(l_drw("id_modelo"))})
            l_lst.Add({"alq/pop_sucursal", l_int_alq & "|" & l_int_id})
            ' Commands without a slash are handled directly by s_comando instead of opening a
            ' window. s_fila uses their whole name for the link ID and text.
            l_lst.Add({"devolver", CStr(l_int_id)})
            l_lst.Add({"suspender", CStr(l_int_id)})
            ' A null line code shows as an empty string. Dates go through f_str_fecha.
            s_fila(m_tbl_lineas, CStr(l_int_id), {CStr(l_drw("elemento")), If(l_drw("detalleAlquiler_codigo"), "").ToString, f_str_fecha(l_drw("fechaDespacho_ff")), f_str_fecha(l_drw("fechaDevolucion_ff"))}, l_lst)
        Next
        s_fila(m_tbl_adicionales, "id", Array.ConvertAll({"adicional", "cantidad", "valor"}, AddressOf f_str_textoAlquiler), Nothing)
        ' Additional charges are the rental's active items that have no active alq_tarifa row.
        ' Items with a tariff are left out of this list.
        For Each l_drw As DataRow In capadatos.Idae.f_dtt_consultar("select i.id, i.itemDocumento, i.cantidadPlaneado, i.valorUnitarioPlaneado from doc_itemDocumento i where i.active = 1 and i.id_documento = @p0 " &
                                                                  "and not exists (select 1 from alq_tarifa t where t.id_itemdocumento = i.id and t.active = 1) order by i.id", l_int_alq).Rows
            s_fila(m_tbl_adicionales, CStr(l_drw("id")), {If(l_drw("itemDocumento"), "").ToString, CStr(l_drw("cantidadPlaneado")), CStr(l_drw("valorUnitarioPlaneado"))}, New List(Of String()) From {New String() {"alq/pop_adicional", CStr(l_drw("id"))}})
        Next
    End Sub

    ''' <summary>
    ''' DBNull becomes an empty string. Any other value is shown as yyyy-MM-dd.
    ''' </summary>
    Private Shared Function f_str_fecha(ByVal p_obj As Object) As String
        Return If(IsDBNull(p_obj), "", CDate(p_obj).ToString("yyyy-MM-dd"))
    End Function

    Private Sub s_fila(ByVal p_tbl As Table, ByVal p_str_id As String, ByVal p_strV As String(), ByVal p_lst_acciones As List(Of String()))
        Dim l_row As New TableRow
        ' TableCell.Text is rendered as raw HTML, so every id and value is encoded.
        l_row.Cells.Add(New TableCell With {.Text = HttpUtility.HtmlEncode(p_str_id)})
        For Each l_str As String In p_strV
            l_row.Cells.Add(New TableCell With {.Text = HttpUtility.HtmlEncode(l_str)})
        Next
        ' A single trailing cell holds all the action links. It stays empty for header rows.
        Dim l_cel As New TableCell
        If p_lst_acciones IsNot Nothing Then
            For Each l_strV As String() In p_lst_acciones
                ' Takes the text after the first slash. When there is no slash, IndexOf gives -1 +
                ' 1 = 0, so the whole string is kept. "alq/pop_tarifa" gives "pop_tarifa";
                ' "devolver" stays "devolver".
                Dim l_str_nombre As String = l_strV(0).Substring(l_strV(0).IndexOf("/"c) + 1)
                ' The ID joins table, row id and name, for example "lnk_tbl_lineas_42_pop_tarifa".
                ' This keeps links unique across both tables and equal between requests.
                ' CommandName keeps the full path for s_abrir.
                Dim l_lnk As New LinkButton With {.ID = "lnk_" & p_tbl.ID & "_" & p_str_id & "_" & l_str_nombre, .CommandName = l_strV(0), .CommandArgument = l_strV(1), .Text = f_str_textoAlquiler(l_str_nombre), .CausesValidation = False}
                AddHandler l_lnk.Command, AddressOf s_comando
                l_cel.Controls.Add(l_lnk)
                l_cel.Controls.Add(New LiteralControl(" "))
            Next
        End If
        l_row.Cells.Add(l_cel)
        p_tbl.Rows.Add(l_row)
    End Sub

    ''' <summary>Un enlace de ventana la abre con su parámetro; devolver, suspender, liquidar, cobrar y generar el cobro se hacen aquí.</summary>
    Private Sub s_comando(ByVal sender As Object, ByVal e As CommandEventArgs)
        ' Cleared first so commands that only open a window end with an empty message.
        m_lbl_mensaje.Text = ""
        Dim l_str_arg As String = CStr(e.CommandArgument)
        Dim l_str_res As String = ""
        Select Case e.CommandName
            Case "devolver"
                Dim l_dat As Date
                If Not Date.TryParse(m_txt_fecha.Text, l_dat) Then l_dat = Today
                l_str_res = doc_Alquiler.f_str_devolverLinea(CInt(l_str_arg), l_dat, samm_web.web.f_int_usuarioActual)
            Case "suspender"
                l_str_res = doc_Alquiler.f_str_suspenderLinea(CInt(l_str_arg), samm_web.web.f_int_usuarioActual)
            Case "generarCobro"
                l_str_res = doc_Alquiler.f_str_cobrar(a_int_idRegistro, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True))
                ' An empty result from generating the charge means success, so the success text is
                ' shown instead.
                If l_str_res = "" Then l_str_res = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "cobroGenerado")
            ' All three commands compute the same liquidation; they differ only in which window
            ' receives its XML. The total is shown with two decimals and the current culture's
            ' separators.
            Case "liquidar", "cobro", "cobroSerializado"
                Dim l_dbl_total As Double, l_str_error As String = ""
                Dim l_str_xml As String = doc_Alquiler.f_str_liquidar(a_int_idRegistro, l_dbl_total, l_str_error)
                m_lbl_total.Text = f_str_textoAlquiler("total") & ": " & l_dbl_total.ToString("N2")
                l_str_res = l_str_error
                s_abrir(If(e.CommandName = "liquidar", "alq/pop_detalleLiquidacion", If(e.CommandName = "cobro", "alq/pop_detallecobro", "pop_detallecobroserializado")), l_str_xml)
            Case Else
                ' Any other command name is a window path, opened with the row's argument.
                s_abrir(e.CommandName, l_str_arg)
        End Select
        m_lbl_mensaje.Text = l_str_res
        ' Reloads so the tables show the effect of the command just run.
        s_cargar()
    End Sub

    Private Sub s_abrir(ByVal p_str_control As String, ByVal p_str_parametro As String)
        ' The title uses the name after the slash. The control becomes path plus ".ascx", for
        ' example "alq/pop_tarifa.ascx".
        m_pop.a_str_titulo = f_str_textoAlquiler(p_str_control.Substring(p_str_control.IndexOf("/"c) + 1))
        m_pop.a_str_control = p_str_control & ".ascx"
        m_pop.a_str_parametro = p_str_parametro
        m_pop.a_bol_visible = True
    End Sub

    ''' <summary>La ventana guardó: se cierra y las líneas se vuelven a leer.</summary>
    Private Sub s_popupAceptar(ByVal sender As Object, ByVal e As CommandEventArgs)
        ' Any command name other than "aceptar" hides the popup. The lines are reloaded in both
        ' cases.
        If e.CommandName <> "aceptar" Then m_pop.a_bol_visible = False
        s_cargar()
    End Sub
End Class
