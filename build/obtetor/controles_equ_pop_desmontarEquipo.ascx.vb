' Pop-up control that detaches a component from the equipment it is mounted on and records where
' it goes, optionally linked to a work order (OT). s_establecerParametro takes "componentId" or
' "componentId|otId", checks that the equipment is a component, finds its parent and prefills the
' form through s_seleccionarOT from the OT's trazabilidad rows. The accept button runs
' s_desmontarEquipo. It updates the parent's horometer when the parent handles one and registers
' the move to the chosen tercero and sucursal. On success it opens the embedded pop_montarEquipo1
' for the parent. The OT id is kept in ViewState so the click postback still sees the value set
' during setup.
Imports System.Data
Imports samm_web

Public Class controles_equ_pop_desmontarEquipo
    Inherits Componente

    Protected WithEvents lblEquipoDesmontar As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_equipoDesmontar As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_montadoEn As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblEquipoPadre As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_ot As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_ot As Global.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_horometroActual As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_horometroActual As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_horometroActual As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ftb_horometroActual As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_ultimaLectura_fh As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_ultimaLectura_fh As Global.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents tr_horometro As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_notas As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_notas As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_movera As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_tercero As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_tercero As Global.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_sucursal As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_sucursal As Global.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_montarOtro As Global.System.Web.UI.WebControls.Label
    Protected WithEvents pop_montarEquipo1 As Global.obtetor.controles_equ_pop_montarEquipo

    ''' <summary>
    ''' Example: "15|42" gives a_int_idRegistro 15 and m_int_idOT 42, while "15" gives 15 and 0.
    ''' Controls are initialised and bound before any value is assigned, so the later prefills in
    ''' s_seleccionarOT are not wiped by the binding.
    ''' </summary>
    Public Overloads Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        Call s_inicializarControles()
        Dim equipoDesmontar As capadatos.samm_datos.equ_equipo
        Dim equipoPadre As capadatos.samm_datos.equ_equipo = Nothing

        ' A parameter without "|" sets m_int_idOT to 0, meaning no work order.
        If p_str.Contains("|") Then     'Viene con OT
            a_int_idRegistro = p_str.Split("|")(0)
            m_int_idOT = p_str.Split("|")(1)
        Else
            a_int_idRegistro = p_str
            m_int_idOT = 0
        End If

        ' An id of zero or less skips every lookup and leaves the form disabled with a "no
        ' selection" message.
        If a_int_idRegistro > 0 Then
            equipoDesmontar = New capadatos.samm_datos.equ_equipo(a_int_idRegistro, web.f_int_usuarioActual)
            lbl_equipoDesmontar.Text = equipoDesmontar.a_str_equipo
            lbl_montadoEn.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "enComponente")
            lbl_movera.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "moverA")
            ' Only a component may be dismounted. Each failing branch below disables accept and
            ' writes its reason to lbl_mensaje.
            If samm_logica.Equipo.f_bol_esComponente(equipoDesmontar, -1) Then
                bti_aceptar.Enabled = True
                'Verifico el equipo padre sea válido
                If m_int_idOT > 0 Then
                    ' With an OT, the parent is taken from the OT's trazabilidad history
                    ' (f_int_idPadreAnterior), not from the component's current a_int_id_equipo.
                    ' This lets an OT that was already processed be reopened after the component
                    ' left its parent.
                    equipoPadre = New capadatos.samm_datos.equ_equipo(f_int_idPadreAnterior(m_int_idOT, equipoDesmontar.a_int_id), web.f_int_usuarioActual)

                    ' The parent counts as found only when the loaded record has a positive id. A
                    ' lookup that returned 0 leads to the "not mounted" message.
                    If equipoPadre.a_int_id > 0 Then
                        'Asigno el Valor de la OT
                        bus_ot.ValorSeleccionado = m_int_idOT
                        Call s_seleccionarOT(m_int_idOT, equipoPadre.a_int_id)
                        'Si tiene Desmontaje con OT mostrar el mensaje de montar luego el componente acabado de desmontar
                        If f_bol_tieneDesMontaje() Then
                            lbl_montarOtro.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "montarOtro") + ":"
                            ' When the dismount for this OT is already recorded, accept stays off
                            ' and the user is sent straight to mounting a replacement on the same
                            ' parent and OT.
                            pop_montarEquipo1.Visible = True
                            pop_montarEquipo1.s_establecerParametro(equipoPadre.a_int_id & "|" & m_int_idOT)

                            bti_aceptar.Enabled = False
                        End If
                    Else
                        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "noDesmontarNoestaMontado")
                        bti_aceptar.Enabled = False
                    End If
                ElseIf equipoDesmontar.a_int_id_equipo > 0 Then
                    equipoPadre = New capadatos.samm_datos.equ_equipo(equipoDesmontar.a_int_id_equipo, web.f_int_usuarioActual)
                    'Si el padre maneja Horometro mostrar el control en el formulario
                    If samm_logica.Equipo.f_bol_manejaHorometro(equipoPadre.a_int_id, True) Then
                        txt_horometroActual.Visible = True
                        lbl_horometroActual.Visible = True
                    Else
                        txt_horometroActual.Visible = False
                        lbl_horometroActual.Visible = False
                    End If
                    'Asigno el Valor de la OT
                    If m_int_idOT > 0 Then
                        'Asigno el Valor de la OT
                        bus_ot.ValorSeleccionado = m_int_idOT
                        Call s_seleccionarOT(m_int_idOT, equipoDesmontar.a_int_id_equipo)
                    End If
                Else
                    lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "noDesmontarNoestaMontado")
                    bti_aceptar.Enabled = False
                End If

                ' equipoPadre stays Nothing in the "not mounted" path, so the label falls back to
                ' "-".
                If equipoPadre IsNot Nothing Then
                    lblEquipoPadre.Text = equipoPadre.a_str_equipo
                Else
                    lblEquipoPadre.Text = "-"
                End If
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "noDesmontarNoesComponente")
                bti_aceptar.Enabled = False
            End If
        Else
            bti_aceptar.Enabled = False
            lbl_mensaje.Text = Resources.res_mensajes.noHaySeleccion & " - " & Resources.res_metadata.equ_equipo_equipo
        End If
    End Sub
    'Buscar el padre de un compontente cuando se ha montado antes de hacer un desmontaje
    Private Function f_int_idPadreAnterior(ByVal p_int_idOT As Integer, ByVal p_int_idComponente As Integer) As Integer
        Dim m_dtt_padre As DataTable
        Dim m_int_padreAnterior As Integer

        m_dtt_padre = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_tipotrazabilidad=3 and id_documento=" & p_int_idOT & " and id_equipo=" & p_int_idComponente, "", "id_equipo_padre", web.f_str_empresaActual("equ_trazabilidad"))
        m_int_padreAnterior = 0
        If m_dtt_padre.Rows.Count > 0 Then
            m_int_padreAnterior = CInt(m_dtt_padre.Rows(0).Item(0))
        End If
        Return m_int_padreAnterior
    End Function
    Public Sub s_inicializarControles()
        lbl_ultimaLectura_fh.Text = Resources.res_etiquetas.fecha
        lbl_horometroActual.Text = Resources.res_metadata.equ_equipo_horometroactual
        ' The only extra character the filter allows is the current culture's currency decimal
        ' separator. When that separator is a comma, a client-side keypress handler (pulsaNumero)
        ' is also attached to the textbox.
        ftb_horometroActual.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horometroActual.ValidChars = "," Then
            txt_horometroActual.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_id_tercero.Text = Resources.res_metadata.ter_tercero_tercero
        lbl_id_sucursal.Text = Resources.res_metadata.ter_sucursal_sucursal
        ' Cleared so the "mount another" caption shows only after a dismount has succeeded or was
        ' already recorded.
        lbl_montarOtro.Text = ""
        bus_ot.s_enlazar()
        bus_sucursal.s_enlazar()
        bus_tercero.s_enlazar()

    End Sub
    ''' <summary>
    ''' Runs on accept and does nothing when no component id is set.
    ''' </summary>
    Public Sub s_desmontarEquipo()
        Dim m_equipoDesmontar As capadatos.samm_datos.equ_equipo
        Dim m_int_idEquipoPadre As Integer
        Dim m_dbl_horometro As Double

        If Me.a_int_idRegistro > 0 Then
            ' IIf evaluates both branches, and the chosen Object is then converted to Double. A
            ' hidden field therefore yields 0 however the textbox is filled.
            m_dbl_horometro = IIf(txt_horometroActual.Visible, txt_horometroActual.Text, 0)
            m_equipoDesmontar = New capadatos.samm_datos.equ_equipo(Me.a_int_idRegistro, web.f_int_usuarioActual)
            ' The parent here is the component's current a_int_id_equipo, not the history lookup
            ' used during setup.
            m_int_idEquipoPadre = m_equipoDesmontar.a_int_id_equipo

            If samm_logica.Equipo.f_bol_manejaHorometro(m_int_idEquipoPadre, True) Then
                ' f_str_horometroValido returns an empty string when the reading and date are
                ' acceptable. Any other result stops the process before anything is written.
                If samm_logica.Equipo.f_str_horometroValido(m_dbl_horometro, m_int_idEquipoPadre, fec_ultimaLectura_fh.FechaSeleccionada) = "" Then
                    'Actualizar el horometro del padre
                    lbl_mensaje.Text = samm_logica.Equipo.f_str_actualizarHorometro(m_int_idEquipoPadre, m_dbl_horometro, fec_ultimaLectura_fh.FechaSeleccionada, web.f_int_usuarioActual, m_int_idOT)
                    'Lo desmonto y registro trazabilidad donde lo pongo....
                    lbl_mensaje.Text &= samm_logica.Equipo.f_str_registrarMovimientoHaciaSucursal(m_equipoDesmontar, bus_tercero.ValorSeleccionado, bus_sucursal.ValorSeleccionado, m_int_idOT, fec_ultimaLectura_fh.FechaSeleccionada, txt_notas.Text, web.f_int_usuarioActual, txt_horometroActual.Text, 0, 0)
                    ' Success is detected by both calls returning empty text, since their results
                    ' are concatenated into lbl_mensaje. Any text means an error, and the mount
                    ' pop-up is not opened.
                    If lbl_mensaje.Text = "" Then
                        lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                        bti_aceptar.Enabled = False
                        lbl_montarOtro.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "montarOtro") + ":"
                        pop_montarEquipo1.Visible = True
                        ' The mount pop-up gets the OT from bus_ot.ValorSeleccionado.
                        ' bus_ot_seleccionar keeps that value in step with m_int_idOT.
                        pop_montarEquipo1.s_establecerParametro(m_int_idEquipoPadre & "|" & bus_ot.ValorSeleccionado)
                    Else
                        lbl_mensaje.Visible = True
                    End If
                Else
                    lbl_mensaje.Visible = True
                    lbl_mensaje.Text = Resources.res_mensajes.horometroInvalido
                End If
            Else
                'No maneja horometro se hace igual pero con el horometro en cero
                lbl_mensaje.Text = samm_logica.Equipo.f_str_registrarMovimientoHaciaSucursal(m_equipoDesmontar, bus_tercero.ValorSeleccionado, bus_sucursal.ValorSeleccionado, m_int_idOT, fec_ultimaLectura_fh.FechaSeleccionada, txt_notas.Text, web.f_int_usuarioActual, 0, 0, 0)
                ' The same success check as above. Here the move is registered with horometer 0
                ' because the parent has none.
                If lbl_mensaje.Text = "" Then
                    lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                    bti_aceptar.Enabled = False
                    lbl_montarOtro.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "montarOtro") + ":"
                    pop_montarEquipo1.Visible = True
                    pop_montarEquipo1.s_establecerParametro(m_int_idEquipoPadre & "|" & bus_ot.ValorSeleccionado)
                Else
                    lbl_mensaje.Visible = True
                End If

            End If
        End If
    End Sub
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Call s_desmontarEquipo()
    End Sub
    ''' <summary>
    ''' Prefills the form from an OT for the given parent id and disables accept when the OT's state
    ''' does not allow editing. The "not editable" message is appended to any message already shown.
    ''' </summary>
    Private Sub s_seleccionarOT(ByVal p_int_idOt As Integer, ByVal p_int_idEquipoPadre As Integer)
        Dim m_doc_documento As capadatos.samm_datos.doc_documento_ot
        Dim m_dtv_datosTrazabilidad As DataView

        m_doc_documento = New capadatos.samm_datos.doc_documento_ot(p_int_idOt, web.f_int_usuarioActual)
        ' All trazabilidad rows of the OT are loaded once, and the view is then re-filtered twice
        ' in memory instead of querying again.
        m_dtv_datosTrazabilidad = New DataView(capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & p_int_idOt, "", "trazabilidad,id_tipoTrazabilidad,id_equipo,horometro,fecha_ff,id_sucursal,id_tercero", web.f_str_empresaActual("equ_trazabilidad")))

        'Permitir Desmontaje si el documento lo permite
        If Not (New capadatos.samm_datos.doc_estadoTipoDocumento(m_doc_documento.a_int_id_estadoTipoDocumento, -1)).a_bol_editaDocumento Then
            bti_aceptar.Enabled = False
            lbl_mensaje.Text = lbl_mensaje.Text & "  " & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "estadoNoPermitidoGuardar")
        End If

        ' A type 4 row for this component supplies the earlier sucursal, tercero and notes.
        ' Without one, the notes default to the OT's service reason.
        m_dtv_datosTrazabilidad.RowFilter = "id_equipo=" & Me.a_int_idRegistro & " and id_tipotrazabilidad=4"
        If m_dtv_datosTrazabilidad.Count > 0 Then
            bus_sucursal.ValorSeleccionado = CInt(m_dtv_datosTrazabilidad.Item(0).Item("id_sucursal"))
            bus_tercero.ValorSeleccionado = CInt(m_dtv_datosTrazabilidad.Item(0).Item("id_tercero"))
            txt_notas.Text = m_dtv_datosTrazabilidad.Item(0).Item("trazabilidad")
        Else
            txt_notas.Text = m_doc_documento.a_str_motivoServicio
        End If

        ' The parent's row supplies the horometer reading and its date. With a parent id of 0,
        ' only rows whose id_equipo is 0 can match, so nothing is prefilled in practice.
        m_dtv_datosTrazabilidad.RowFilter = "id_equipo=" & p_int_idEquipoPadre
        If m_dtv_datosTrazabilidad.Count > 0 Then
            txt_horometroActual.Text = m_dtv_datosTrazabilidad.Item(0).Item("horometro")
            fec_ultimaLectura_fh.FechaSeleccionada = m_dtv_datosTrazabilidad.Item(0).Item("fecha_ff")
        End If
    End Sub
    ''' <summary>
    ''' True only when the OT has at least two rows of type 4 or 5 for this component. One such row
    ''' returns False, and setup then leaves accept enabled.
    ''' </summary>
    Private Function f_bol_tieneDesMontaje() As Boolean
        Dim m_dtt_ot As DataTable
        Dim m_dtv_ot As DataView
        Dim m_int_contador As Integer

        'Verificar si tiene desmontaje con la OT
        m_dtt_ot = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("id_documento=" & m_int_idOT & "and id_equipo=" & Me.a_int_idRegistro, "id", "id,id_equipo,id_tipotrazabilidad", web.f_str_empresaActual("equ_trazabilidad"))
        m_int_contador = 0
        m_dtv_ot = New DataView(m_dtt_ot)
        m_dtv_ot.RowFilter = "id_tipotrazabilidad in(5,4 )"

        Return m_dtv_ot.Count > 1
    End Function
#Region "Controles Dependientes"

    Protected Sub bus_tercero_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero.seleccionar
        ' The temporary filter limits the sucursal search to branches of the chosen tercero and
        ' rebinds it, so a previously listed sucursal may disappear.
        bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero.ValorSeleccionado
        bus_sucursal.s_enlazar()
    End Sub
    Protected Sub bus_ot_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_ot.seleccionar
        ' Picking another OT replaces the stored OT id and repeats the prefill, using the parent
        ' the component had under that OT.
        m_int_idOT = bus_ot.ValorSeleccionado
        s_seleccionarOT(m_int_idOT, f_int_idPadreAnterior(m_int_idOT, Me.a_int_idRegistro))
    End Sub
#End Region
    ''' <summary>
    ''' Backed by ViewState so the OT chosen during setup or in bus_ot is still known on the accept
    ''' postback. An unset entry converts to 0, which means no OT.
    ''' </summary>
    Private Property m_int_idOT() As Integer
        Get
            Return ViewState("m_int_idOT")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idOT") = value
        End Set
    End Property
End Class
