' Popup that confirms approval of an expense. s_establecerParametro receives the expense id, shows
' the total of its details and offers the accept button only when details exist. Accepting calls
' the approval routine and raises OnAceptar with command "aprobar" only if that routine returned
' no message.
Imports System.Data.Common
Partial Class controles_gas_pop_aprobarGasto
    Inherits Componente


    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' Verificar el tipo de gasto
        Dim dbl_VrTotal As Double = 0
        ' The parameter must be a numeric string, because CInt throws otherwise.
        Me.a_int_idRegistro = CInt(p_str)
        Dim drt_detalleGasto As DataRow
        Dim dtt_detalleGasto As DataTable
        ' Si el registro ya fue guardado
        If Me.a_int_idRegistro > 0 Then
            ' Consultar los detalles
            If Gasto.f_bol_tieneDetalleGasto(Me.a_int_idRegistro) Then
                dtt_detalleGasto = New samm_datos.gas_gasto(Me.a_int_idRegistro).f_dtt_detalleGastos
                ' Totalizar el valor ( sin impuesto, ya que solo se retienen impuestos al legalizar el gasto)
                For Each drt_detalleGasto In dtt_detalleGasto.Rows
                    ' The total is value times quantity summed over all details, e.g. 10 x 3 plus
                    ' 5 x 2 gives 40.
                    dbl_VrTotal += CDbl(drt_detalleGasto.Item("valor")) * CDbl(drt_detalleGasto.Item("cantidad"))
                Next
                ' Liberar
                dtt_detalleGasto = Nothing
                lblmensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "seApruebaGasto") & ": $" & dbl_VrTotal
                bti_aceptar.Visible = True
            Else
                lblmensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "gastosinDetalle")
                bti_aceptar.Visible = False
            End If
        Else
            bti_aceptar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' An empty label after s_aprobar signals success, because the approval routine's returned text
    ''' is written there.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        lblmensaje.Text = ""
        s_aprobar()
        If lblmensaje.Text = "" Then
            OnAceptar(Me, New CommandEventArgs("aprobar", ""))
        End If
    End Sub

    ''' <summary>
    ''' Any non-empty string from f_str_aprobarAdelantoDeFondos is shown as the message and keeps
    ''' the popup open.
    ''' </summary>
    Private Sub s_aprobar()
        Dim gas_gasto As New samm_datos.gas_gasto(Me.a_int_idRegistro, f_int_usuarioActual())
        ' Aprobar
        lblmensaje.Text = Gasto.f_str_aprobarAdelantoDeFondos(gas_gasto, f_str_licencia(), f_str_empresaActual("gas_gasto"), f_int_usuarioActual())
    End Sub
End Class
