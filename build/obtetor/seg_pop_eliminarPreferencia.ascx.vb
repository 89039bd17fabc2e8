' Resets every stored preference of a user to an empty string, including per-table sort order and
' recent menu, and clears the session copy.
Imports capadatos
Imports samm_web.web
Imports samm_logica
Imports System.Data
Partial Class controles_seg_pop_eliminarPreferencia
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = CType(p_str, Integer)
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim int_pref = 0
        Dim str_pref As String = CType(int_pref, enu_preferencias).ToString

        ' Walks enu_preferencias from 0 upward; an undefined value's ToString is numeric and ends
        ' the loop, so members must be contiguous from 0. Example: with members 0 to 2, value 3
        ' gives "3" and stops.
        While str_pref <> "" And Not IsNumeric(str_pref)
            s_guardarPreferencia(str_pref, "", a_int_idRegistro)
            int_pref = int_pref + 1
            str_pref = CType(int_pref, enu_preferencias).ToString
        End While

        For Each row As DataRow In samm_datos.tablas.f_dtt_tablas(TriState.UseDefault).Rows
            ' Per-table sort preferences are keyed as samm_orden(table).
            s_guardarPreferencia("samm_orden(" & row("tabla").ToString & ")", "", a_int_idRegistro)
        Next

        s_guardarPreferencia("samm_menuReciente", "", a_int_idRegistro)

        Page.Session("preferencias") = Nothing
        lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "eliminarPreferenciasOk")
    End Sub
End Class
