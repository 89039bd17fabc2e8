' Lists the payments of one rental in a grid and lets the user filter, edit, delete, pay or detail
' them. s_Enlazar receives the rental id and stores it in a_int_idRegistro; a positive id shows
' and binds the grid, any other value hides everything. Selecting a row loads that payment to
' decide which buttons apply. Pay and detail open popups on the hosting FormularioASPX. Filter
' changes, search and refresh rebind using the stored id, so s_Enlazar must run first.
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web
Imports samm_web.web
Imports System.Resources
Imports System.Web.UI.WebControls

Partial Class controles_equ_inc_pagosAlquiler
    Inherits Componente

#Region "Eventos"
    Protected Sub gri_pagos_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_pagos.Seleccionar
        s_seleccionarGrilla()
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        s_eliminarPago()
    End Sub

    Protected Sub bti_detallarPago_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_detallarPago.Click
        s_abrirPop("pop_detallarPagos")
    End Sub

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub
#End Region

    'Paso 5:    crear metodo de enlazar
    Public Overrides Sub s_Enlazar(ByVal p_idAlquiler As Integer)
        'Paso 5.1:  llena la variable de instancia y la panatlla pade
        Call MyBase.s_Enlazar(p_idAlquiler)
        a_int_idRegistro = p_idAlquiler
        ' Zero or negative ids mean no rental is loaded, so the controls are hidden instead of
        ' querying.
        If p_idAlquiler > 0 Then
            s_mostrarControles()
            Call s_enlazarGrilla()
            lbl_desde.Text = f_str_textoDesdeArchivoRecurso("res_controles", "desde")
            bti_editar.Enabled = f_bln_validarPermiso("equ_pagoAlquiler", "editar", True)
            bti_eliminar.Enabled = f_bln_validarPermiso("equ_pagoAlquiler", "eliminar", True)
        Else
            s_ocultarControles()
        End If
    End Sub

    Private Sub s_enlazarGrilla()
        ' Clears the selected index so a row position from the previous data does not stay
        ' selected after rebinding.
        gri_pagos.a_int_indiceSeleccionado = -1
        Dim dtt_pagosAlquiler As DataTable
        Dim str_filtro As String = ""
        ' Value "1" keeps invoiced rows, "2" keeps rows with an amount still to collect, and "0"
        ' adds nothing. Each piece starts with " and " because it is appended to the rental
        ' condition, e.g. id 15 with "2" gives "id_alquiler=15 and valorPorCobrar>0".
        If rbl_filtro.SelectedValue = "1" Then
            str_filtro += " and valorfacturado>0"
        ElseIf rbl_filtro.SelectedValue = "2" Then
            str_filtro += " and valorPorCobrar>0"
        End If
        If fec_desde.FechaSeleccionada <> Nothing Then
            ' Invoiced rows are filtered by invoice date; the other two choices use the expected
            ' payment date.
            If rbl_filtro.SelectedValue <> "1" Then
                str_filtro += " and fechaesperadapago_ff>" & Idae.f_str_fechaBD(fec_desde.FechaSeleccionada)
            Else
                str_filtro += " and fecha_factura_ff>" & Idae.f_str_fechaBD(fec_desde.FechaSeleccionada)

            End If
        End If
        ' Invoice numbers come back under the alias numeroFactura, and the query is limited to the
        ' current company for rentals.
        dtt_pagosAlquiler = equ_pagoAlquiler.f_dttequ_pagoAlquileres("id_alquiler=" & a_int_idRegistro & str_filtro, "", "id,valorPorCobrar,valorfacturado,fechaesperadapago_ff,fecha_factura_ff,pagoAlquiler as numeroFactura", f_str_empresaActual("equ_alquiler"))
        For Each dwr_pagosAlquiler As DataRow In dtt_pagosAlquiler.Rows
            ' Numbers containing the resource text are blanked, so those rows show an empty
            ' invoice number in the grid.
            If CStr(dwr_pagosAlquiler("numeroFactura")).Contains(Resources.res_metadata.equ_pagoalquiler_pagoalquiler()) Then
                dwr_pagosAlquiler("numeroFactura") = ""
            End If
        Next
        gri_pagos.s_enlazar(dtt_pagosAlquiler, False)
    End Sub

    Private Sub s_seleccionarGrilla()
        ' A value above zero means a row is selected.
        If gri_pagos.a_int_valorSeleccionado > 0 Then
            Dim equ_pagos = New equ_pagoAlquiler(gri_pagos.a_int_valorSeleccionado, f_int_usuarioActual())
            If equ_pagos.a_dbl_valorPorCobrar > 0 Then
                bti_pagar.Visible = True
            Else
                bti_pagar.Visible = False
            End If
            ' An invoiced payment can never be deleted; otherwise the delete permission decides.
            If equ_pagos.a_dbl_valorFacturado > 0 Then
                bti_eliminar.Enabled = False
            Else
                bti_eliminar.Enabled = f_bln_validarPermiso("equ_pagoAlquiler", "eliminar", True)
            End If
            bti_detallarPago.Visible = True
            ' Opens the edit window on the client with the payment id in the query string; "return
            ' false" stops the postback.
            bti_editar.OnClientClick = "popup_ventanaNuevo('equ_pagoalquiler','' ,'' ,'' ,'&id=" & gri_pagos.a_int_valorSeleccionado & "');return false;"
        Else
            bti_editar.OnClientClick = ""
            bti_detallarPago.Visible = False
            bti_pagar.Visible = False
        End If
    End Sub

    Private Sub s_mostrarControles()
        gri_pagos.Visible = True
        gri_pagos.a_int_valorSeleccionado = 0
        bti_editar.Visible = True
        bti_eliminar.Visible = True
        bti_pagar.Visible = False
        bti_detallarPago.Visible = False
        ' The filter list is filled only while empty, so the user's choice and from date persist
        ' on later bindings. The defaults are one month ago and "all" ("0").
        If rbl_filtro.Items.Count = 0 Then
            fec_desde.FechaSeleccionada = Now.AddMonths(-1)
            Dim item As New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "facturados"), "1")
            rbl_filtro.Items.Add(item)
            item = New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "noFacturados"), "2")
            rbl_filtro.Items.Add(item)
            item = New ListItem(f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "todos"), "0")
            rbl_filtro.Items.Add(item)
            rbl_filtro.SelectedValue = "0"
        End If
    End Sub

    Private Sub s_ocultarControles()
        gri_pagos.Visible = False
        bti_editar.Visible = False
        bti_eliminar.Visible = False
        bti_detallarPago.Visible = False
        bti_pagar.Visible = False
    End Sub

    Private Sub s_eliminarPago()
        Dim str_mensaje As String = ""
        If gri_pagos.a_int_valorSeleccionado > 0 Then
            ' Returns a message key, and an empty string means the deletion succeeded.
            str_mensaje = doc_Alquiler.f_str_eliminarPago(gri_pagos.a_int_valorSeleccionado, f_str_empresaActual("equ_alquiler"), f_str_licencia(True), f_int_usuarioActual())
            If str_mensaje <> "" Then
                ' The key is resolved against the global res_mensajes resources and shown in the
                ' label.
                Dim res_mensajes = New ResourceManager("Resources.res_mensajes", System.Reflection.Assembly.Load("App_GlobalResources"))
                lbl_mensaje.Text = res_mensajes.GetString(str_mensaje)
            Else
                ' Rebinding resets the selected value to 0 in s_mostrarControles.
                ' s_seleccionarGrilla then takes the no-selection branch and hides the pay and
                ' detail buttons.
                s_Enlazar(a_int_idRegistro)
                s_seleccionarGrilla()
            End If
        End If
    End Sub

    Private Sub s_abrirPop(ByVal p_str_control As String)
        ' The control must sit on a FormularioASPX page, otherwise DirectCast throws.
        DirectCast(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
        DirectCast(Page, FormularioASPX).popup.a_str_control = "equ/" & p_str_control & ".ascx"
        DirectCast(Page, FormularioASPX).popup.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", p_str_control)
        ' The popup receives "rentalId#paymentId", e.g. "15#42"; the payment part is 0 when
        ' nothing is selected.
        DirectCast(Page, FormularioASPX).popup.a_str_parametro = a_int_idRegistro & "#" & gri_pagos.a_int_valorSeleccionado
        DirectCast(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    Protected Sub rbl_filtro_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_filtro.SelectedIndexChanged
        s_enlazarGrilla()
    End Sub

    Protected Sub imb_buscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imb_buscar.Click
        s_enlazarGrilla()
    End Sub

    Protected Sub bti_pagar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_pagar.Click
        ' This button is visible only when the selected payment still has an amount to collect.
        Call s_abrirPop("pop_generarPagos")
    End Sub
End Class
