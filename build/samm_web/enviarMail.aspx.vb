' Builds and sends a free-form email from a form whose To and CC boxes are filled by hand or from
' two pickers, one of contacts and one of system users. A radio list chooses which box each pick
' is added to. On the first load, the pickers' search filters are set from the current user's
' profile and the query string, the subject is taken from the query string, and CC gets the
' current user's address. The accept button turns the boxes into a MailMessage and shows the send
' result, or the address error, in a label.
Imports System.Web.UI

Partial Public Class forms_general_enviarMail
    Inherits FormularioASPX

    Protected Sub bum_contactos_seleccionar(sender As Object, e As EventArgs) Handles bum_contactos.seleccionar
        If rblEnDonde.SelectedValue = "cc" Then
            If txtCC.Text <> "" And Not txtCC.Text.Trim.EndsWith(",") Then
                txtCC.Text &= ","
            End If
            txtCC.Text &= bum_contactos.a_str_textoSeleccionado.Replace("|", ",")
        Else
            If txtPara.Text <> "" And Not txtPara.Text.Trim.EndsWith(",") Then
                txtPara.Text &= ","
            End If
            txtPara.Text &= bum_contactos.a_str_textoSeleccionado.Replace("|", ",")
        End If
    End Sub
    ''' <summary>
    ''' Same append rules as the contacts handler, but reading the users picker's selection.
    ''' </summary>
    Protected Sub bum_usuarios_seleccionar(sender As Object, e As EventArgs) Handles bum_usuarios.seleccionar
        If rblEnDonde.SelectedValue = "cc" Then
            If txtCC.Text <> "" And Not txtCC.Text.Trim.EndsWith(",") Then
                txtCC.Text &= ","
            End If
            txtCC.Text &= bum_usuarios.a_str_textoSeleccionado.Replace("|", ",")
        Else
            If txtPara.Text <> "" And Not txtPara.Text.Trim.EndsWith(",") Then
                txtPara.Text &= ","
            End If
            txtPara.Text &= bum_usuarios.a_str_textoSeleccionado.Replace("|", ",")
        End If
    End Sub
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        ' Runs only on the first request, so text the user has typed is not overwritten on
        ' postbacks.
        If Not Page.IsPostBack Then
            s_inicializarControles()
        End If
        Me.popup = Me.popup1
    End Sub

    Sub s_inicializarControles()
        ' Both checks use the current role and the user's company; when neither is true, the users
        ' picker keeps its default filter.
        Dim esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(web.f_str_rolActual, web.f_str_empresaUsuario)
        Dim esProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(web.f_str_rolActual, web.f_str_empresaUsuario)
        With bum_usuarios
            If esCliente Then
                .a_str_campo = "email"
                ' Excludes users whose profile id equals the id of the first profile row matching
                ' the current role with paraCliente = 1. Rows(0) assumes at least one such row
                ' exists for the current company.
                .a_str_filtros = "id_perfil<>" & New DataView(capadatos.samm_datos.seg_perfil.f_dttseg_perfiles("", "", "", web.f_str_empresaActual), "id=" & web.f_str_rolActual & " and paraCliente= 1", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("id").ToString
            ElseIf esProveedor Then
                .a_str_campo = "email"
                .a_str_filtros = "id_perfil<>" & New DataView(capadatos.samm_datos.seg_perfil.f_dttseg_perfiles("", "", "", web.f_str_empresaActual), "id=" & web.f_str_rolActual & "  and paraProveedor= 1 ", "", DataViewRowState.CurrentRows).ToTable.Rows(0).Item("id").ToString
            End If
        End With
        With bum_contactos
            .a_str_campo = "email"
            ' Contacts are restricted to one third party only when the "t" query value is numeric;
            ' otherwise no filter is set.
            If IsNumeric(Request.QueryString("t")) Then
                .a_str_filtros = "id_tercero=" & Request.QueryString("t")
            End If
        End With

        txtAsunto.Text = Request.QueryString("s")
        ' CC starts with the current user's own address, so they get a copy unless they clear it.
        txtCC.Text = (New capadatos.samm_datos.seg_usuario(web.f_int_usuarioActual, 0)).a_str_email
    End Sub

    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        Dim correo As New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, web.f_str_empresaActual)
        Dim correoEnviamiento As New System.Net.Mail.MailMessage
        Try
            ' MailAddressCollection.Add accepts a comma-separated list, which is why the pickers
            ' join addresses with commas. A malformed or empty address raises FormatException,
            ' whose message is shown before anything is sent.
            correoEnviamiento.To.Add(txtPara.Text)
            If txtCC.Text <> "" Then
                correoEnviamiento.CC.Add(txtCC.Text)
            End If
        Catch ex As FormatException
            lbl_mensaje.Text = ex.Message
            Exit Sub
        End Try
        correoEnviamiento.Subject = txtAsunto.Text
        correoEnviamiento.Body = texMensaje.Texto
        ' The label shows whatever string the notification layer's send method returns.
        lbl_mensaje.Text = correo.f_str_enviarEMail(correoEnviamiento)
    End Sub

End Class
