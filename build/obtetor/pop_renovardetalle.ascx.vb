' Renews a rental detail in a pop-up control. s_establecerParametro loads the detail, shows its
' text, and checks whether its equipment is already dispatched or dispatched on other rental
' documents; any conflict fills the message label and disables the renew button. The detail id is
' kept in ViewState so the click handler can reload the same record on a later postback, set it
' back to Reservado with the edited text, save it, and raise OnAceptar only when the save returns
' no message.
Imports System.Web.UI.WebControls
Imports System.Data
Imports samm_web
Imports capadatos.samm_datos
Imports samcore
Imports samm_logica

Partial Public Class controles_alq_pop_renovardetalle
    Inherits Componente

    ''' <summary>
    ''' Backed by ViewState so the id set by s_establecerParametro survives until the renew
    ''' postback.
    ''' </summary>
    Private Property a_int_iddetalle() As Integer
        Get
            Return Me.ViewState("a_int_iddetalle")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_iddetalle") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        lbl_mensaje.Text = ""
        a_int_iddetalle = p_str

        Dim l_dat_detalle As New equ_detalleAlquiler(p_str)
        Dim l_str_fueronoprioridad As String = ""
        ' When this parameter is true, both conflict checks are bypassed, so the message stays
        ' empty and renewing stays enabled.
        Dim l_bol_httpCodigo As Boolean = f_str_parametroGeneral(enu_config.appcodigo.ToString, "alq", web.f_str_empresaActual)
        lbl_detalle.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_itemdocumento_detalle")
        txt_detalle.Text = l_dat_detalle.a_str_detalleAlquiler

        Dim l_obj_despacho As IDespacho = FabricaDespacho.f_obj_despacho

        ' The current time is used as the reference moment for the check against other rentals.
        l_dat_detalle.a_dat_fechaDespacho_ff = Now

        If l_obj_despacho.f_bol_equipoalquilado(l_dat_detalle.a_int_id_equipo, l_dat_detalle.a_int_id_documento_alquiler) And Not l_bol_httpCodigo Then
            lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "serialesDespachados") & ": "

        Else
            'si llega acá, busque si suspendieron equipos  
            l_str_fueronoprioridad = l_obj_despacho.f_str_equipoAlquiladoOtroAlquiler(l_dat_detalle.a_int_id_equipo, l_dat_detalle.a_int_id_documento_alquiler, l_dat_detalle.a_dat_fechaDespacho_ff)


            If l_str_fueronoprioridad <> "" And Not l_bol_httpCodigo Then
                ' The result is a comma-separated list of "prefix-number" entries, e.g. "A-15,B-7"
                ' gives two lookups with prefix "A", number "15", then "B", "7"; quotes are
                ' doubled to keep each value a valid SQL literal.
                For Each l_documentoNOPrioridad As String In l_str_fueronoprioridad.Split(",")

                    Dim ldtt_suspensiones As DataTable = equ_detalleAlquiler.f_dttequ_detalleAlquileres("estadoalquiler in(" & enu_estadosAlquiler.Despachado & ") and  id_equipo=" & l_dat_detalle.a_int_id_equipo & " and  doc_documento_alquiler_prefijo='" & l_documentoNOPrioridad.Split("-")(0).Replace("'", "''") & "' and doc_documento_alquiler_documento_numero='" & l_documentoNOPrioridad.Split("-")(1).Replace("'", "''") & "'", "", " [id_documento.alquiler] as 'id',fechadevolucion_ff as 'devolucion'")

                    ' Only the first matching row supplies the link id and return date.
                    If ldtt_suspensiones.Rows.Count > 0 Then
                        lbl_mensaje.Text &= " <a href='" & f_str_sitioWeb() & "/forms/doc/doc_documento_alquiler.aspx?id=" & ldtt_suspensiones.Rows(0)("id") & "'>" & l_documentoNOPrioridad & " " & enu_estadosAlquiler.Alquilado.ToString & "(" & ldtt_suspensiones.Rows(0)("devolucion") & ") </a></br>"
                    End If

                Next

                ' The header is added only if at least one link was appended.
                If lbl_mensaje.Text <> "" Then
                    lbl_mensaje.Text = f_str_textoRecurso("res_mensajes", "serialesDespachados") & ": " & lbl_mensaje.Text
                End If
            End If
        End If

        ' An empty message means no conflict, which both shows nothing and enables renewing.
        lbl_mensaje.Visible = (lbl_mensaje.Text <> "")
        imb_renovar.Enabled = (lbl_mensaje.Text = "")

    End Sub

    Protected Sub imb_renovar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_renovar.Click
        lbl_mensaje.Text = ""

        Dim l_dat_detalle As New equ_detalleAlquiler(a_int_iddetalle, f_int_usuarioActual)

        l_dat_detalle.a_str_detalleAlquiler = txt_detalle.Text
        l_dat_detalle.a_int_estadoalquiler = enu_estadosAlquiler.Reservado
        l_dat_detalle.a_str_detalleAlquiler_codigo = (enu_estadosAlquiler.Reservado).ToString


        ' An empty return from the update is treated as success.
        lbl_mensaje.Text = l_dat_detalle.f_strActualizar()

        If lbl_mensaje.Text = "" Then
            OnAceptar(New CommandEventArgs("consultar", ""))
        End If
    End Sub

End Class
