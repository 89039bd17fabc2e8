' Moves a user's contact records to another user. When the user passed in has contacts, a user
' search that excludes that user is shown, along with a link to the related third parties. On
' Accept, each existing contact is deactivated and recreated for the selected user. The new
' contact copies that user's address, phone, name and email while keeping the third party and fax
' of the old one.
Imports capadatos.samm_datos
Imports samm_web.web

Partial Class controles_seg_pop_cambiarClientes
    Inherits Componente
    ''' <summary>Establece los valores del control de forma general
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        a_int_idRegistro = CInt(p_str)
        Dim dtt_contactos As DataTable
        dtt_contactos = ter_contacto.f_dttter_contactos("id_usuario =" & a_int_idRegistro, "", "", "01")

        ' Without contacts the search row and link are hidden, so no transfer can be started.
        If dtt_contactos.Rows.Count > 0 Then
            tr_bus_usuario.Visible = True
            hy_usuario.Visible = True
            tr_botAct.Visible = True
            btiAceptar.Visible = True

            bus_usuario.a_str_filtros = "habilitado = 1 and id !=" & a_int_idRegistro
            bus_usuario.s_enlazar()

            ' The link opens the third-party form filtered to third parties that have an active
            ' contact for this user.
            hy_usuario.NavigateUrl = "./../../forms/ter/ter_tercero.aspx?qry= id in (select id_tercero from ter_contacto where id_usuario=" & a_int_idRegistro & " and active=1)"
            hy_usuario.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "gen_link_usuario")
        Else
            tr_bus_usuario.Visible = False
            hy_usuario.Visible = False

        End If

    End Sub

    ''' <summary>Evento Click del boton Aceptar</summary>
    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        Dim dtt_contactos As DataTable
        dtt_contactos = ter_contacto.f_dttter_contactos("id_usuario =" & a_int_idRegistro, "", "", "01")
        Dim str_respuesta As String = ""

        ' Contacts are queried again at click time; a selection of 0 or less changes no records.
        If dtt_contactos.Rows.Count > 0 Then
            Dim int_valor As Integer = bus_usuario.ValorSeleccionado
            If int_valor > 0 Then
                'borrar a logicamente los contactos para el usuario actual
                Dim contacto As ter_contacto
                ' All old contacts are deactivated first; the inserts then reuse the rows still
                ' held in dtt_contactos.
                For Each dr As DataRow In dtt_contactos.Rows
                    contacto = Nothing
                    contacto = New ter_contacto(CInt(dr.Item("id")), f_int_usuarioActual)
                    contacto.a_bol_active = False
                    contacto.f_strActivar(Nothing)
                Next

                Dim usuario As New seg_usuario(int_valor, -1)

                For Each dr As DataRow In dtt_contactos.Rows
                    'crear un nuevo contacto
                    Dim ter_contacto1 As New ter_contacto(f_int_usuarioActual)
                    ter_contacto1.a_int_id_tercero = dr.Item("id_tercero")
                    ter_contacto1.a_int_id_usuario = usuario.a_int_id
                    ter_contacto1.a_str_Direccion = usuario.a_str_direccion
                    ter_contacto1.a_str_Fax = dr.Item("Fax")
                    ter_contacto1.a_str_telefono = usuario.a_str_telefono
                    ter_contacto1.a_str_contacto = usuario.a_str_nombre
                    ter_contacto1.a_str_Email = usuario.a_str_email
                    str_respuesta = ter_contacto1.f_strInsertar(f_str_licencia(True), f_str_empresaActual("ter_contacto"), Nothing)
                Next

            End If

            ' Only the last insert's message is tested; on success the panel shows the
            ' confirmation and hides the search, button and link.
            If str_respuesta = "" Then
                tr_botAct.Visible = True
                tr_bus_usuario.Visible = False
                bus_usuario.ValorSeleccionado = 0
                lblMensajeAct.Text = Resources.res_mensajes.actualizacionSatisfactoria
                btiAceptar.Visible = False
                hy_usuario.Visible = False
            End If
        End If
    End Sub
End Class
