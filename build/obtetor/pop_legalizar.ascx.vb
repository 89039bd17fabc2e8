' Popup that confirms legalization of an expense. s_establecerParametro takes the expense id and
' shows the value-times-quantity total of its details. It hides the accept button when the record
' is unsaved or has no details. Accepting runs f_str_legalizarGasto and raises OnAceptar with
' "legalizar" only when that call returns no text.
Imports System.Data.Common
Imports System.Web
Partial Class controles_gas_pop_legalizar
    Inherits Componente
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        lblMensaje.Text = ""
        s_legalizar()
        If lblMensaje.Text = "" Then
            OnAceptar(New CommandEventArgs("legalizar", ""))
        End If
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CInt throws on a non-numeric parameter.
        Me.a_int_idRegistro = CInt(p_str)
        ' Verificar el tipo de gasto
        Dim dbl_VrTotal As Double = 0
        Dim drt_detalleGasto As DataRow
        Dim dtt_detalleGasto As DataTable
        lblMensaje.Text = ""
        ' Si el registro ya fue guardado
        If Me.a_int_idRegistro > 0 Then
            ' Consultar los detalles
            If Gasto.f_bol_tieneDetalleGasto(Me.a_int_idRegistro) Then
                dtt_detalleGasto = New samm_datos.gas_gasto(Me.a_int_idRegistro).f_dtt_detalleGastos
                ' Totalizar el valor ( sin impuesto, ya que solo se retienen impuestos al legalizar el gasto)
                For Each drt_detalleGasto In dtt_detalleGasto.Rows
                    ' The total leaves out taxes; e.g. value 100 with quantity 2 adds 200.
                    dbl_VrTotal += CDbl(drt_detalleGasto.Item("valor")) * CDbl(drt_detalleGasto.Item("cantidad"))
                Next
                ' Liberar
                dtt_detalleGasto = Nothing
                lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "seApruebaGasto") & ": $" & dbl_VrTotal
                bti_aceptar.Visible = True
            Else
                lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "gastosinDetalle")
                bti_aceptar.Visible = False
            End If
        Else
            bti_aceptar.Visible = False
        End If

    End Sub

    Private Sub s_legalizar()
        Dim gas_gasto As New samm_datos.gas_gasto(Me.a_int_idRegistro, f_int_usuarioActual())
        ' The click handler clears the label first, so any text appended here from the
        ' legalization routine counts as an error and keeps the popup open.
        lblMensaje.Text &= Gasto.f_str_legalizarGasto(gas_gasto, f_str_licencia(), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual())
    End Sub
End Class
