' Manages the technicians linked to one technical report. s_enlazar loads the report's technicians
' from its ort_programacion rows into gri_tecnicos. It then calls s_estadoInicial to reset the
' pickers and s_cambiarEstadoControlesTecnicos to apply the report's permission. New technicians
' come from one of two sources, chosen by rblFiltroTecnicos: a search control, or a checkbox list
' of technicians already programmed on the report's OTs. f_str_tecnicosAsignados reads whichever
' source is showing, and the add and remove buttons pass the ids to Reporte and rebind the grid
' when the reply is empty. The report id lives in ViewState across postbacks, while the report
' object is rebuilt lazily on each request, and every filter built here gives provider roles an
' extra restriction to contacts of the authenticated tercero.
Imports System
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports System.Data
Imports samm_web.web
Imports samm_logica
Imports samm_controles
Imports excepciones
Imports System.Web.UI.HtmlControls

Partial Class controles_ort_inc_tecnicos
    Inherits Componente

    ''' <summary>
    ''' Report object for the add and remove handlers. Fields do not survive between requests, so
    ''' each handler creates it from a_int_idReporte if it is still Nothing, while s_enlazar builds
    ''' it with -1 as the user argument.
    ''' </summary>
    Dim m_obj_reporte As ort_reporteTecnico

    '/**
    '     * Obtiene o establece el identificador del reporte.
    '     * @return int . Retorna el identificador del reporte.
    '     * @throws No Tiene.
    '     * @since 1.0
    '     */
    Public Property a_int_idReporte() As Integer
        Get
            ' Kept in ViewState so the id survives postbacks; before any value is set the entry is
            ' Nothing, and CInt turns that into 0.
            Return CInt(ViewState("a_int_idReporte"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idReporte") = value
        End Set
    End Property
    Protected Sub bti_agregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_agregar.Click
        Dim m_int_respuesta As String
        If (m_obj_reporte Is Nothing) Then
            m_obj_reporte = New ort_reporteTecnico(Me.a_int_idReporte, f_int_usuarioActual)
        End If
        ' f_str_tecnicosAsignados supplies either a comma-separated id list or a single search
        ' value, depending on the filter mode; an empty reply means the technicians were added.
        m_int_respuesta = Reporte.f_str_agregarTecnico(f_str_tecnicosAsignados(), m_obj_reporte, f_int_usuarioActual(), f_str_empresaActual("ort_programacion"), f_str_licencia())
        ' On success the grid is rebound, and because s_enlazar runs s_estadoInicial this also
        ' clears the pickers for the next addition.
        If m_int_respuesta = "" Then
            Me.s_enlazar(a_int_idRegistro)
        Else
            ' A numeric reply is turned into a message by f_str_MensajeCruceProgramacion; for
            ' example a reply of "15" is passed on as the integer 15. Any other non-empty text is
            ' shown as returned.
            If IsNumeric(m_int_respuesta) Then
                m_int_respuesta = f_str_MensajeCruceProgramacion(CInt(m_int_respuesta))
            End If

            Me.lbl_mensaje.Text = m_int_respuesta
        End If
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        Dim m_str_respuesta As String

        If (m_obj_reporte Is Nothing) Then
            m_obj_reporte = New ort_reporteTecnico(Me.a_int_idReporte, f_int_usuarioActual)
        End If
        ' Removal needs a picked grid row. s_estadoInicial sets the selected value to 0, so after
        ' a rebind a click does nothing, with no message, until a row is chosen again.
        If (Me.gri_tecnicos.a_int_valorSeleccionado > 0) Then
            m_str_respuesta = Reporte.f_str_quitarTecnico(Me.gri_tecnicos.a_int_valorSeleccionado, m_obj_reporte, f_int_usuarioActual(), f_str_empresaActual("ort_programacion"), f_str_licencia())
            If (m_str_respuesta = "") Then
                Me.s_enlazar(a_int_idRegistro)
            Else
                lbl_mensaje.Text = m_str_respuesta
            End If
        End If

    End Sub


    Protected Sub rblFiltroTecnicos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rblFiltroTecnicos.SelectedIndexChanged
        Dim m_int_tercero As Integer = Perfil.f_int_terceroAutenticado(CStr(f_int_usuarioActual()), f_str_empresaActual())

        ' Comma-separated OT ids of the report, used below inside the IN lists of the filters.
        Dim m_str_OTprogramadas As String = f_str_OTsPorReporte(a_int_idReporte)
        Dim m_dtt_OTProgramadas As DataTable
        m_dtt_OTProgramadas = Nothing

        ' Value 1 shows checkboxes for technicians (estecnico positions) that hold an active
        ' programming of type 3 on any of the report's OTs and are not yet active on this report.
        ' Any other value switches to the search control, filtered to enabled users not already
        ' active on the report.
        If Me.rblFiltroTecnicos.SelectedValue = 1 Then

            If Perfil.f_bool_esProveedor(CInt(f_str_rolActual), f_str_empresaActual) Then
                ' Same query as the non-provider branch, plus a restriction to users that are
                ' contacts of the authenticated tercero.
                m_dtt_OTProgramadas = seg_usuario.f_dttseg_usuarios("id_cargo in (select id from seg_cargo where estecnico=1) and id_usuario in (select id_usuario from view_ter_contacto where id_tercero=" & m_int_tercero & " ) and id in (select id_usuario from ort_programacion where (active=1 and id_tipoprogramacion=" & 3 & " and [id_documento.ot] in(" & m_str_OTprogramadas & ")) and id_usuario not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & Me.a_int_idRegistro & "))", "", "id,nombre", f_str_empresaActual("seg_usuario"))
            Else
                m_dtt_OTProgramadas = seg_usuario.f_dttseg_usuarios("id_cargo in (select id from seg_cargo where estecnico=1) and id in (select id_usuario from ort_programacion where (active=1 and id_tipoprogramacion=" & 3 & "  and [id_documento.ot] in(" & m_str_OTprogramadas & ")) and id_usuario not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & Me.a_int_idRegistro & "))", "", "id,nombre", f_str_empresaActual("seg_usuario"))
            End If

            Me.cbl_tecnicos.DataSource = m_dtt_OTProgramadas

            Me.cbl_tecnicos.DataTextField = "nombre"
            Me.cbl_tecnicos.DataValueField = "id"
            Me.cbl_tecnicos.DataBind()
            busTecnicos.Visible = False
            cbl_tecnicos.Visible = True
        Else
            If Perfil.f_bool_esProveedor(CInt(f_str_rolActual), f_str_empresaActual) Then
                ' The provider variant adds the tercero contact restriction to the same exclusion
                ' of users already active on this report.
                busTecnicos.a_str_filtroTemporal = "habilitado=1 and id not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & Me.a_int_idRegistro & ") and id_usuario in (select id_usuario from view_ter_contacto where id_tercero=" & m_int_tercero & " )"
            Else
                busTecnicos.a_str_filtroTemporal = "habilitado=1 and id not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & Me.a_int_idRegistro & ")"
            End If

            busTecnicos.Visible = True
            cbl_tecnicos.Visible = False
        End If

        ' Rebinds the search control in both modes, so its results follow the filter just set.
        Me.busTecnicos.s_enlazar()
    End Sub


    Private Function f_str_tecnicosReporte(ByVal p_int_idReporte As Integer) As String
        Dim m_str_tecnicos As String = ""
        ' The filter text appends a group by on id_usuario, giving one row per user programmed on
        ' the report. The ids are joined with commas: users 4 and 9 give "4,9", and no rows give
        ' "".
        Dim m_dtt_programaciones As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_int_idReporte & ") group by (id_usuario", "id_usuario", "id_usuario", f_str_empresaActual)

        If m_dtt_programaciones.Rows.Count > 0 Then

            For Each m_row As DataRow In m_dtt_programaciones.Rows
                If m_str_tecnicos <> "" Then
                    m_str_tecnicos &= ","
                End If
                m_str_tecnicos &= m_row.Item("id_usuario")
            Next

        End If
        f_str_tecnicosReporte = m_str_tecnicos
    End Function


    Protected Sub busTecnicos_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busTecnicos.seleccionar
        Dim m_str_OTprogramadas As String = f_str_OTsPorReporte(a_int_idReporte)

        ' Add is enabled only when the search has a value and f_bln_empresaActualEsHoja allows it.
        If Me.busTecnicos.ValorSeleccionado <> "" Then

            bti_agregar.Enabled = f_bln_empresaActualEsHoja()
        Else
            bti_agregar.Enabled = False
        End If
        ' If any of the report's OTs is in a state whose editaDocumento flag is 0, add stays
        ' disabled whatever the selection; when the report has no OTs this check is skipped.
        If m_str_OTprogramadas <> "" Then
            If doc_documento_ot.f_dttdoc_documento_otes("doc_documento_ot_doc_estadoTipoDocumento_editaDocumento = 0 and id in (" & m_str_OTprogramadas & ")", "", "id", "").Rows.Count > 0 Then
                Me.bti_agregar.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' After sorting or paging, delete stays disabled until a row is picked again through
    ''' Seleccionar.
    ''' </summary>
    Protected Sub gri_tecnicos_Ordenar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_tecnicos.Ordenar
        Me.bti_eliminar.Enabled = False
    End Sub

    Protected Sub gri_tecnicos_Paginar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_tecnicos.Paginar
        Me.bti_eliminar.Enabled = False
    End Sub
    Protected Sub gri_tecnicos_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_tecnicos.Seleccionar
        ' Delete is enabled only when the grid holds more than one row, so with a single row the
        ' button stays disabled and the last technician cannot be removed here.
        Me.bti_eliminar.Enabled = gri_tecnicos.f_dtt_tabla().Rows.Count > 1

    End Sub

    Protected Sub cbl_tecnicos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbl_tecnicos.SelectedIndexChanged
        Dim l_controles_itemTecnico As System.Web.UI.WebControls.ListItem

        ' Leaves add enabled exactly when some item is checked: the loop stops at the first
        ' checked item, and each unchecked item before it sets false. An empty list leaves the
        ' button as it was.
        For Each l_controles_itemTecnico In Me.cbl_tecnicos.Items
            If l_controles_itemTecnico.Selected Then
                bti_agregar.Enabled = True
                Exit For
            Else
                bti_agregar.Enabled = False
            End If

        Next
    End Sub

    ''' <summary>
    ''' Binds the control to report p_id. It stores the id and fills the grid with one row per
    ''' distinct user programmed on the report, adding a looked-up seg_cargo_cargo text, then resets
    ''' the pickers and applies the report permission.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Dim m_dtt_tecnicos As DataTable

        MyBase.s_enlazar(p_id)
        Dim m_int_tercero As Integer = Perfil.f_int_terceroAutenticado(CStr(f_int_usuarioActual()), f_str_empresaActual())


        '-Cambios 2010-01-27
        Me.a_int_idReporte = p_id
        ' Built with -1 as the user argument, unlike the click handlers, which pass the current
        ' user.
        If (m_obj_reporte Is Nothing) Then
            m_obj_reporte = New ort_reporteTecnico(Me.a_int_idReporte, -1)
        End If

        ' For provider roles the grid is filled only when the authenticated tercero is the
        ' provider of one of the report's OTs; otherwise the grid is not rebound at all.
        If Perfil.f_bool_esProveedor(CInt(f_str_rolActual), f_str_empresaActual) Then
            If (Me.f_bol_clienteAutenticadoEsProveedor(m_int_tercero, Me.a_int_idReporte)) Then

                m_dtt_tecnicos = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & Me.a_int_idReporte, "", "distinct id_usuario as id,seg_usuario_usuario,seg_usuario_nombre,seg_usuario_profesion,seg_usuario_costoHora,seg_usuario_id_cargo", f_str_empresaActual("ort_programacion"))
                ' The position name is not in the query result, so a column is added and filled
                ' for each row by loading seg_cargo from seg_usuario_id_cargo, one lookup per
                ' technician.
                m_dtt_tecnicos.Columns.Add("seg_cargo_cargo")

                For Each m_drw_registro As DataRow In m_dtt_tecnicos.Rows

                    Dim m_seg_cargo As New seg_cargo(CInt(m_drw_registro.Item("seg_usuario_id_cargo")), -1)
                    m_drw_registro.Item("seg_cargo_cargo") = m_seg_cargo.a_str_cargo
                Next

                Me.gri_tecnicos.s_enlazar(m_dtt_tecnicos, False)
                ' -1 clears any selected row after the rebind.
                Me.gri_tecnicos.a_int_indiceSeleccionado = -1
                ' When the report has no nonzero OT, the OT-based checkbox mode has nothing to
                ' list, so the mode selector is hidden.
                If Not (Me.f_bol_existeOTEnReporte(Me.a_int_idReporte)) Then
                    rblFiltroTecnicos.Visible = False
                End If
            End If

        Else
            m_dtt_tecnicos = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & Me.a_int_idReporte, "", "distinct id_usuario as id,seg_usuario_usuario,seg_usuario_nombre,seg_usuario_profesion,seg_usuario_costoHora,seg_usuario_id_cargo", f_str_empresaActual("ort_programacion"))
            m_dtt_tecnicos.Columns.Add("seg_cargo_cargo")

            For Each m_drw_registro As DataRow In m_dtt_tecnicos.Rows
                Dim m_seg_cargo As New seg_cargo(CInt(m_drw_registro.Item("seg_usuario_id_cargo")), -1)
                m_drw_registro.Item("seg_cargo_cargo") = m_seg_cargo.a_str_cargo
            Next

            Me.gri_tecnicos.s_enlazar(m_dtt_tecnicos, False)
            Me.gri_tecnicos.a_int_indiceSeleccionado = -1
        End If

        ' Order matters here. s_estadoInicial disables delete, and the permission check that
        ' follows may enable add and delete again, so its result wins.
        s_estadoInicial()

        If m_obj_reporte IsNot Nothing Then
            s_cambiarEstadoControlesTecnicos(m_obj_reporte.a_int_id)
        End If
    End Sub

    ''' <summary>
    ''' Puts the pickers back into search mode (value 2), with a filter of enabled technician users
    ''' (estecnico=1) not already active on the report, and clears both selections.
    ''' </summary>
    Public Sub s_estadoInicial()
        Dim m_int_tercero As Integer = Perfil.f_int_terceroAutenticado(CStr(f_int_usuarioActual()), f_str_empresaActual())

        Me.rblFiltroTecnicos.SelectedValue = CStr(2)
        If Perfil.f_bool_esProveedor(CInt(f_str_rolActual), f_str_empresaActual) Then
            busTecnicos.a_str_filtroTemporal = "habilitado=1 and id not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & Me.a_int_idRegistro & ") and id_cargo in (select id from seg_cargo where estecnico=1)  and id_usuario in (select id_usuario from view_ter_contacto where id_tercero=" & m_int_tercero & " )"
        Else
            busTecnicos.a_str_filtroTemporal = "habilitado=1 and id not in (select distinct id_usuario from ort_programacion where active=1 and id_reporteTecnico=" & Me.a_int_idRegistro & ") and id_cargo in (select id from seg_cargo where estecnico=1)"
        End If


        Me.busTecnicos.s_limpiar()
        busTecnicos.Visible = True
        cbl_tecnicos.Visible = False
        ' With 0 selected, bti_eliminar_Click skips the removal.
        Me.gri_tecnicos.a_int_valorSeleccionado = 0
        Me.bti_eliminar.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns the ids to add. In mode 1 these are the checked values joined by commas: items 3 and
    ''' 7 build ",3,7" and return "3,7", and no checked items return "". In any other mode it
    ''' returns the search control's selected value.
    ''' </summary>
    Public Function f_str_tecnicosAsignados() As String
        If Me.rblFiltroTecnicos.SelectedValue = 1 Then
            Dim m_str_idTecnicos As String = ""
            Dim l_controles_itemTecnico As System.Web.UI.WebControls.ListItem
            For Each l_controles_itemTecnico In Me.cbl_tecnicos.Items
                If l_controles_itemTecnico.Selected Then
                    m_str_idTecnicos &= "," & l_controles_itemTecnico.Value
                End If

            Next
            Return If(m_str_idTecnicos = "", "", m_str_idTecnicos.Substring(1))

        Else
            Return busTecnicos.ValorSeleccionado
        End If

    End Function
    ''' <summary>
    ''' Returns True when the given tercero is the provider of at least one OT programmed on the
    ''' report. Each OT is loaded in turn, and the loop stops at the first match.
    ''' </summary>
    Public Function f_bol_clienteAutenticadoEsProveedor(ByVal p_int_idClienteAutenticado As Integer, ByVal p_int_idReporte As Integer) As Boolean
        Dim m_dtt_registro As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_int_idReporte, "", "[id_documento.ot]", f_str_empresaActual)
        Dim m_doc_documento_ot As doc_documento_ot
        If m_dtt_registro.Rows.Count > 0 Then
            For Each m_rdr_registro As DataRow In m_dtt_registro.Rows
                m_doc_documento_ot = New doc_documento_ot(CInt(m_rdr_registro.Item("id_documento.ot")), -1)
                ' For an Integer, comparing with Nothing means comparing with 0, so OTs without a
                ' provider are skipped. For example, tercero 12 with OTs whose providers are 0 and
                ' 12 returns True at the second OT.
                If m_doc_documento_ot.a_int_id_tercero_proveedor <> Nothing Then


                    If p_int_idClienteAutenticado = m_doc_documento_ot.a_int_id_tercero_proveedor Then
                        f_bol_clienteAutenticadoEsProveedor = True
                        Exit Function
                    End If
                End If
            Next
        End If
        f_bol_clienteAutenticadoEsProveedor = False
    End Function
    ''' <summary>
    ''' Returns True as soon as one programming row of the report carries a nonzero OT id; no rows,
    ''' or only zeros, give False.
    ''' </summary>
    Public Function f_bol_existeOTEnReporte(ByVal p_int_idReporte As Integer) As Boolean
        Dim m_dtt_registro As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_int_idReporte, "", "[id_documento.ot]", f_str_empresaActual)
        If m_dtt_registro.Rows.Count > 0 Then
            For Each m_rdr_registro As DataRow In m_dtt_registro.Rows

                If m_rdr_registro.Item("id_documento.ot") <> 0 Then
                    f_bol_existeOTEnReporte = True
                    Exit Function
                End If

            Next
        End If
        f_bol_existeOTEnReporte = False

    End Function

    ''' <summary>
    ''' Joins the OT ids of the report's programming rows with commas, one entry per row, so an OT
    ''' on several rows repeats: rows 5, 5 and 8 give "5,5,8". With no rows it returns "".
    ''' </summary>
    Public Function f_str_OTsPorReporte(ByVal p_int_idReporte As Integer) As String
        Dim m_dtt_registro As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & p_int_idReporte, "", "[id_documento.ot]", f_str_empresaActual)
        Dim m_str_retorno As String = ""
        If m_dtt_registro.Rows.Count > 0 Then
            For Each m_rdr_registro As DataRow In m_dtt_registro.Rows
                m_str_retorno = m_str_retorno & "," & m_rdr_registro.Item("id_documento.ot")
            Next

        End If


        Return If(m_str_retorno = "", "", m_str_retorno.Substring(1))
    End Function
    ''' <summary>
    ''' Applies Reporte.f_bol_puedereportar to all the technician controls at once, turning add,
    ''' delete, the mode selector, the search control and grid selection on or off together. Ids of
    ''' 0 or below leave the controls as they were.
    ''' </summary>
    Private Sub s_cambiarEstadoControlesTecnicos(ByVal p_int_reporte As Integer)
        '-Cambios 2010-01-27
        '-Volver a activar los controles de técnicos
        If p_int_reporte > 0 Then
            Dim bln_estado As Boolean = Reporte.f_bol_puedereportar(p_int_reporte, f_int_usuarioActual, f_str_empresaActual)
            bti_agregar.Enabled = bln_estado
            bti_eliminar.Enabled = bln_estado
            Me.busTecnicos.a_bol_deshabilitar = Not bln_estado
            rblFiltroTecnicos.Enabled = bln_estado
            gri_tecnicos.a_bln_noSeleccionable = Not bln_estado
        End If

    End Sub

End Class
