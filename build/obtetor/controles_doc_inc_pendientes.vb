Imports capadatos.samm_datos

''' <summary>
''' Los pendientes de una OT (doc_pendienteDocumento) en la pestaña "pendientes" del equipo del reporte técnico (004
''' controles_ort_inc_equipo, ort_pendiente1): la clase no está en el repositorio; esta es su forma más simple. Lista los
''' elementos pendientes de la OT y del reporte con su cantidad y el tipo de documento al que se llevarán (el que filtran
''' los sugeridos, 038), agrega uno (elemento, cantidad y tipo, con el reporte) y quita el de su fila.
''' </summary>
Public Class controles_doc_inc_pendientes
    Inherits Componente

    Protected WithEvents grd_pendientes As GridView
    Protected bus_catalogo As samm_controles.controles_busquedaAvanzada
    Protected txt_cantidad As TextBox
    Protected drp_tipoDocumento As DropDownList
    Protected WithEvents bti_agregar As ImageButton
    Protected lbl_mensaje As Label

    Public Property a_int_reporte() As Integer
        Get
            Return CInt(If(ViewState("a_int_reporte"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_reporte") = value
        End Set
    End Property

    Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        a_int_idRegistro = p_int_id
        If drp_tipoDocumento.Items.Count = 0 Then
            drp_tipoDocumento.DataSource = doc_tipoDocumento.f_dttdoc_tipoDocumentos("active = 1", "tipoDocumento", "id, tipoDocumento", f_str_empresaActual("doc_tipoDocumento"))
            drp_tipoDocumento.DataBind()
        End If
        grd_pendientes.DataSource = capadatos.Idae.f_dtt_consultar("select p.id, c.catalogo, p.cantidad, y.tipoDocumento from doc_pendienteDocumento p left join cat_catalogo c on c.id = p.id_catalogo " &
            "left join doc_tipoDocumento y on y.id = p.id_tipoDocumento where p.active = 1 and p.olvidar = 0 and p.id_documento = @p0 and (p.id_reporteTecnico = 0 or p.id_reporteTecnico = @p1) order by p.id", p_int_id, a_int_reporte)
        grd_pendientes.DataBind()
    End Sub

    ''' <summary>Agrega el elemento elegido con su cantidad (un número mayor que cero) y el tipo de documento.</summary>
    Protected Sub bti_agregar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_agregar.Click
        Dim l_dec_cantidad As Decimal
        If bus_catalogo.ValorSeleccionado <= 0 OrElse Not Decimal.TryParse(txt_cantidad.Text, l_dec_cantidad) OrElse l_dec_cantidad <= 0 Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "valorNumerico")
            Return
        End If
        lbl_mensaje.Text = capadatos.Idae.f_str_ejecutarComandoSQL("insert into doc_pendienteDocumento (id_documento, id_reporteTecnico, id_catalogo, cantidad, id_tipoDocumento, cat_tipocatalogo_tipocatalogo, eid, uid, id_usuario_creo, fecha_creo, active) " &
            "select @p0, @p1, c.id, @p2, @p3, t.tipocatalogo, @p4, uuid(), @p5, now(), 1 from cat_catalogo c left join cat_tipoCatalogo t on t.id = c.id_tipoCatalogo where c.id = @p6",
            a_int_idRegistro, a_int_reporte, l_dec_cantidad, CInt(drp_tipoDocumento.SelectedValue), f_str_empresaActual("doc_pendienteDocumento"), f_int_usuarioActual(), bus_catalogo.ValorSeleccionado)
        txt_cantidad.Text = ""
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub grd_pendientes_RowDeleting(ByVal sender As Object, ByVal e As GridViewDeleteEventArgs) Handles grd_pendientes.RowDeleting
        With New doc_pendienteDocumento(CInt(grd_pendientes.DataKeys(e.RowIndex).Value), f_int_usuarioActual())
            .a_bol_active = False
            lbl_mensaje.Text = .f_strActivar()
        End With
        s_enlazar(a_int_idRegistro)
    End Sub
End Class
