Imports capadatos

Namespace obtetor

    ''' <summary>
    ''' La encuesta de satisfacción de un documento: las preguntas activas de la evaluación (doc_pregunta, por
    ''' id_evaluacion = a_int_ValorSeleccionado), cada una con una calificación de 1 a 5; Enviar guarda las respuestas en
    ''' doc_documento_pregunta. Con a_int_encuestaUnica = 1 la encuesta de un documento se responde una sola vez.
    ''' </summary>
    Public Class controles_doc_inc_evaluaciones
        Inherits UserControl

        Protected WithEvents rpt_preguntas As Repeater
        Protected WithEvents btn_enviar As Button
        Protected WithEvents lbl_mensajeEncuesta As Label

        Public Property a_int_encuestaUnica As Integer
            Get
                Return CInt(If(ViewState("encuestaUnica"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("encuestaUnica") = value
            End Set
        End Property

        Public Property a_int_ValorSeleccionado As Integer
            Get
                Return CInt(If(ViewState("evaluacion"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("evaluacion") = value
            End Set
        End Property

        Private Property a_int_idDocumento As Integer
            Get
                Return CInt(If(ViewState("idDocumento"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("idDocumento") = value
            End Set
        End Property

        Public Sub s_enlazar(ByVal p_int_idDocumento As Integer)
            a_int_idDocumento = p_int_idDocumento
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id, pregunta from doc_pregunta where id_evaluacion = @p0 and activa = 1 and active = 1 order by orden, id", a_int_ValorSeleccionado)
            rpt_preguntas.DataSource = l_dtt
            rpt_preguntas.DataBind()
            btn_enviar.Visible = l_dtt.Rows.Count > 0
            If l_dtt.Rows.Count = 0 Then
                lbl_mensajeEncuesta.Text = "No hay preguntas en esta encuesta."
            ElseIf a_int_encuestaUnica = 1 AndAlso f_bln_respondida() Then
                rpt_preguntas.Visible = False
                btn_enviar.Visible = False
                lbl_mensajeEncuesta.Text = "Esta encuesta ya fue respondida. Gracias."
            End If
        End Sub

        Private Function f_bln_respondida() As Boolean
            Return Idae.f_dtt_consultar("select r.id from doc_documento_pregunta r join doc_pregunta p on p.id = r.id_pregunta where r.id_documento = @p0 and p.id_evaluacion = @p1 and r.active = 1", a_int_idDocumento, a_int_ValorSeleccionado).Rows.Count > 0
        End Function

        Protected Sub btn_enviar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_enviar.Click
            If a_int_encuestaUnica = 1 AndAlso f_bln_respondida() Then
                lbl_mensajeEncuesta.Text = "Esta encuesta ya fue respondida. Gracias."
                Return
            End If
            For Each l_itm As RepeaterItem In rpt_preguntas.Items
                If CType(l_itm.FindControl("rbl_valor"), RadioButtonList).SelectedValue = "" Then
                    lbl_mensajeEncuesta.Text = "Califique todas las preguntas."
                    Return
                End If
            Next
            Dim l_str_eid As String = samm_web.web.f_str_empresaActual("doc_pregunta")
            For Each l_itm As RepeaterItem In rpt_preguntas.Items
                Idae.f_str_ejecutarComandoSQL("insert into doc_documento_pregunta (id_documento, id_pregunta, valor, eid, uid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p3, uuid(), 0, now(), 1)",
                    a_int_idDocumento, CInt(CType(l_itm.FindControl("hdd_idPregunta"), HiddenField).Value), CInt(CType(l_itm.FindControl("rbl_valor"), RadioButtonList).SelectedValue), l_str_eid)
            Next
            rpt_preguntas.Visible = False
            btn_enviar.Visible = False
            lbl_mensajeEncuesta.Text = "Gracias por responder la encuesta."
        End Sub

    End Class

End Namespace
