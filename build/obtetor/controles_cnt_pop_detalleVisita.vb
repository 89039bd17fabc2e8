Imports capadatos.samm_datos
Imports samm_logica

''' <summary>
''' Popup del cronograma (cnt/pop_detalleVisita.ascx) con las visitas elegidas (ids separados por "|"): contrato, equipo,
''' rutina, fecha y orden. Correr lleva las visitas a otra fecha (aceptar("corrimiento")); Eliminar desactiva las que no
''' tienen orden de trabajo (aceptar("eliminar")).
''' </summary>
Public Class controles_cnt_pop_detalleVisita
    Inherits Componente

    Protected WithEvents grd_visitas As GridView
    Protected WithEvents fec_fecha As samm_controles.controles_general_fechaAvanzada
    Protected WithEvents bti_correr, bti_eliminar As controles.BotonImagen
    Protected WithEvents lbl_mensaje As Label

    Private Property m_str_ids As String
        Get
            ' Kept in ViewState so the buttons act on the same visits after a postback.
            Return CStr(If(ViewState("m_str_ids"), ""))
        End Get
        Set(ByVal value As String)
            ViewState("m_str_ids") = value
        End Set
    End Property

    ''' <summary>Sólo los ids numéricos de la lista.</summary>
    Private ReadOnly Property m_lst_ids As List(Of Integer)
        Get
            ' Non-numeric pieces are skipped, so "5|x|7" gives 5 and 7.
            Dim l_int As Integer
            Return m_str_ids.Split("|"c).Where(Function(s) Integer.TryParse(s, l_int)).Select(Function(s) CInt(s)).ToList
        End Get
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str_parametro As String)
        MyBase.s_establecerParametro(p_str_parametro)
        m_str_ids = p_str_parametro
        lbl_mensaje.Text = ""
        s_cargar()
    End Sub

    Private Sub s_cargar()
        Dim l_lst As List(Of Integer) = m_lst_ids
        ' An empty list gets 0 so the query still receives a value. The ids are joined with commas
        ' because find_in_set searches a comma-separated list.
        If l_lst.Count = 0 Then l_lst.Add(0)
        grd_visitas.DataSource = capadatos.Idae.f_dtt_consultar("select v.id, v.fecha_ff, coalesce(c.contrato, '') as contrato, coalesce(e.equipo, '') as equipo, coalesce(e.equipo_serial, '') as serial, " &
            "coalesce(t.catalogo, '') as tempario, v.[id_documento.ot] as id_orden, coalesce(concat(d.prefijo, '-', d.documento_numero), '') as orden from cnt_visitaFija v " &
            "join cnt_contratoEquipo ce on ce.id = v.id_contratoEquipo left join cnt_contrato c on c.id = ce.id_contrato left join equ_equipo e on e.id = ce.id_equipo " &
            "left join cat_catalogo t on t.id = v.[id_catalogo.tempario] left join doc_documento d on d.id = v.[id_documento.ot] where v.active = 1 and find_in_set(v.id, @p0) order by v.fecha_ff",
            String.Join(",", l_lst))
        grd_visitas.DataBind()
        ' The date is preset to the earliest listed visit (the query sorts by date) on first
        ' display, or when no date is chosen. On other postbacks the user's date is kept.
        If Not IsPostBack OrElse fec_fecha.FechaSeleccionada = Date.MinValue Then
            Dim l_lst_fechas = CType(grd_visitas.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CDate(r("fecha_ff")))
            If l_lst_fechas.Any Then fec_fecha.FechaSeleccionada = l_lst_fechas.First
        End If
    End Sub

    Protected Sub bti_correr_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_correr.Click
        Dim l_str As String = ""
        ' Moves each visit to the chosen date. After the first error the remaining ones are
        ' skipped, and visits already moved stay moved.
        For Each l_int_id As Integer In m_lst_ids
            If l_str = "" Then l_str = Contrato.f_str_ejecutarCorrimiento(False, False, l_int_id, f_int_usuarioActual, fec_fecha.FechaSeleccionada, f_str_licencia(True), f_str_empresaActual)
        Next
        s_terminar(l_str, "corrimiento")
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_eliminar.Click
        Dim l_str As String = ""
        For Each l_int_id As Integer In m_lst_ids
            ' Only visits without a work order are deactivated; the others are passed over without
            ' a message. The loop stops acting after the first error.
            If l_str = "" AndAlso New cnt_visitaFija(l_int_id, -1).a_int_id_documento_ot = 0 Then l_str = New cnt_visitaFija(f_int_usuarioActual) With {.a_int_id = l_int_id, .a_bol_active = False}.f_strActivar()
        Next
        s_terminar(l_str, "eliminar")
    End Sub

    ''' <summary>
    ''' Shows the error, reloads the grid, and raises aceptar only on success. The event carries the
    ''' original id string.
    ''' </summary>
    Private Sub s_terminar(ByVal p_str_error As String, ByVal p_str_comando As String)
        lbl_mensaje.Text = p_str_error
        s_cargar()
        If p_str_error = "" Then OnAceptar(New CommandEventArgs(p_str_comando, m_str_ids))
    End Sub
End Class
