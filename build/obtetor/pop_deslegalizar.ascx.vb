' Popup that undoes the legalization of an expense. s_establecerParametro receives the expense id
' and stores in ViewState the work-order documents its active details are linked to. It shows the
' accept button only when the expense is saved and has details. On accept, s_deslegalizar reverses
' the legalization and, when that succeeds, recomputes the totals of each affected work order.
Imports System.Data.Common
Partial Class controles_gas_pop_deslegalizar
    Inherits Componente

    ''' <summary>
    ''' Grouped detail/work-order rows kept in ViewState, because s_deslegalizar needs them on the
    ''' later postback that runs the accept.
    ''' </summary>
    Public Property m_dtt_idRegistroSeleccionado() As DataTable
        Get
            Return CType(ViewState("m_dtt_idRegistroSeleccionado"), DataTable)
        End Get
        Set(ByVal Value As DataTable)
            ViewState("m_dtt_idRegistroSeleccionado") = Value
        End Set
    End Property

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        lblMensaje.Text = ""
        s_deslegalizar()
        If lblMensaje.Text = "" Then
            OnAceptar(New CommandEventArgs("deslegalizar", ""))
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
        ' Consultar los detalles 
        Dim dtt_detalleGastoLegalizacion As DataTable = capadatos.samm_datos.gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("active = 1 and gas_detallegasto_id_gasto=" & Me.a_int_idRegistro & ") group by([id_detallegasto]),([doc_documento_ot_documento_numero]),([doc_documento_ot_prefijo]),([id_documento.ot]),([doc_documento.ot_id_equipo]", " id_detallegasto desc ", "[id_detallegasto],doc_documento_ot_prefijo +'-'+ cast (doc_documento_ot_documento_numero as varchar (45)) as prefijo,[id_documento.ot] as id_ot,[doc_documento.ot_id_equipo] as id_equipo", f_str_empresaActual("gas_detallegasto"))
        Me.m_dtt_idRegistroSeleccionado = dtt_detalleGastoLegalizacion

        lblMensaje.Text = ""
        ' Si el registro ya fue guardado
        If Me.a_int_idRegistro > 0 Then
            ' Consultar los detalles
            If Gasto.f_bol_tieneDetalleGasto(Me.a_int_idRegistro) Then
                dtt_detalleGasto = New samm_datos.gas_gasto(Me.a_int_idRegistro).f_dtt_detalleGastos
                ' Totalizar el valor ( sin impuesto, ya que solo se retienen impuestos al legalizar el gasto)
                For Each drt_detalleGasto In dtt_detalleGasto.Rows
                    dbl_VrTotal += CDbl(drt_detalleGasto.Item("valor")) * CInt(drt_detalleGasto.Item("cantidad"))
                Next
                ' Liberar
                dtt_detalleGasto = Nothing
                ' The message is the resource text with the expense id appended.
                lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "deslegalizar") & Me.a_int_idRegistro
                bti_aceptar.Visible = True
            Else
                lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "gastosinDetalle")
                bti_aceptar.Visible = False
            End If
        Else
            bti_aceptar.Visible = False
        End If
    End Sub

    Private Sub s_deslegalizar()
        Dim gas_gasto As New samm_datos.gas_gasto(Me.a_int_idRegistro, f_int_usuarioActual())
        ' An empty result means success; any other result leaves the button visible and the work
        ' orders untouched.
        Dim str_Resultado = gas_gasto.f_str_deslegalizar(Me.a_int_idRegistro)

        'Se modificó para eliminar la legalizacion de la ot asociada al detalle de gasto  
        If str_Resultado = "" Then
            bti_aceptar.Visible = False

            ' Takes the distinct work-order ids, so a work order linked to several details is
            ' totalized only once.
            Dim dtt_ot = m_dtt_idRegistroSeleccionado.DefaultView.ToTable(True, New [String]("id_ot"))

            For Each drw_filas As DataRow In dtt_ot.Rows
                Dim doc_documento_ot = New samm_datos.doc_documento_ot(drw_filas("id_ot"), f_int_usuarioActual)
                ' Each work order is totalized twice, first with the flag True and then with
                ' False, each time using that document's own eid.
                samm_logica.Documento.f_str_totalizarDocumento(drw_filas("id_ot"), True, doc_documento_ot.f_str_getEid, f_int_usuarioActual())
                samm_logica.Documento.f_str_totalizarDocumento(drw_filas("id_ot"), False, doc_documento_ot.f_str_getEid, f_int_usuarioActual())
            Next
            ' Utilizamos la propiedad del boton par indicar que el proceso de aceptar fue satisfactorio

            lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "deslegalizacionExitosa")
        End If
        ' Utilizamos la propiedad del boton par indicar que el proceso de aceptar fue satisfactorio

        If lblMensaje.Text <> "" Then
            ' A non-empty label here holds the success message, so OnAceptar fires with
            ' "deslegalizar". Otherwise the generic error text is shown.
            OnAceptar(New CommandEventArgs("deslegalizar", ""))
        Else
            lblMensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "errorFuncion")
        End If

    End Sub
End Class
