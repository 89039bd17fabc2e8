' Shows and edits the status history of one event in a popup. The caller passes the event id to
' s_establecerParametro, which stores it in ViewState and binds the grid to that event's active
' status entries; every later query, update and deletion reads the id back from ViewState. After
' binding, each row's hour field gets client-side validation, using the event's start and
' duration. Row commands deactivate an entry and rebind. The accept button saves every row in grid
' order and stops at the first error message.
Imports capadatos.samm_datos
Imports System.Data
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_web

Partial Class controles_dis_pop_historicoEstatus
    Inherits Componente

#Region "Propiedades"
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            ' ViewState returns an Object that converts implicitly; before any value is set it
            ' yields Nothing, which converts to 0.
            Return Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
#End Region

#Region "Procedimientos"
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CInt throws when the parameter is not numeric, so the caller must pass a plain event id.
        a_int_idRegistroSeleccionado = CInt(p_str)
        s_inicializarControles(p_str)
    End Sub

    ''' <summary>
    ''' The id must already be stored before this runs, because binding and validation both read the
    ''' property.
    ''' </summary>
    Private Sub s_inicializarControles(ByVal p_str As String)
        For Each w_col As DataControlField In Me.grd_historico.Columns
           
                ' The comparison is case-sensitive, so only a column whose header is exactly this
                ' text gets the resource label.
                If w_col.HeaderText = "afectacliente" Then
                    w_col.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_metadata", "dis_evento_estadoEvento_" & w_col.HeaderText)
                End If
        Next
        Me.grd_historico.DataSource = f_dtt_tablaBusqueda()
        Me.grd_historico.DataBind()

        ' This must follow DataBind, because it walks the rows the bind created.
        Me.s_validarcamposfecha()
        Me.bti_Aceptar.Visible = True
    End Sub

    Private Sub s_validarcamposfecha()
        Dim w_fec As samm_controles.fechaAvanzada
        ' The event is loaded once and shared by all rows, so every hour field receives the same
        ' start and duration values.
        Dim w_dis_evento = New capadatos.samm_datos.dis_evento(a_int_idRegistroSeleccionado, -1)
        Dim w_hora, w_horaRetorno As String
        Dim w_horaRetornoCampo, w_fechaHoraRetornoCampo As String
        w_hora = "" 'Reiniciamos las horas
        w_horaRetorno = ""
        w_horaRetornoCampo = ""
        w_fechaHoraRetornoCampo = ""
        For Each w_gdr As GridViewRow In Me.grd_historico.Rows
            w_fec = CType(w_gdr.FindControl("fec_fechaStatusEvento"), samm_controles.fechaAvanzada)

            ' The comparison date acts as a "no duration" marker; in that case empty strings go to
            ' the script.
            If w_dis_evento.a_dat_duracion_hh <> #1/1/1900# Then
                ' Concatenating 0 with the number zero-pads single digits. Day 5, month 3 gives
                ' "0503" followed by the year; hour 8, minute 7 gives "0807" on the next line.
                w_hora = Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_duracion_hh.Day < 10, 0 & w_dis_evento.a_dat_duracion_hh.Day.ToString, w_dis_evento.a_dat_duracion_hh.Day.ToString) & Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_duracion_hh.Month < 10, 0 & w_dis_evento.a_dat_duracion_hh.Month.ToString, w_dis_evento.a_dat_duracion_hh.Month.ToString) & w_dis_evento.a_dat_duracion_hh.Year.ToString()
                w_horaRetorno = Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_duracion_hh.Hour < 10, 0 & w_dis_evento.a_dat_duracion_hh.Hour.ToString, w_dis_evento.a_dat_duracion_hh.Hour.ToString) & Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_duracion_hh.Minute < 10, 0 & w_dis_evento.a_dat_duracion_hh.Minute.ToString, w_dis_evento.a_dat_duracion_hh.Minute.ToString)
            Else
                w_hora = ""
                w_horaRetorno = ""
            End If
            ' The script receives, in order: start date (ddMMyyyy), start time (HHmm), duration
            ' date, duration time, and the client ids of the row's date and hour inputs. The
            ' trailing return false stops the browser's default handling.
            CType(w_fec.FindControl("txt_hora"), TextBox).Attributes("onChange") = "javascript:s_validarfechaHoraHistorico('" & Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_fechaHoraInicio_ff.Day < 10, 0 & w_dis_evento.a_dat_fechaHoraInicio_ff.Day.ToString, w_dis_evento.a_dat_fechaHoraInicio_ff.Day.ToString) & Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_fechaHoraInicio_ff.Month < 10, 0 & w_dis_evento.a_dat_fechaHoraInicio_ff.Month.ToString, w_dis_evento.a_dat_fechaHoraInicio_ff.Month.ToString) & w_dis_evento.a_dat_fechaHoraInicio_ff.Year & "','" & Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_fechaHoraInicio_ff.Hour < 10, 0 & w_dis_evento.a_dat_fechaHoraInicio_ff.Hour.ToString, w_dis_evento.a_dat_fechaHoraInicio_ff.Hour.ToString) & Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_fechaHoraInicio_ff.Minute < 10, 0 & w_dis_evento.a_dat_fechaHoraInicio_ff.Minute.ToString, w_dis_evento.a_dat_fechaHoraInicio_ff.Minute.ToString) & "','" & w_hora & "','" & w_horaRetorno & "','" & w_fec.ClientIDFecha & "','" & w_fec.ClientIDHora & "');return false;"
            ' The same call is attached to blur, so the check also runs when the user leaves the
            ' field without changing it.
            CType(w_fec.FindControl("txt_hora"), TextBox).Attributes("onBlur") = "javascript:s_validarfechaHoraHistorico('" & Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_fechaHoraInicio_ff.Day < 10, 0 & w_dis_evento.a_dat_fechaHoraInicio_ff.Day.ToString, w_dis_evento.a_dat_fechaHoraInicio_ff.Day.ToString) & Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_fechaHoraInicio_ff.Month < 10, 0 & w_dis_evento.a_dat_fechaHoraInicio_ff.Month.ToString, w_dis_evento.a_dat_fechaHoraInicio_ff.Month.ToString) & w_dis_evento.a_dat_fechaHoraInicio_ff.Year & "','" & Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_fechaHoraInicio_ff.Hour < 10, 0 & w_dis_evento.a_dat_fechaHoraInicio_ff.Hour.ToString, w_dis_evento.a_dat_fechaHoraInicio_ff.Hour.ToString) & Microsoft.VisualBasic.IIf(w_dis_evento.a_dat_fechaHoraInicio_ff.Minute < 10, 0 & w_dis_evento.a_dat_fechaHoraInicio_ff.Minute.ToString, w_dis_evento.a_dat_fechaHoraInicio_ff.Minute.ToString) & "','" & w_hora & "','" & w_horaRetorno & "','" & w_fec.ClientIDFecha & "','" & w_fec.ClientIDHora & "');return false;"

        Next
    End Sub
#End Region

#Region "Grilla"
    ''' <summary>
    ''' DataBound fires after every DataBind, including the rebinds in RowCommand, so each row's
    ''' search control is linked each time.
    ''' </summary>
    Protected Sub grd_historico_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_historico.DataBound
        For Each w_gdr As GridViewRow In grd_historico.Rows
            CType(w_gdr.FindControl("bus_sistema"), samm_controles.busquedaAvanzada).s_enlazar()
        Next
    End Sub

    Protected Sub grd_historico_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_historico.RowCommand
        Select Case e.CommandName
            Case "Eliminar"
                Dim w_id As Integer
                ' The command argument must carry the entry's integer id.
                w_id = CInt(e.CommandArgument)
                Dim w_dis_evento_estadoEvento As New capadatos.samm_datos.dis_evento_estadoEvento(w_id, web.f_int_usuarioActual)
                ' Deletion is logical: the entry is marked inactive and then saved through
                ' f_strActivar.
                w_dis_evento_estadoEvento.a_bol_active = False
                w_dis_evento_estadoEvento.f_strActivar(Nothing)
        End Select
        ' Any named command triggers a rebind. Because the query keeps only active=1 rows, a
        ' deactivated entry drops out of the grid.
        If Not e.CommandName = "" Then
            With grd_historico
                .DataSource = f_dtt_tablaBusqueda()
                .DataBind()
            End With
        End If
    End Sub

    ''' <summary>
    ''' The filter is built by appending the stored event id. The result is scoped to the current
    ''' company and returns the observation text under the alias "observaciones".
    ''' </summary>
    Private Function f_dtt_tablaBusqueda() As DataTable
        ''''''''''''''''''' Realizamos la consulta '''''''''''''''''''''
        Dim w_dtt_dis_evento_estadoEventos As DataTable = capadatos.samm_datos.dis_evento_estadoEvento.f_dttdis_evento_estadoEventos("active=1 and id_evento=" & a_int_idRegistroSeleccionado, "", "id,dis_estadoEvento_estadoEvento,fechaHoraRegistro_fh, evento_estadoEvento as observaciones,afectaCliente,id_sistema", web.f_str_empresaActual)

        Return w_dtt_dis_evento_estadoEventos
    End Function
#End Region

#Region "Actualizar"
    Private Function f_str_Actualizar() As String
        Dim w_dis_evento = New capadatos.samm_datos.dis_evento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim w_bln_exitosa As Boolean = False
        Dim w_dis_evento_estadoEvento As capadatos.samm_datos.dis_evento_estadoEvento = Nothing

        Dim w_str_retorno As String = ""
        ' Rows are saved one by one in grid order. Rows saved before a failure stay saved.
        For Each w_row As GridViewRow In grd_historico.Rows
            Dim w_lbl_id As System.Web.UI.WebControls.Label = w_row.FindControl("lbl_id")
            Dim w_fec_fechaStatusEvento As samm_controles.fechaAvanzada = w_row.FindControl("fec_fechaStatusEvento")
            Dim w_chk_afectaCliente As System.Web.UI.WebControls.CheckBox = w_row.FindControl("chk_afectaCliente")
            Dim w_bus_sistema As samm_controles.busquedaAvanzada = w_row.FindControl("bus_sistema")
            Dim w_txt_obsevaciones As TextBox = w_row.FindControl("txt_obsevaciones")
            ' Each entry is reloaded by the id held in the row's hidden label, then overwritten
            ' with the row's date, checkbox, system and observation values.
            w_dis_evento_estadoEvento = New capadatos.samm_datos.dis_evento_estadoEvento(CInt(w_lbl_id.Text), web.f_int_usuarioActual)
            w_dis_evento_estadoEvento.a_dat_fechaHoraRegistro_fh = w_fec_fechaStatusEvento.FechaSeleccionada
            w_dis_evento_estadoEvento.a_bol_afectaCliente = w_chk_afectaCliente.Checked
            w_dis_evento_estadoEvento.a_int_id_sistema = w_bus_sistema.ValorSeleccionado
            w_dis_evento_estadoEvento.a_str_evento_estadoEvento = w_txt_obsevaciones.Text
            w_str_retorno &= w_dis_evento_estadoEvento.f_strActualizar(Nothing)
            ' Runs after every row's update, before the error check, so it also runs for the row
            ' whose update returned a message.
            Produccion.f_str_sincronizarFechasIniciales(w_dis_evento_estadoEvento, w_dis_evento, True)
            ' Because the loop exits on the first non-empty message, the result holds only that
            ' one message.
            If w_str_retorno <> "" Then
                Exit For
            End If

        Next
        Return w_str_retorno
    End Function

    Protected Sub bti_Aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_Aceptar.Click

        ' An empty string means every row saved; otherwise the message is shown.
        Dim w_str_error As String = f_str_Actualizar()
        If w_str_error <> "" Then
            Me.lbl_mensaje.Visible = True
            Me.lbl_mensaje.Text = w_str_error
        Else
            Me.lbl_mensaje.Visible = False
        End If
    End Sub
#End Region

End Class
