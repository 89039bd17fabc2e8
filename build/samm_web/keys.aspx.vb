' Lists every configuration key except CantidadLicencias in an editable grid, each with its
' current value read from the license object supplied by FabricaLicencia. Only users whose current
' role is 1 may use the page, and all others are redirected away. Pressing save does not store
' anything yet; it opens a popup that hosts the second-key control. Only when that popup raises
' aceptar with command "segundaClave" are the grid values stored and a notice mailed to support,
' and every message returned along the way is appended to lbl_mensaje.
Imports samm_logica
Imports samcore
Imports System.Web.UI.WebControls
Imports System.Net.Mail
''' <summary>
''' formulario para modificar el servidor de la licencia,el servidor de impresión y la clave este de la carpeta reportes
''' </summary>
Public Class forms_sadmin_keys : Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Set in Page_Load, which runs for every new page instance, so it is fetched again on each
    ''' request, postbacks included.
    ''' </summary>
    Private t_obj_licencia As ILicencia
    Protected Sub Page_Init1(sender As Object, e As EventArgs) Handles Me.Init
        ' Hands the embedded popup to the base form's popup member during Init, before Load runs.
        popup = Me.popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If t_obj_licencia Is Nothing Then
            t_obj_licencia = FabricaLicencia.f_obj_obtenerLicencia()
        End If
        If web.f_str_rolActual() <> 1 Then
            ' Only the path is kept for ReturnURL; "/x/keys.aspx?a=1" becomes "/x/keys.aspx".
            Response.Redirect(web.f_str_sitioWeb() & "/forms/publica/actualizacion.htm?ReturnURL=" & Request.RawUrl.Split("?"c)(0))
        End If
        ' Binding only on the first load keeps the posted textbox values; rebinding here would
        ' overwrite the edits before s_guardarGrilla reads them.
        If Not IsPostBack Then
            s_cargarGrilla()
        End If
    End Sub

    Public Sub s_cargarGrilla()
        Dim t_obj_dtMostrar As New DataTable
        Dim t_dtr_linea As DataRow
        t_obj_dtMostrar.Columns.Add("valor")
        t_obj_dtMostrar.Columns.Add("clave")
        ' Typed as the enum so the grid's DataKeys return the key that s_guardarGrilla casts back
        ' when saving.
        t_obj_dtMostrar.Columns.Add("id", GetType(samcore.enu_claveConfiguracion))
        For Each t_enu_clave As samcore.enu_claveConfiguracion In [Enum].GetValues(GetType(samcore.enu_claveConfiguracion))
            ' This key is left out, so it is never shown or saved through this grid.
            If t_enu_clave <> samcore.enu_claveConfiguracion.CantidadLicencias Then
                t_dtr_linea = t_obj_dtMostrar.NewRow()
                t_dtr_linea("id") = t_enu_clave
                t_dtr_linea("clave") = t_enu_clave.ToString
                t_dtr_linea("valor") = t_obj_licencia.f_str_obtenerValorConfiguracion(t_enu_clave)
                t_obj_dtMostrar.Rows.Add(t_dtr_linea)
            End If

        Next
        grvValores.DataKeyNames = New String() {"id"}
        grvValores.DataSource = t_obj_dtMostrar

        grvValores.DataBind()
    End Sub

    Protected Sub btnGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnGuardar.Click
        s_mostrarPopup()

    End Sub

    Private Sub s_mostrarPopup()
        Me.popupInterno.a_str_control = "sadmin/pop_segundaClave.ascx"
        Me.popupInterno.a_str_titulo = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas", "segundaClave")
        Me.popupInterno.a_str_parametro = ""
        Me.popupInterno.a_bol_visible = True
    End Sub

    Public Sub s_guardarGrilla()
        Dim t_str_mensaje As String = ""
        For Each t_grvr_renglon As System.Web.UI.WebControls.GridViewRow In grvValores.Rows
            Dim t_txt_valor As TextBox = t_grvr_renglon.FindControl("txtvalor")
            ' Each row is saved on its own. A non-empty return is reported together with the key
            ' name, and the remaining rows are still processed.
            t_str_mensaje = _
           t_obj_licencia.f_str_guardarValorConfiguracion(CType(grvValores.DataKeys(t_grvr_renglon.RowIndex).Value, samcore.enu_claveConfiguracion), t_txt_valor.Text, web.f_int_usuarioActual)
            If t_str_mensaje <> "" Then
                With lbl_mensaje
                    .Text &= t_str_mensaje & " (" & CType(grvValores.DataKeys(t_grvr_renglon.RowIndex).Value, samm_logica.enu_claveConfiguracion).ToString & ")" & "<br/>"
                End With
            End If

        Next
    End Sub

    Protected Sub popupInterno_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        ' The popup may raise aceptar for other commands; only the second-key confirmation
        ' triggers saving.
        If Not e Is Nothing AndAlso CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandName = "segundaClave" Then
            Dim t_str_mensaje As String = ""
            s_guardarGrilla()
            ' Sent after saving whether or not any row returned a message.
            s_enviarCorreo()
        End If
    End Sub
    Private Sub s_enviarCorreo()
        Dim t_obj_correo As New samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, web.f_str_empresaActual())
        Dim t_msg_msg As New MailMessage()
        Dim t_msg_msgSoporte As New CorreoModel()
        t_msg_msgSoporte.m_strV_destinatarios.Add(samm_logica.Aplicacion.f_str_correoSoporte())
        t_msg_msg.Subject = samcore.Aplicacion.f_str_textoRecurso("res_plantillaMail", "asunto_cambioLicencia")
        t_msg_msg.IsBodyHtml = True
        t_msg_msgSoporte.m_msg_mail = t_msg_msg
        With lbl_mensaje
            ' The IP is read after the save, so the mail carries the new license server value.
            .Text = .Text & _
               t_obj_correo.f_str_enviarEMail(t_msg_msgSoporte, samcore.Aplicacion.f_str_textoRecurso("res_plantillaMail", "cuerpo_cambioLicencia") & " <br />uid: " & web.f_str_licencia(False) & " ip: " & t_obj_licencia.f_str_obtenerValorConfiguracion(samcore.enu_claveConfiguracion.IP_LicenceServer), New String() {}, web.f_int_usuarioActual)
        End With
    End Sub


End Class
