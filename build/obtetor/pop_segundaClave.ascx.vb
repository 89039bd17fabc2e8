' Asks for a second password, compares the typed text with the value held in the license
' configuration, and either raises the accept event or shows an incorrect-password message.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class controles_pop_segundaClave
    Inherits Componente

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)

        Me.lbl_clave.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "segundaClave")

    End Sub

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click

        s_validarSegundaClave()

    End Sub

    Private Sub s_validarSegundaClave()
        Dim bol_esUsuarioValido As Boolean
        Dim str_segundaClave As String = ""

        str_segundaClave = samcore.FabricaLicencia.f_obj_obtenerLicencia().f_str_obtenerValorConfiguracion(samcore.enu_claveConfiguracion.segundaClaveConfiguracion)

        bol_esUsuarioValido = False
        ' An empty configured value leaves validation false, so even an empty entry cannot pass.
        If str_segundaClave <> "" Then
            bol_esUsuarioValido = txt_clave.Text = str_segundaClave
        End If

        If bol_esUsuarioValido Then
            ' The command argument is always True here, since this branch runs only on a match.
            OnAceptar(New CommandEventArgs("segundaClave", bol_esUsuarioValido))
        Else
            Me.lbl_mensaje.Text = Resources.res_mensajes.contraseñaIncorrecta
        End If

    End Sub

End Class
