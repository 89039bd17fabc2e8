Imports System.Web.UI.WebControls

''' <summary>
''' Los dos popups que abre la pestaña de pagos de un alquiler (pagosAlquiler: "equ/pop_detallarPagos.ascx" y
''' "equ/pop_generarPagos.ascx", sin código en el repositorio), en su forma más simple. Reciben "alquiler#pago".
''' </summary>
Public MustInherit Class controles_equ_pop_pagoAlquiler
    Inherits samm_web.Componente

    ''' <summary>
    ''' Both popups share this label, so each subclass must add it to its own child controls;
    ''' s_establecerParametro writes the no-selection text into it.
    ''' </summary>
    Protected m_lbl_mensaje As New Label With {.ID = "lbl_mensaje", .CssClass = "lbl_mensaje"}

    ''' <summary>
    ''' The payment id is kept in ViewState so it is still there on the postback that runs the
    ''' button click. It reads 0 when it was never set.
    ''' </summary>
    Protected Property m_int_idPago As Integer
        Get
            Return CInt(If(ViewState("m_int_idPago"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idPago") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str_parametro As String)
        MyBase.s_establecerParametro(p_str_parametro)
        EnsureChildControls()
        ' Appending "#0" makes sure a second element always exists: "15" becomes "15#0" (payment
        ' 0), while "15#7" becomes "15#7#0" (payment 7), and the extra element is ignored.
        Dim l_strV As String() = (p_str_parametro & "#0").Split("#"c)
        a_int_idRegistro = CInt(Val(l_strV(0)))
        m_int_idPago = CInt(Val(l_strV(1)))
        ' Any payment id of 0 or less shows the no-selection message, but s_mostrar still runs
        ' afterwards.
        m_lbl_mensaje.Text = If(m_int_idPago > 0, "", samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noHaySeleccion"))
        s_mostrar()
    End Sub

    ''' <summary>
    ''' Runs only after EnsureChildControls and after both ids are parsed, so subclasses can use
    ''' their controls and m_int_idPago.
    ''' </summary>
    Protected MustOverride Sub s_mostrar()
End Class

''' <summary>Detalle del pago: los documentos ligados al pago (equ_detallePagoAlquiler).</summary>
Public Class controles_equ_pop_detallarPagos
    Inherits controles_equ_pop_pagoAlquiler

    ''' <summary>
    ''' Columns are generated from the query's aliases (id, pago, documento, prefijo, numero), so
    ''' renaming an alias renames a column.
    ''' </summary>
    Private m_grd_detalle As New GridView With {.ID = "grd_detalle", .CssClass = "grilla", .AutoGenerateColumns = True}

    Protected Overrides Sub CreateChildControls()
        Controls.Add(m_grd_detalle)
        Controls.Add(m_lbl_mensaje)
    End Sub

    Protected Overrides Sub s_mostrar()
        ' Only active detail rows of this payment are listed. The left join keeps detail rows that
        ' have no linked document, leaving those document columns empty.
        m_grd_detalle.DataSource = capadatos.Idae.f_dtt_consultar("select d.id, p.pagoAlquiler as pago, o.documento, o.prefijo, o.documento_numero as numero from equ_detallePagoAlquiler d join equ_pagoAlquiler p on p.id = d.id_pagoAlquiler left join doc_documento o on o.id = d.id_documento where d.active = 1 and d.id_pagoAlquiler = @p0 order by d.id", m_int_idPago)
        m_grd_detalle.DataBind()
    End Sub
End Class

''' <summary>Registrar el pago: factura lo que se debe del pago con el número de factura dado (doc_Alquiler.f_str_facturarPago).</summary>
Public Class controles_equ_pop_generarPagos
    Inherits controles_equ_pop_pagoAlquiler

    Private m_lbl_porCobrar As New Label With {.ID = "lbl_porCobrar"}
    Private m_txt_factura As New TextBox With {.ID = "txt_factura", .CssClass = "txt_formulario"}
    Private WithEvents m_btn_pagar As New Button With {.ID = "btn_pagar", .CausesValidation = False}

    Protected Overrides Sub CreateChildControls()
        m_btn_pagar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "pop_generarPagos")
        For Each l_ctl As Control In New Control() {m_lbl_porCobrar, New Literal With {.Text = "<br/>" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_pagoalquiler_pagoalquiler") & ": "}, m_txt_factura, m_btn_pagar, New Literal With {.Text = "<br/>"}, m_lbl_mensaje}
            Controls.Add(l_ctl)
        Next
    End Sub

    Protected Overrides Sub s_mostrar()
        m_lbl_porCobrar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "porCobrar") & ": " & New capadatos.samm_datos.equ_pagoAlquiler(m_int_idPago, samm_web.web.f_int_usuarioActual).a_dbl_valorPorCobrar
        ' With no payment selected, the button is rendered disabled.
        m_btn_pagar.Enabled = m_int_idPago > 0
    End Sub

    Private Sub m_btn_pagar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_btn_pagar.Click
        Dim l_str As String = samm_logica.doc_Alquiler.f_str_facturarPago(m_int_idPago, m_txt_factura.Text, samm_web.web.f_int_usuarioActual)
        ' An empty result means success. Any other result is used as a key into res_mensajes
        ' rather than being shown as it is.
        m_lbl_mensaje.Text = If(l_str = "", samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria"), samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", l_str))
        If l_str = "" Then
            ' After a successful billing the button stays disabled, so the same payment cannot be
            ' submitted twice from this popup.
            m_btn_pagar.Enabled = False
            OnAceptar(Me, New CommandEventArgs("pagar", m_int_idPago))
        End If
    End Sub
End Class
