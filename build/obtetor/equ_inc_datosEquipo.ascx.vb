' Binds the attributes subcontrol to the given record, choosing its use mode from the hosting
' page's folder, and enables the import button only when the current role holds the "compartir"
' permission on equ_equipoAtributo. When the attributes subcontrol raises its accept event, this
' control marks itself to close on accept and forwards the accept to its base component.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Class controles_equ_inc_datosEquipo
    Inherits Componente

    Public Overrides Sub s_enlazar(ByVal p_str As Integer)
        MyBase.s_enlazar(p_str)

        atri_atributos.a_int_idRegistro = Integer.Parse(p_str)
        atri_atributos.a_int_uso = 2 'uso en Reparaciones no Modal
        ' Use mode is 1 when the page's template directory contains "equ" and stays 2 otherwise;
        ' it must be set before atri_atributos.s_enlazar so the binding sees it.
        If Page.TemplateSourceDirectory.Contains("equ") Then
            atri_atributos.a_int_uso = 1 'uso en Equipos no Modal
        End If
        atri_atributos.s_enlazar()

        Dim oSeguridad As New Seguridad
        oSeguridad.s_setPermisos(f_str_rolActual())
        bti_importar.Enabled = oSeguridad.f_bln_tienePermiso("equ_equipoAtributo", "compartir")
        bti_importar.OnClientClick = "javascript: popup_ventanaNuevo('equ_equipoAtributo','com');return false;"

    End Sub


    Protected Sub atri_atributos_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles atri_atributos.aceptar
        m_bln_cerrarAlAceptar = True
        MyBase.OnAceptar(Nothing)
    End Sub

   
End Class
