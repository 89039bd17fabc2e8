Imports capadatos.samm_datos
Imports samm_controles
Imports samm_logica

''' <summary>
''' Primer paso de la visita del contrato (cnt_contratoDetalleVisita.aspx): la estrategia de la visita (nombre, rutina,
''' frecuencia en días, vigencia y si es por trabajo). Guarda y avisa aceptar("estrategia", id de la visita); al guardar
''' una visita que ya tiene equipos vuelve a generar sus visitas.
''' </summary>
Public Class controles_cnt_inc_generarEstrtegia
    Inherits Componente

    Protected WithEvents txt_nombre, txt_frecuencia As TextBox
    Protected WithEvents bus_tempario As controles_busquedaAvanzada
    Protected WithEvents fec_inicio, fec_fin As controles_general_fechaAvanzada
    Protected WithEvents chb_porTrabajo As CheckBox
    Protected WithEvents bti_aceptar As controles.BotonImagen
    Protected WithEvents lbl_mensaje As Label

    ''' <summary>El contrato de una visita nueva (el de la visita elegida, si la hay).</summary>
    Private Property m_int_idContrato As Integer
        Get
            ' Kept in ViewState so the contract set on first display survives postbacks. It reads
            ' 0 when it was never set.
            Return CInt(If(ViewState("m_int_idContrato"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idContrato") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str_parametro As String)
        MyBase.s_establecerParametro(p_str_parametro)
        ' Val reads the leading number of the parameter. "12" gives 12, and text with no leading
        ' digits gives 0.
        m_int_idContrato = CInt(Val(p_str_parametro))
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)
        lbl_mensaje.Text = ""
        ' The lookup is bound before ValorSeleccionado is assigned below.
        bus_tempario.s_enlazar()
        ' An existing visit loads its own values. Its contract replaces whatever the parameter
        ' set.
        If p_int_id > 0 Then
            Dim l_obj As New cnt_contratoDetalleVisita(p_int_id, f_int_usuarioActual)
            m_int_idContrato = l_obj.a_int_id_contrato
            txt_nombre.Text = l_obj.a_str_contratoDetalleVisita
            bus_tempario.ValorSeleccionado = l_obj.a_int_id_catalogo_tempario
            txt_frecuencia.Text = CStr(l_obj.a_int_frecuencia)
            fec_inicio.FechaSeleccionada = l_obj.a_dat_fechaInicio_ff
            fec_fin.FechaSeleccionada = l_obj.a_dat_fechaFin_ff
            chb_porTrabajo.Checked = l_obj.a_bol_esPorTrabajo
        Else
            ' A new visit gets defaults from the contract: frequency 30 days and the contract's
            ' dates. An unset start date (Date.MinValue) becomes today. A missing end date becomes
            ' the start plus one year, so a start of today ends on the same day next year.
            Dim l_obj_contrato As New cnt_contrato(m_int_idContrato, -1)
            txt_frecuencia.Text = "30"
            fec_inicio.FechaSeleccionada = If(l_obj_contrato.a_dat_fechaInicio_ff = Date.MinValue, Today, l_obj_contrato.a_dat_fechaInicio_ff)
            fec_fin.FechaSeleccionada = If(l_obj_contrato.a_dat_fechaFin_ff = Date.MinValue, fec_inicio.FechaSeleccionada.AddYears(1), l_obj_contrato.a_dat_fechaFin_ff)
        End If
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_aceptar.Click
        Dim l_int_frecuencia As Integer
        ' Non-numeric frequency text becomes 0 and is left to f_str_validarEstrategia.
        If Not Integer.TryParse(txt_frecuencia.Text, l_int_frecuencia) Then l_int_frecuencia = 0
        ' Loads the stored visit when there is a record, otherwise starts an empty one. All fields
        ' are then overwritten from the form.
        Dim l_obj As cnt_contratoDetalleVisita = If(a_int_idRegistro > 0, New cnt_contratoDetalleVisita(a_int_idRegistro, f_int_usuarioActual), New cnt_contratoDetalleVisita(f_int_usuarioActual))
        l_obj.a_int_id_contrato = m_int_idContrato
        l_obj.a_str_contratoDetalleVisita = txt_nombre.Text
        l_obj.a_int_id_catalogo_tempario = bus_tempario.ValorSeleccionado
        l_obj.a_int_frecuencia = l_int_frecuencia
        l_obj.a_dat_fechaInicio_ff = fec_inicio.FechaSeleccionada
        l_obj.a_dat_fechaFin_ff = fec_fin.FechaSeleccionada
        l_obj.a_bol_esPorTrabajo = chb_porTrabajo.Checked
        ' Validation runs first. The object is saved only when it returns an empty string.
        Dim l_str As String = Contrato.f_str_validarEstrategia(l_obj)
        If l_str = "" Then l_str = If(a_int_idRegistro > 0, l_obj.f_strActualizar(), l_obj.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cnt_contratoDetalleVisita")))
        ' For a visit that already existed, its active equipment list is saved again through
        ' f_str_guardarEquipos, regenerating the visits with the new strategy. A just-inserted
        ' visit skips this.
        If l_str = "" AndAlso a_int_idRegistro > 0 Then
            Dim l_lst As List(Of Integer) = cnt_contratoEquipo.f_dttcnt_contratoEquipos("active=1 and id_contratoDetalleVisita=" & l_obj.a_int_id, "id", "id_equipo").Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToList
            l_str = Contrato.f_str_guardarEquipos(l_obj.a_int_id, l_lst, f_int_usuarioActual, f_str_licencia(True), f_str_empresaActual("cnt_visitaFija"))
        End If
        lbl_mensaje.Text = l_str
        If l_str = "" Then
            ' Storing the new id makes a later click update instead of inserting again. The event
            ' carries the same id.
            a_int_idRegistro = l_obj.a_int_id
            OnAceptar(New CommandEventArgs("estrategia", l_obj.a_int_id))
        End If
    End Sub
End Class
