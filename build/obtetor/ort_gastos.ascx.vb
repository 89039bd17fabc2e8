' Binds the busOtro search control, optionally limiting its choices to catalog ids that appear as
' items of one OT document. A positive id in s_enlazar loads the report, finds its OT id through
' the programación query and keeps it in ViewState; rblFiltroGastos then decides, on each binding
' and each selection change, whether that restriction applies.
Imports capadatos.samm_datos

Partial Class controles_ort_ort_gastos
    Inherits obtetor.Componente

    Private m_obj_equipo As equ_equipo
    Private m_obj_ot As doc_documento_ot
    Private m_obj_reporte As ort_reporteTecnico

    Public Property a_int_idOT() As Integer
        Get
            ' While never set, ViewState gives Nothing, which converts to 0 here; the id survives
            ' postbacks only once s_enlazar has stored it.
            Return ViewState("a_int_idOT")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idOT") = value
        End Set
    End Property

    Public Property valorSeleccionado() As String
        Get
            ' Callers get an empty string instead of Nothing when busOtro has no selection.
            If busOtro.ValorSeleccionado IsNot Nothing Then
                Return busOtro.ValorSeleccionado
            Else
                Return ""
            End If

        End Get
        Set(ByVal value As String)
            busOtro.ValorSeleccionado = value
        End Set
    End Property

    Public Event Seleccionar As EventHandler


    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        'VALIDACION PARA SABER SI ES ESTADO APROBARyEDITAROT y así cargar la OT para poder traer la info del reporte técnico
        If p_id > 0 Then

            m_obj_reporte = New ort_reporteTecnico(p_id, samm_web.web.f_int_usuarioActual())

            'Tomar el id de OT
            Dim l_dtt_reportes As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & m_obj_reporte.a_int_id, "", "", samm_web.web.f_str_empresaActual())

            a_int_idOT = l_dtt_reportes.Rows(0).Item("id_documento.ot")

            s_validarEntrada()
        Else
            s_validarEntrada()
            ' With no report there is no OT to filter by, so the filter choice is hidden.
            rblFiltroGastos.Visible = False
        End If


    End Sub

    'Valida que si hay OT o no, filtra del radioButtonList choice
    Public Sub s_validarEntrada()
        ' An empty or "0" choice clears the temporary filter; any other value limits busOtro to
        ' catalog ids listed in doc_itemdocumento for a_int_idOT, and busOtro is rebound either
        ' way.
        If rblFiltroGastos.SelectedValue = "" Or rblFiltroGastos.SelectedValue = "0" Then
            busOtro.a_str_filtroTemporal = ""
            busOtro.s_enlazar()
        Else
            busOtro.a_str_filtroTemporal = "id in (select id_catalogo from doc_itemdocumento where id_documento=" & a_int_idOT & ")"
            busOtro.s_enlazar()
        End If
    End Sub

    Protected Sub rblFiltroGastos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rblFiltroGastos.SelectedIndexChanged
        s_validarEntrada()
    End Sub
End Class
