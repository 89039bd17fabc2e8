Imports samm_controles
Imports capadatos

Namespace Global.samm_web

''' <summary>
''' Días festivos (forms/gen/gen_diaFestivo.aspx): la página de tabla, con el motivo de su barra (013 pop_motivoFestivo)
''' abierto con el del festivo elegido; lo que devuelve al aceptar se guarda en él y quitar elimina el festivo.
''' </summary>
Public Class frm_gen_diaFestivo
    Inherits frm_tabla

    Protected Overrides Function f_str_parametroBarra() As String
        Return New samm_datos.gen_diaFestivo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual).a_str_diaFestivo
    End Function

    Protected Overrides Sub popup_aceptar(ByVal sender As Object, ByVal e As CommandEventArgs)
        If e IsNot Nothing AndAlso (e.CommandName = "crear" OrElse e.CommandName = "editar") Then
            Dim l_obj As New samm_datos.gen_diaFestivo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            l_obj.a_str_diaFestivo = CStr(e.CommandArgument)
            Dim l_str_error As String = l_obj.f_strActualizar()
            If l_str_error <> "" Then Throw New Exception(l_str_error)
            popupInterno.a_bol_visible = False
            s_enlazarGrilla(Me, New CommandEventArgs("guardarRegistro", ""))
        ElseIf e IsNot Nothing AndAlso e.CommandName = "quitar" Then
            popupInterno.a_bol_visible = False
            popupInterno.a_str_control = ""
            e = New CommandEventArgs("aceptarConfirmar", "eliminar")
        End If
        MyBase.popup_aceptar(sender, e)
    End Sub
End Class

End Namespace
