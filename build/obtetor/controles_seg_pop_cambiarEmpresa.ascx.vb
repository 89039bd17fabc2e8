' A user control for moving one user record to another company. The host calls
' s_establecerParametro with the user's id as text. That call stores the id in a_int_idRegistro,
' limits the company picker, preselects the user's present company, and shows the accept button
' only when the current user's uid differs from web.f_str_licencia(True). bti_aceptar_Click then
' reloads the user from a_int_idRegistro and saves the picked company, so the parameter must be
' set first.
Imports capadatos.samm_datos
Imports samm_controles
Imports samm_web

Partial Class controles_seg_pop_cambiarEmpresa
    Inherits Componente

#Region "Constructor de clase"
#End Region

#Region "Variables"
#End Region

#Region "Métodos"

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)

        MyBase.s_establecerParametro(p_str)

        ' CInt raises an exception for text that is not numeric, after the base class has already
        ' taken the parameter.
        a_int_idRegistro = CInt(p_str)

        Dim lobj_usuario As New seg_usuario(a_int_idRegistro, web.f_int_usuarioActual())
        Dim lobj_usuarioActual As New seg_usuario(web.f_int_usuarioActual(), web.f_int_usuarioActual())

        Me.lbl_mensaje.Text = ""
        ' The prefix match lists the edited user's company and every company whose code starts
        ' with it. For example, "01" matches "01" and "0103".
        Me.bus_empresa.a_str_filtros = "codigo like '" & lobj_usuario.f_str_getEid() & "%'"
        Me.bus_empresa.s_enlazar()

        'Si es el tecnico de licencias, no puede actualizarse
        If lobj_usuarioActual.f_str_getUid() <> web.f_str_licencia(True) Then
            ' The picker holds company ids, not codes, so the user's company code is looked up to
            ' get the id of the first matching row.
            Dim ldtt_empresaActual As DataTable = gen_empresa.f_dttgen_empresas("codigo=" & lobj_usuario.f_str_getEid(), "", "id", web.f_str_empresaActual("gen_empresa"))
            Me.bus_empresa.ValorSeleccionado = CInt(ldtt_empresaActual.Rows(0)("id"))
            bti_aceptar.Visible = True
        Else
            Me.lbl_mensaje.Text = Resources.res_mensajes.registroNoModificable
            bti_aceptar.Visible = False
        End If

    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim lobj_usuario As New seg_usuario(a_int_idRegistro, web.f_int_usuarioActual())
        Dim lobj_empresa As New gen_empresa(bus_empresa.ValorSeleccionado, web.f_int_usuarioActual())
        Dim lobj_cargoUsuario As New seg_cargo(lobj_usuario.a_int_id_cargo, web.f_int_usuarioActual())

        ' Only users whose position has a_bol_esTecnico must be moved to a company that passes
        ' f_bol_esEmpresaHoja. All other users are updated without that check.
        If lobj_cargoUsuario.a_bol_esTecnico Then

            If samm_logica.Aplicacion.f_bol_esEmpresaHoja(lobj_empresa.a_str_codigo) Then
                Dim lstr_resultado As String

                lstr_resultado = lobj_usuario.f_str_actualizarEID(lobj_empresa.a_str_codigo, Nothing)

                ' An empty string from f_str_actualizarEID means success. Any other text is shown
                ' to the user as the error.
                If lstr_resultado = "" Then
                    Me.lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                Else
                    Me.lbl_mensaje.Text = lstr_resultado
                End If
            Else
                Me.lbl_mensaje.Text = Resources.res_mensajes.tecnicoEnEmpresaHoja
            End If
        Else
            Dim lstr_resultado As String

            lstr_resultado = lobj_usuario.f_str_actualizarEID(lobj_empresa.a_str_codigo, Nothing)

            If lstr_resultado = "" Then
                Me.lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
            Else
                Me.lbl_mensaje.Text = lstr_resultado
            End If
        End If
    End Sub

#End Region

End Class
